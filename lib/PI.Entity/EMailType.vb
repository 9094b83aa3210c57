Namespace PI.Entity
    ''' A mail type (table MailType), under its parent type (ParentId 0: a main type).
    Public Class EMailType
        Property MailTypeId As Long
        Property ParentId As Long
        Property Code As String
        Property Description As String
    End Class
End Namespace
