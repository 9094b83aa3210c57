Namespace TELTATRA.Business
    Public Class BLExternalUser
        Inherits ConfigRecord(Of BLExternalUser)
        Property ExternalUserId As Long
        Property EntityId As Long
        Property Name As String
        Property EmailId As String

        Function GetClientPortalUsersPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, entityId As Long) As List(Of BLExternalUser)
            Return DataHelper.Page(Of BLExternalUser)("SELECT * FROM ExternalUser WHERE ? IN (0, EntityId) AND Name || EmailId LIKE ?", pageIndex, pageSize, recordCount, "Name", entityId, DataHelper.Contains(filter))
        End Function

        Function GetExternalUsersById(id As Long) As BLExternalUser
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteExternalUser(id As Long) As Long
            Return DeleteRows(id)
        End Function

        Function CheckDuplicateEntityPortalUserEmailId(id As Long, mail As String) As Boolean
            Return CountOthers(id, "EmailId = ?", mail) > 0
        End Function

        ''' The login (mail) of the first portal user of the object's entity; empty where it has none.
        Function GetExternalUserLoginIdByObjectId(objectId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT EmailId FROM ExternalUser WHERE EntityId = (SELECT entityId FROM Establishment WHERE establishmentId = ?) ORDER BY ExternalUserId", objectId))
        End Function

        Shared Function GetAllExternalUser() As List(Of BLExternalUser)
            Return DataHelper.Query(Of BLExternalUser)("SELECT * FROM ExternalUser ORDER BY Name")
        End Function

        ''' An e-mail belongs to one portal user: 0 for a second one.
        Function InsertExternalUser(entity As BLExternalUser) As Long
            entity.ExternalUserId = 0
            Return SaveRecord(entity, CountOthers(0, "EmailId = ?", entity.EmailId), "")
        End Function

        ''' 0 where the e-mail is another user's or no user has the id.
        Function UpdateExternalUser(entity As BLExternalUser) As Long
            Return If(entity.ExternalUserId = 0, 0, SaveRecord(entity, CountOthers(entity.ExternalUserId, "EmailId = ?", entity.EmailId), ""))
        End Function

        ''' The other entities with that e-mail.
        Function GetEmailIdDuplicatedEntities(entityId As Long, emailId As String) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE email = ? AND entityId <> ?", emailId, entityId)
        End Function

        ''' The other objects with that e-mail, each as its entity with the object's code and name.
        Function GetEmailIdDuplicatedEstablishments(establishmentId As Long, emailId As String) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT e.*, o.establishmentCode AS entityCode, o.establishmentName AS entityName, o.email FROM Establishment o LEFT JOIN Entity e USING (entityId) WHERE o.email = ? AND o.establishmentId <> ?", emailId, establishmentId)
        End Function

        ''' The portal user of that e-mail is updated, else added (with a new password where none is given); pPassword gets its password.
        ''' It is linked to the entity and the object where their ids are not 0; sendMail mails it the password.
        Function SaveOrUpdateExternalUsers(loExternal As BLExternalUser, puserType As String, ByRef pPassword As String, sendMail As Boolean, entityId As Long, establishmentId As Long) As Long
            loExternal.ExternalUserId = Convert.ToInt64(DataHelper.Scalar("SELECT ExternalUserId FROM ExternalUser WHERE EmailId = ?", loExternal.EmailId))
            If loExternal.ExternalUserId = 0 AndAlso String.IsNullOrEmpty(pPassword) Then pPassword = PI.Business.BLUsers.RandomPassword()
            Dim externalUserId = DataHelper.Save("ExternalUser", loExternal)
            pPassword = DataHelper.Scalar("UPDATE ExternalUser SET UserType = ?, Password = coalesce(nullif(?, ''), Password) WHERE ExternalUserId = ?; SELECT Password FROM ExternalUser WHERE ExternalUserId = ?", puserType, pPassword, externalUserId, externalUserId)
            If entityId <> 0 Then UpdateEntityExternalUserId(entityId, externalUserId)
            If establishmentId <> 0 Then UpdateEstablishmentExternalUserId(establishmentId, externalUserId)
            If sendMail Then BaseBusiness.SendMail(loExternal.EmailId, "Portal access", "Password: " & pPassword)
            Return externalUserId
        End Function

        ''' Nothing unlinks.
        Function UpdateEntityExternalUserId(entityId As Long, externalUserId As Long?) As Long
            Return DataHelper.Execute("UPDATE Entity SET ExternalUserId = ? WHERE entityId = ?", externalUserId, entityId)
        End Function

        Function UpdateAllEntityExternalUserId(emailId As String, externalUserId As Long?) As Boolean
            Return DataHelper.Execute("UPDATE Entity SET ExternalUserId = ? WHERE email = ?", externalUserId, emailId) > 0
        End Function

        Function UpdateEstablishmentExternalUserId(establishmentId As Long, externalUserId As Long?) As Long
            Return DataHelper.Execute("UPDATE Establishment SET ExternalUserId = ? WHERE establishmentId = ?", externalUserId, establishmentId)
        End Function

        Function UpdateAllEstablishmentExternalUserId(emailId As String, externalUserId As Long?) As Boolean
            Return DataHelper.Execute("UPDATE Establishment SET ExternalUserId = ? WHERE email = ?", externalUserId, emailId) > 0
        End Function

        ''' The portal's users of the type (0: any) whose name or e-mail contains the text.
        Function GetPortalUsers(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, userType As Integer, searchText As String) As List(Of BLExternalUser)
            Return DataHelper.Page(Of BLExternalUser)("SELECT * FROM ExternalUser WHERE (? = 0 OR UserType = ?) AND ifnull(Name, '') || ' ' || ifnull(EmailId, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", userType, userType, DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
