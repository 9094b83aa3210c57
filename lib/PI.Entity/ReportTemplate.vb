Namespace PI.Entity
    Public Class ReportTemplate
        Property ID As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property ReportType As String
        Property Description As String
        ''' <summary>
        ''' TemplateDocument is a String, and ReportType is a free String rather than an enum.
        ''' </summary>
        Property TemplateDocument As String
    End Class
End Namespace
