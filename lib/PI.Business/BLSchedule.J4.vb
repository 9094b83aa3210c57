Namespace PI.Business
    Partial Public Class BLSchedule
        ''' The mail template of the type (EmailType code) for the inspection's product, else for any product.
        Private Shared Function InspectionTemplate(scheduleId As Long, templateCode As String) As BLEmailTemplate
            Return DataHelper.QueryFirst(Of BLEmailTemplate)("SELECT t.* FROM EmailTemplate t JOIN EmailType y ON y.EmailTypeId = t.EmailTypeId JOIN Schedule s ON s.scheduleId = ? WHERE y.Code = ? AND ifnull(t.ProductId, 0) IN (0, s.productId) ORDER BY t.ProductId DESC", scheduleId, templateCode)
        End Function

        ''' Mails the template to the inspection's entity; False where there is no template or address.
        Function SendEmail(scheduleId As Long, templateCode As String) As Boolean?
            Dim template = InspectionTemplate(scheduleId, templateCode)
            Dim address = Convert.ToString(DataHelper.Scalar("SELECT e.email FROM Schedule JOIN Establishment o USING (establishmentId) JOIN Entity e ON e.entityId = o.entityId WHERE scheduleId = ?", scheduleId))
            If template Is Nothing OrElse address = "" Then Return False
            TELTATRA.Business.BaseBusiness.SendMail(address, template.Subject, template.Body)
            Return True
        End Function

        ''' Notifies the technician of the inspection with the template (a Notifications row and a push); False where there is no template.
        Function SendNotifications(scheduleId As Long, technicianId As Integer, userId As Long, templateCode As String) As Boolean
            Dim template = InspectionTemplate(scheduleId, templateCode)
            If template Is Nothing Then Return False
            DataHelper.Execute("INSERT INTO Notifications (ClientId, VerticalId, UserId, Title, Message, CreatedDate) SELECT clientId, verticalId, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?", technicianId, template.Subject, template.Body, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), scheduleId)
            Call New BLNotifications().PushNotificationInternalTables(technicianId, template.Subject)
            Return True
        End Function
    End Class
End Namespace
