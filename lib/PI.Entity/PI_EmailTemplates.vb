Namespace PI.Entity
    ''' A client's e-mail template; a static one (IsStatic) is kept, the others are dynamic. SMS texts: TemplateType 'SMS' of a product (ProductCode).
    Public Class PI_EmailTemplates
        Property Id As Long
        Property ClientID As Integer
        Property LanguageCode As String
        Property MailType As Integer
        Property Description As String
        Property Product As Integer
        Property UserGroup As Integer
        Property Checklist As Integer
        Property Subject As String
        Property NotificationType As String
        Property MailMessage As String
        Property IsFileAttachment As Boolean
        Property IsStatic As Boolean
        Property ProductCode As Integer
        Property TemplateType As String
        Property Body As String
    End Class
End Namespace
