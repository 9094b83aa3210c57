Namespace TELTATRA.Business
    ''' The certificate of an inspection (its execution's Schedule row).
    Public Class BLCertificates
        ''' type 1: printed, 2: mailed; stamps that date on the execution's inspection.
        Function UpdatePrintOrMailSentDate(executionId As Long, loginUserId As Integer, type As Short) As Boolean
            ' Each CASE keeps the stored value unless type matches, so only one date moves. The
            ' closing ? IN (1, 2) makes any other type update nothing and return False. For
            ' example, type 2 sets LastMailedDate and leaves LastPrintedDate as it was.
            Return DataHelper.Execute("UPDATE Schedule SET LastPrintedDate = CASE ? WHEN 1 THEN ? ELSE LastPrintedDate END, LastMailedDate = CASE ? WHEN 2 THEN ? ELSE LastMailedDate END " &
                "WHERE scheduleId = (SELECT ID_CH_tblAgendamentor FROM ChecklistExecution WHERE ID = ?) AND ? IN (1, 2)", type, BaseBusiness.GetCurrentDateTime(), type, BaseBusiness.GetCurrentDateTime(), executionId, type) > 0
        End Function

        ''' <summary>
        ''' Row shape of the Certificates history table: written by AddHistory and read by
        ''' GetCertificateHistoryByExecutionId.
        ''' </summary>
        Property ScheduleId As Long
        Property UserId As Long
        Property Action As String
        Property ActionDate As Date?

        ''' <summary>
        ''' Shared and Friend, so BLCertificateGeneration can log share actions without an instance.
        ''' </summary>
        Friend Shared Function AddHistory(scheduleId As Long, userId As Long, action As String) As Boolean
            Return DataHelper.Execute("INSERT INTO Certificates (ScheduleId, UserId, Action, ActionDate) VALUES (?, ?, ?, ?)", scheduleId, userId, action, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        Function GetCertificateHistoryByExecutionId(executionId As Long) As List(Of BLCertificates)
            ' Newest entries come first by CertificatesId. The execution is mapped to its schedule
            ' the same way as in UpdatePrintOrMailSentDate.
            Return DataHelper.Query(Of BLCertificates)("SELECT * FROM Certificates WHERE ScheduleId = (SELECT ID_CH_tblAgendamentor FROM ChecklistExecution WHERE ID = ?) ORDER BY CertificatesId DESC", executionId)
        End Function
    End Class
End Namespace
