Namespace PI.Entity
    ''' <summary>
    ''' Links a checklist configuration id to a report template id, keyed by its own ID.
    ''' </summary>
    Public Class ChecklistConfigReportTemplate
        Property ID As Long
        Property ID_PI_ChecklistConfiguration As Long
        Property ReportTemplateId As Long
    End Class
End Namespace
