Namespace PI.Business
    Partial Public Class BLExternalUsers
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
    End Class
End Namespace
