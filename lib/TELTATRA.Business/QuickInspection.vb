Namespace TELTATRA.Business
    ''' A device's account: the Users row whose NotificationDeviceId is the device, with the ids the app keeps for it.
    Public Class QuickInspection
        Property UserId As Long
        Property clientId As Long
        Property verticalId As Long
        Property languageId As Long
        Property DeviceId As String

        ''' A new token for the device's user; empty where no user has the device.
        Function LoginDevice(pDeviceId As String) As String
            Dim userName = DataHelper.Scalar("SELECT UserName FROM Users WHERE NotificationDeviceId = ?", pDeviceId)
            If userName Is Nothing Then Return ""
            Dim token = Guid.NewGuid().ToString("N")
            Return If(New PI.Business.BLServiceToken().SaveFeedbackServiceToken(userName, token, pDeviceId), token, "")
        End Function

        ''' A new user for the device; the password goes to the e-mail given.
        Function SignUp(userName As String, emailId As String, pDeviceId As String, ByRef messageKey As String) As Boolean
            If DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserName = ? OR NotificationDeviceId = ?", userName, pDeviceId) > 0 Then messageKey = "RecordAlreadyExists" : Return False
            Dim password = Guid.NewGuid().ToString("N").Substring(0, 8)
            DataHelper.Execute("INSERT INTO Users (UserName, EmployeeName, Password, Email, NotificationDeviceId) VALUES (?, ?, ?, ?, ?)", userName, userName, password, emailId, pDeviceId)
            messageKey = "RecordSavedSuccessfully"
            Return New EmailBusiness().SendUserPassword(password, userName, userName, emailId, 0, 0)
        End Function

        Function ForgotPassword(userName As String, ByRef messageKey As String) As Boolean
            Dim user = DataHelper.QueryFirst(Of BLEmployeeBasics)("SELECT * FROM Users WHERE UserName = ? AND ifnull(Email, '') <> ''", userName)
            If user Is Nothing Then messageKey = "RecordNotFound" : Return False
            messageKey = "PasswordSentSuccessfully"
            Return New EmailBusiness().SendUserPassword(user.Password, user.EmployeeName, user.UserName, user.Email, user.clientId, user.languageId)
        End Function

        Function CheckCommonIdsForDeviceUser(pDeviceId As String, pUserId As Integer) As QuickInspection
            Return DataHelper.QueryFirst(Of QuickInspection)("SELECT UserId, clientId, verticalId, languageId, NotificationDeviceId AS DeviceId FROM Users WHERE NotificationDeviceId = ? AND UserId = ?", pDeviceId, pUserId)
        End Function

        ''' The project (Entity row) made offline: inserted while it has no id, else updated; a name another project has is refused.
        Function SaveInspectionData(data As ProjectDetails, userId As Integer, ByRef messageKey As String) As Long
            If DataHelper.Scalar("SELECT count(*) FROM Entity WHERE entityName = ? AND entityId <> ?", data.entityName, data.entityId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            If data.entityId = 0 Then data.createdBy = userId
            data.entityId = DataHelper.Save("Entity", data)
            messageKey = If(data.entityId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return data.entityId
        End Function

        ''' The object (Establishment row) made offline under its project: inserted while it has no id, else renamed and readdressed.
        Function SaveClientData(data As ProjectObjectDetails, userId As Integer, ByRef messageKey As String) As Boolean
            If data.ProjectObjectId = 0 Then
                data.ProjectObjectId = DataHelper.Scalar("INSERT INTO Establishment (entityId, establishmentName, address, createdBy) VALUES (?, ?, ?, ?); SELECT last_insert_rowid()", data.ProjectId, data.ProjectObjectName, data.Address, userId)
            ElseIf DataHelper.Execute("UPDATE Establishment SET establishmentName = ?, address = ? WHERE establishmentId = ?", data.ProjectObjectName, data.Address, data.ProjectObjectId) = 0 Then
                messageKey = "RecordNotFound" : Return False
            End If
            messageKey = "RecordSavedSuccessfully"
            Return True
        End Function
    End Class
End Namespace
