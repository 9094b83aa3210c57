Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLCardDetails
        ''' One card a device: saving again replaces it. False without a device.
        Function SaveCardDetails(objCardDetails As PTCardDetails) As Boolean
            If String.IsNullOrEmpty(objCardDetails.DeviceID) Then Return False
            objCardDetails.PTCardDetailsId = If(DataHelper.Scalar("SELECT PTCardDetailsId FROM PTCardDetails WHERE DeviceID = ?", objCardDetails.DeviceID), 0)
            Return DataHelper.Save("PTCardDetails", objCardDetails) > 0
        End Function

        Function GetCardDetails(deviceID As String) As PTCardDetails
            Return DataHelper.QueryFirst(Of PTCardDetails)("SELECT * FROM PTCardDetails WHERE DeviceID = ?", deviceID)
        End Function
    End Class

    Public Class BLAddressDetails
        ''' The device's address PIN (digits only, else False); saving again replaces it.
        Function SaveAddressPINDetails(pin As String, deviceID As String) As Boolean
            If String.IsNullOrEmpty(pin) OrElse Not pin.All(AddressOf Char.IsDigit) OrElse String.IsNullOrEmpty(deviceID) Then Return False
            Return DataHelper.Execute("INSERT INTO AddressDetails (DeviceID, Pin, SavedDate) VALUES (?, ?, ?) ON CONFLICT (DeviceID) DO UPDATE SET Pin = excluded.Pin, SavedDate = excluded.SavedDate", deviceID, pin, BaseBusiness.GetCurrentDateTime()) > 0
        End Function
    End Class

    Public Class BLSendSMS
        ''' Writes the SMS as a file in the SMSFolder setting (the gateway's stand-in). False without number or text, or where the send date is after the periodicity limit date.
        Function ExecuteSendSMS(phoneNo As String, messageText As String, sendDate As String, periodicityLimitDate As String) As Boolean
            Dim sendOn, limitDate As Date
            If Not Date.TryParse(sendDate, sendOn) Then sendOn = BaseBusiness.GetCurrentDateTime()
            If String.IsNullOrEmpty(phoneNo) OrElse String.IsNullOrEmpty(messageText) OrElse Date.TryParse(periodicityLimitDate, limitDate) AndAlso sendOn > limitDate Then Return False
            File.WriteAllText(Path.Combine(Directory.CreateDirectory(BaseBusiness.GetSetting("SMSFolder")).FullName, Guid.NewGuid().ToString() & ".txt"), phoneNo & vbCrLf & sendOn.ToString("s") & vbCrLf & messageText)
            Return True
        End Function

        ''' The product's SMS template; Nothing where it has none.
        Function GetSMSContent(productCode As Integer) As PI_EmailTemplates
            Return DataHelper.QueryFirst(Of PI_EmailTemplates)("SELECT * FROM PI_EmailTemplates WHERE ProductCode = ? AND TemplateType = 'SMS'", productCode)
        End Function
    End Class

    Partial Public Class EmailDataSource
        ''' The SMS text by mail; the Bcc recipient gets a copy of its own.
        Function SendSMSToDestination(mailFrom As String, mailTo As String, mailCC As String, mailBcc As String, subject As String, smsText As String) As Boolean
            Dim errorCode As String = Nothing
            If Not Send(New EmailDataSource, mailFrom, mailTo, mailCC, subject, smsText, errorCode) Then Return False
            If Not String.IsNullOrEmpty(mailBcc) Then BaseBusiness.SendMail(mailBcc, subject, smsText, mailFrom)
            Return True
        End Function
    End Class

    Public Class CloneInspectionResult
        Property bReturn As Boolean
        Property ScheduleId As Long
    End Class

    Public Class BLCloneInspection
        ''' A new inspection of the same object (its parent the one cloned): each value given (not 0 or empty) replaces the original's; isOffline marks it as held on the device.
        Function CloneInspectionDetails(userId As Integer, scheduleId As Long, inspectorId As Integer, scheduleDate As String, scheduleStartTime As String, scheduleEndTime As String, checklistId As Integer, productId As Integer, isOffline As Boolean, clientId As Integer) As CloneInspectionResult
            Dim newScheduleId = Convert.ToInt64(DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, productId, requestTypeId, scheduleCode, scheduleDate, startTime, endTime, status, createdBy, parentScheduleId, IsDownloaded) " &
                "SELECT clientId, verticalId, establishmentId, ifnull(nullif(?, 0), checklistId), ifnull(nullif(?, 0), inspectorId), ifnull(nullif(?, 0), productId), requestTypeId, scheduleCode, ifnull(nullif(?, ''), scheduleDate), ifnull(nullif(?, ''), startTime), ifnull(nullif(?, ''), endTime), 'Scheduled', ?, scheduleId, ? " &
                "FROM Schedule WHERE scheduleId = ? AND ? IN (0, clientId); SELECT CASE changes() WHEN 0 THEN 0 ELSE last_insert_rowid() END", checklistId, inspectorId, productId, If(scheduleDate, ""), If(scheduleStartTime, ""), If(scheduleEndTime, ""), userId, isOffline, scheduleId, clientId))
            Return New CloneInspectionResult With {.bReturn = newScheduleId > 0, .ScheduleId = newScheduleId}
        End Function
    End Class
End Namespace
