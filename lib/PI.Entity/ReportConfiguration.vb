Namespace PI.Entity
    ''' The report format a client's product and checklist use.
    Public Class ReportConfiguration
        Property ID As Long
        Property ClientID As Integer
        Property Description As String
        Property ProductID As Integer
        Property ChecklistID As Integer
        Property ReportFormatId As Integer
        Property IsDefault As Boolean
    End Class
End Namespace
