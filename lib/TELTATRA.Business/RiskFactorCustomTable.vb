Namespace TELTATRA.Business
    ''' A recommendation: a corrective action with its group and the cut-off configuration that called for it.
    Public Class RiskFactorCustomTable
        Property PassCutoffConfigurationId As Long
        Property CutoffDescription As String
        Property CorrectiveActionsGroupId As Integer
        Property GroupDescription As String
        Property CorrectiveActionId As Integer
        Property CorrectiveActionDescription As String
    End Class
End Namespace
