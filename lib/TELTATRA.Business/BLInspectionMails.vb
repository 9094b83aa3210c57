Namespace TELTATRA.Business
    ''' <summary>
    ''' A mail about an inspection; AgendamentorId holds the inspection's scheduleId, which the
    ''' listing queries join on.
    ''' </summary>
    Public Class BLInspectionMails
        Property InspectionMailsId As Long
        Property AgendamentorId As Long
        Property MailTo As String
        Property Subject As String
        Property Body As String
        Property MailSentDate As Date?
        Property MailStatus As String
        Property API_MailStatus As String

        ''' <summary>
        ''' With now, the mail goes out first and MailSentDate is stamped; without it, the mail is
        ''' only stored as NotSent. Either way the row is saved, and True means Save returned a
        ''' positive value; if SendMail throws, nothing is saved.
        ''' </summary>
        Shared Function Send(inspectionMail As BLInspectionMails, Optional now As Boolean = True) As Boolean
            If now Then
                BaseBusiness.SendMail(inspectionMail.MailTo, inspectionMail.Subject, inspectionMail.Body)
                inspectionMail.MailSentDate = Date.Now
            End If
            inspectionMail.MailStatus = If(now, "Sent", "NotSent")
            Return DataHelper.Save("InspectionMails", inspectionMail) > 0
        End Function

        ''' <summary>
        ''' Schedule supplies the date, product and object filters. An until left at Nothing becomes
        ''' Date.MaxValue.Date, so the period stays open; a sent left at the default Date value
        ''' takes any sent day; empty status texts and ids of 0 take any.
        ''' </summary>
        Function GetPagingInspectionMailsByAgendamentorId(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, from As Date, until As Date, scheduleId As Long, sent As Date, status As String, apiMailStatus As String, productId As Integer, objectId As Long) As List(Of BLInspectionMails)
            Return DataHelper.Page(Of BLInspectionMails)("SELECT m.* FROM InspectionMails m JOIN Schedule ON scheduleId = AgendamentorId WHERE Subject || MailTo LIKE ? AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ? IN (0, AgendamentorId) " &
                "AND date(?) IN ('0001-01-01', date(MailSentDate)) AND ifnull(?, '') IN ('', MailStatus) AND ifnull(?, '') IN ('', API_MailStatus) AND ? IN (0, productId) AND ? IN (0, establishmentId)",
                pageIndex, pageSize, recordCount, "InspectionMailsId DESC", DataHelper.Contains(filter), from, If(until = Nothing, Date.MaxValue.Date, until), scheduleId, sent, status, apiMailStatus, productId, objectId)
        End Function

        Shared Function GetInspectionMailsById(id As Long) As BLInspectionMails
            Return DataHelper.QueryFirst(Of BLInspectionMails)("SELECT * FROM InspectionMails WHERE InspectionMailsId = ?", id)
        End Function

        ''' <summary>
        ''' A fromDate or toDate of Nothing turns into '' or '9', bounds around any date text, so an
        ''' unsent mail's empty date passes only while fromDate is Nothing. projectId matches the
        ''' view's entityId, and an empty sorting lists the newest first.
        ''' </summary>
        Function GetInspectionMailList(clientId As Integer, projectId As Integer, productId As Integer, agendamentorId As Integer, fromDate As DateTime?, toDate As DateTime?, objectId As Long, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.InspectionMail)
            Return DataHelper.PageFrom(Of PI.Entity.InspectionMail)(MailsOfInspections & " WHERE clientId = ? AND ? IN (0, entityId) AND ? IN (0, productId) AND ? IN (0, AgendamentorId) AND ? IN (0, establishmentId) " &
                "AND ifnull(date(MailSentDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') AND ifnull(Subject, '') || ifnull(MailTo, '') LIKE ?", startIndex, pageSize, recordCount, If(String.IsNullOrEmpty(sorting), "InspectionMailsId DESC", sorting),
                clientId, projectId, productId, agendamentorId, objectId, fromDate, toDate, DataHelper.Contains(search))
        End Function

        Function GetMailDetailbyID(mailId As Integer) As PI.Entity.InspectionMail
            Return DataHelper.QueryFirst(Of PI.Entity.InspectionMail)(MailsOfInspections & " WHERE InspectionMailsId = ?", mailId)
        End Function

        ''' <summary>
        ''' Shared start of the list and detail queries; ScheduleView adds each mail's scheduleCode.
        ''' </summary>
        Private Const MailsOfInspections = "SELECT m.*, scheduleCode FROM InspectionMails m JOIN ScheduleView v ON scheduleId = AgendamentorId"
    End Class
End Namespace
