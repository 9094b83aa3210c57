Namespace PI.Entity
    ''' A level of a client's risk scale (table ClientRiskScale).
    Public Class RiskScale
        Property ID As Long
        Property ClientID As Integer
        Property Description As String
        Property ScaleValue As Integer
        Property Color As String
    End Class
End Namespace
