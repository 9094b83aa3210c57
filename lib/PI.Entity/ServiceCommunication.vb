Namespace PI.Entity
    Public Class ServiceCommunication
        Property ID As Long
        Property EntityId As Long
        Property MailTo As String
        Property Subject As String
        Property Body As String
        Property SentDate As Date
        Property ReadStatus As Integer
    End Class
End Namespace
