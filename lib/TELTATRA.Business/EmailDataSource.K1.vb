Namespace TELTATRA.Business
    Partial Public Class EmailDataSource
        ''' Mails the link to the execution's report from the user, the subject the inspection's code and object where none is given; errorCode 4 where there is no such execution or no recipient.
        Function ReportPDFMailContent(userId As Integer, userName As String, toAddress As String, subject As String, reportUrl As String, executionId As Integer, ByRef errorCode As String) As Boolean
            Dim mail = DataHelper.QueryFirst(Of EmailDataSource)("SELECT ifnull(scheduleCode, '') || ' ' || ifnull(establishmentName, '') AS Subject, (SELECT Email FROM Users WHERE UserId = ?) AS MailFrom FROM ChecklistExecution e " &
                "JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor LEFT JOIN Establishment USING (establishmentId) WHERE e.ID = ?", userId, executionId)
            errorCode = If(mail Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            Return mail IsNot Nothing AndAlso Send(mail, Nothing, toAddress, Nothing, subject, mail.Subject & vbCrLf & reportUrl & vbCrLf & userName, errorCode)
        End Function
    End Class
End Namespace
