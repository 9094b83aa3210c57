Imports PI.Entity

Namespace PI.Business
    Public Class BLExternalUsers
        ''' The portal user of that e-mail, password and type whose entity is the client's; Nothing where none.
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As PI.Entity.ExternalUser
            Return DataHelper.QueryFirst(Of PI.Entity.ExternalUser)("SELECT u.* FROM ExternalUser u JOIN Entity e ON e.entityId = u.EntityId WHERE u.EmailId = ? AND u.Password = ? AND u.UserType = ? AND e.clientId = ?", emailId, password, userType, clientId)
        End Function

        ''' The portal user of the entity, establishment or contact given (Nothing keeps the saved one); an e-mail another portal user has is not saved (0).
        ''' The saved password stays unless isChangePassword (a new user without one gets a random one). Returns the user's id.
        Function SaveExternalUserDetailsForEntityAndObject(objData As PI.Entity.ExternalUser, establishmentId As Long?, entityId As Long?, contactId As Long?, isChangePassword As Boolean) As Integer?
            If DataHelper.Scalar("SELECT count(*) FROM ExternalUser WHERE EmailId = ? AND ExternalUserId <> ?", objData.EmailId, objData.ExternalUserId) > 0 Then Return 0
            Dim saved = If(DataHelper.QueryFirst(Of PI.Entity.ExternalUser)("SELECT * FROM ExternalUser WHERE ExternalUserId = ?", objData.ExternalUserId), objData)
            objData.EntityId = If(entityId, saved.EntityId)
            objData.EstablishmentId = If(establishmentId, saved.EstablishmentId)
            objData.ContactId = If(contactId, saved.ContactId)
            If Not isChangePassword OrElse String.IsNullOrEmpty(objData.Password) Then objData.Password = If(saved.Password, PI.Business.BLUsers.RandomPassword())
            Return DataHelper.Save("ExternalUser", objData)
        End Function

        Private Const ClientUsers As String = "SELECT u.* FROM ExternalUser u JOIN Entity e ON e.entityId = u.EntityId WHERE e.clientId = ? AND u.EmailId = ?"

        Function GetUserTypeByEmail(emailId As String, clientId As Integer) As String
            Return DataHelper.QueryFirst(Of ExternalUser)(ClientUsers, clientId, emailId)?.UserType
        End Function

        ''' Expired when the password was last changed more than the PasswordExpiryDays setting ago (never changed: expired).
        Function GetPasswordExpiry(userId As Integer, isExternalUser As Boolean, isExternalV2User As Boolean) As Boolean
            Dim changedDate = DataHelper.Scalar(If(isExternalUser OrElse isExternalV2User, "SELECT PasswordChangedDate FROM ExternalUser WHERE ExternalUserId = ?", "SELECT PasswordChangedDate FROM Users WHERE UserId = ?"), userId)
            Return changedDate Is Nothing OrElse Convert.ToDateTime(changedDate).AddDays(CInt(TELTATRA.Business.BaseBusiness.GetSetting("PasswordExpiryDays"))) < Date.Now
        End Function

        ''' The portal user of the contact, else of the establishment, else of the entity given.
        Function GetExternalUserbyId(entityId As Long?, establishmentId As Long?, contactId As Long?) As ExternalUser
            Return DataHelper.QueryFirst(Of ExternalUser)("SELECT * FROM ExternalUser WHERE ContactId = ? OR (? IS NULL AND EstablishmentId = ?) OR (? IS NULL AND ? IS NULL AND EntityId = ?)", contactId, contactId, establishmentId, contactId, establishmentId, entityId)
        End Function

        Function GetExternalUserbyEmailId(emailId As String) As ExternalUser
            Return DataHelper.QueryFirst(Of ExternalUser)("SELECT * FROM ExternalUser WHERE EmailId = ?", emailId)
        End Function

        ''' True where the password given is the user's present one (a new password must differ).
        Function CheckExistingPassword(userEmail As String, password As String, clientId As Integer) As Boolean
            Return DataHelper.QueryFirst(Of ExternalUser)(ClientUsers & " AND u.Password = ?", clientId, userEmail, password) IsNot Nothing
        End Function

        ''' The e-mail is a portal user of the client's entity, establishment or contact given (0: not given).
        Function ValidateClientPortalAccess(clientId As Integer, entityId As Long, establishmentId As Long, contactId As Long, emailId As String) As Boolean
            Return DataHelper.QueryFirst(Of ExternalUser)(ClientUsers & " AND (u.EntityId = ? OR u.EstablishmentId = ? OR u.ContactId = ?)", clientId, emailId, entityId, establishmentId, contactId) IsNot Nothing
        End Function

        ''' The client's other portal users that already have the e-mail (empty: the e-mail is free).
        Function ValidateClientPortalUserEmailId(clientId As Integer, entityId As Long, establishmentId As Long, externalUserId As Integer, contactId As Long, emailId As String) As List(Of Object)
            Return DataHelper.Query(Of ExternalUser)(ClientUsers & " AND u.ExternalUserId <> ? AND NOT (u.EntityId = ? AND ifnull(u.EstablishmentId, 0) = ? AND ifnull(u.ContactId, 0) = ?)", clientId, emailId, externalUserId, entityId, establishmentId, contactId).Cast(Of Object).ToList()
        End Function

        ''' The ClientPortalURL setting with the client and vertical.
        Function GetPortalLink(clientId As Integer, verticalId As Long) As String
            Return String.Format("{0}?clientId={1}&verticalId={2}", TELTATRA.Business.BaseBusiness.GetSetting("ClientPortalURL"), clientId, verticalId)
        End Function

        Function GetContactDetails(userId As String) As Contacts
            Return DataHelper.QueryFirst(Of Contacts)("SELECT * FROM Contacts WHERE dbID = ?", userId)
        End Function

        Function GetExternalUserDetails(emailId As String, userType As String, clientId As Integer) As ExternalUser
            Return DataHelper.QueryFirst(Of ExternalUser)(ClientUsers & " AND u.UserType = ?", clientId, emailId, userType)
        End Function

        ''' The portal user's establishment, else its entity; contactId gets its contact (0: none).
        Function GetEntityOrEstablishmentIDByEmail(emailId As String, clientId As Integer, ByRef contactId As Long) As Long
            Dim user = DataHelper.QueryFirst(Of ExternalUser)(ClientUsers, clientId, emailId)
            contactId = If(user?.ContactId, 0)
            Return If(user Is Nothing, 0, If(user.EstablishmentId, user.EntityId))
        End Function

        ''' The contact's portal password was given to him and not changed yet.
        Function IsForceChangePasswordContact(contactId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM ExternalUser WHERE ContactId = ? AND PasswordChangedDate IS NULL", contactId) > 0
        End Function
    End Class
End Namespace
