Namespace PI.Entity
    ''' A change of an answer of a checklist execution (table ChecklistExecutionLoging), with the answer's image.
    Public Class ExecutionDetailsLog
        Property ID As Long
        Property ChecklistExecutionId As Long
        Property ChecklistConfigurationId As Long
        Property Question As String
        Property UserId As Integer
        Property OldValue As String
        Property NewValue As String
        Property LogDate As Date?
        Property ImageName As String
        Property ID_PI_ChecklistExecutionImages As Long
    End Class
End Namespace
