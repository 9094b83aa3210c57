Namespace TELTATRA.Business
    Partial Public Class BLCertificates
        Property ScheduleId As Long
        Property UserId As Long
        Property Action As String
        Property ActionDate As Date?

        Friend Shared Function AddHistory(scheduleId As Long, userId As Long, action As String) As Boolean
            Return DataHelper.Execute("INSERT INTO Certificates (ScheduleId, UserId, Action, ActionDate) VALUES (?, ?, ?, ?)", scheduleId, userId, action, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        Function GetCertificateHistoryByExecutionId(executionId As Long) As List(Of BLCertificates)
            Return DataHelper.Query(Of BLCertificates)("SELECT * FROM Certificates WHERE ScheduleId = (SELECT ID_CH_tblAgendamentor FROM ChecklistExecution WHERE ID = ?) ORDER BY CertificatesId DESC", executionId)
        End Function
    End Class
End Namespace
