Namespace PI.Entity
    Public Class PI_EmailTemplates
        Property PI_EmailTemplatesId As Long
        Property ProductCode As Integer
        Property TemplateType As String
        Property Subject As String
        Property Body As String
    End Class
End Namespace
