Namespace TELTATRA.Business
    Public Class BLInspectionPendingList
        ''' Mails the technician of each inspection listed that is still open (sent if IsEmail, else kept); returns how many.
        Function SendNotificationToPendingInspection(template As Integer, inspections As List(Of BLCertificateGeneration), IsEmail As Boolean, ByRef errorCode As String, client As Integer, language As Integer) As String
            Dim mails = DataHelper.Query(Of BLInspectionMails)("SELECT scheduleId AS AgendamentorId, Email AS MailTo, 'Pending inspection ' || ifnull(scheduleCode, scheduleId) AS Subject, 'The inspection of ' || scheduleDate || ' is pending.' AS Body " &
                "FROM Schedule JOIN Users ON UserId = inspectorId WHERE Email IS NOT NULL AND ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND scheduleId IN (" & String.Join(", ", inspections.Select(Function(x) "?")) & ")", inspections.Select(Function(x) CObj(x.ScheduleId)).ToArray())
            mails.ForEach(Function(x) BLInspectionMails.Send(x, IsEmail))
            errorCode = If(mails.Count = 0, "NoPendingInspection", "")
            Return mails.Count
        End Function
    End Class
End Namespace
