Namespace PI.Entity
    Public Class EscalationWorkFlow
        Property ID As Long
        Property ClientId As Integer
        Property Description As String
        ''' <summary>
        ''' EscalationDays is an Integer and starts at 0 on a new instance.
        ''' </summary>
        Property EscalationDays As Integer
    End Class
End Namespace
