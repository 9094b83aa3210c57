Namespace PI.Entity
    Public Class InspectionMail
        Property InspectionMailsId As Long
        Property AgendamentorId As Long
        Property MailTo As String
        Property Subject As String
        Property Body As String
        ''' <summary>
        ''' MailSentDate is nullable; MailStatus and API_MailStatus are two separate status Strings,
        ''' and the class constrains neither.
        ''' </summary>
        Property MailSentDate As Date?
        Property MailStatus As String
        Property API_MailStatus As String
        Property ScheduleCode As String
    End Class
End Namespace
