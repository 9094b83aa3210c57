Namespace TELTATRA.Business
    ''' A line of a cut-off configuration: the answer (question and result) that calls for a group of corrective actions.
    Public Class BLPassCutoffConfigurationDetails
        Property PassCutoffConfigurationDetailsId As Long
        Property PassCutoffConfigurationId As Long
        Property ChecklistConfigId As Long
        Property ResultTypeId As Long
        Property CorrectiveActionsGroupId As Integer
        Property Description As String
        Property ConfigurationDescription As String
    End Class
End Namespace
