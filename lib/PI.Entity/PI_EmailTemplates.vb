Namespace PI.Entity
    ''' A client's e-mail template; a static one (IsStatic) is kept, the others are dynamic.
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
    End Class
End Namespace
