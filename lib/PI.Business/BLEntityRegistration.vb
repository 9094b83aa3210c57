Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLEntityRegistration
        Inherits IdRecord(Of EntityRegistration)

        ''' A NIF the client has is not registered again (0); the Guid is the key of the confirmation link.
        Function SaveEntityRegistration(objData As EntityRegistration, clientId As Integer) As Long
            ' The own ID is excluded so an edit keeps its NIF. A refused save returns before the
            ' model is changed.
            If Rows("ClientId = ? AND NIF = ? AND ID <> ?", clientId, objData.NIF, objData.ID).Any() Then Return 0
            objData.ClientId = clientId
            ' RegistrationDate is reset on every save, edits included.
            objData.RegistrationDate = Date.Now
            ' An existing Guid is kept, so a confirmation link already sent stays valid after
            ' edits.
            If String.IsNullOrEmpty(objData.Guid) Then objData.Guid = System.Guid.NewGuid().ToString()
            Return Save(objData)
        End Function

        ''' Confirms the registration: its entity and contact are made once; returns the entity (0: none).
        Function GetEntityRegistrationByGuid(guid As String, clientId As Integer, ByRef contactId As Long) As Long
            Dim registration = Rows("Guid = ? AND ClientId = ?", guid, clientId).FirstOrDefault()
            ' Where nothing matches, contactId is left as the caller passed it.
            If registration Is Nothing Then Return 0
            ' EntityId 0 marks an unconfirmed registration. Once saved nonzero, later calls with
            ' the same link skip creation and return the same entity and contact.
            If registration.EntityId = 0 Then
                registration.EntityId = DataHelper.Insert("Entity", New PI.Entity.Entity With {.clientId = clientId, .entityName = registration.EntityName, .NIF = registration.NIF, .email = registration.Email, .address = registration.Address})
                ' The contact is inserted as a child of the new entity (dbType 'Entity'), and its
                ' id is read back in the same command.
                registration.ContactId = DataHelper.Scalar("INSERT INTO Contacts (dbParentId, dbType, dbContactName, dbEmail) VALUES (?, 'Entity', ?, ?); SELECT last_insert_rowid()", registration.EntityId, registration.ContactName, registration.Email)
                ' Saving writes both ids back. Without it, each confirmation would create another
                ' entity and contact.
                Save(registration)
            End If
            contactId = registration.ContactId
            Return registration.EntityId
        End Function

        ''' The registrations from fromDate to toDate, latest first.
        Function GetAllEntityRegistrationPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of EntityRegistration)
            ' ID DESC puts the latest first by id, not by date. date() on both sides drops the
            ' time, so all of toDate's day is in range.
            Return DataHelper.Page(Of EntityRegistration)("SELECT * FROM EntityRegistration WHERE ClientId = ? AND EntityName LIKE ? AND date(RegistrationDate) BETWEEN date(?) AND date(?)", pageIndex, pageSize, recordCount, "ID DESC",
                ClientID, DataHelper.Contains(filterContition), fromDate, toDate)
        End Function
    End Class
End Namespace
