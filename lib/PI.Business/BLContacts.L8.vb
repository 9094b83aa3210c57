Namespace PI.Business
    ''' The contact rules of TELTATRA.Business.BLContacts, read as PI.Entity.Contacts.
    Partial Public Class BLContacts
        Inherits TELTATRA.Business.BLContacts

        Function GetContactbyParentId(parentId As Long, contactType As String) As PI.Entity.Contacts
            Return GetContactListByParentId(parentId, contactType).FirstOrDefault()
        End Function

        ''' The main contact first.
        Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts)
            Return DataHelper.Query(Of PI.Entity.Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? ORDER BY dbIsMainContact DESC, dbContactName", parentId, contactType)
        End Function

        ''' Inserts (id 0) or updates; 0 where the parent has another contact of that name.
        Function SaveContact(contact As PI.Entity.Contacts) As Long
            If CheckDuplicationPIContact(contact.dbContactName, contact.dbID, contact.dbType, contact.dbParentId) > 0 Then Return 0
            Return DataHelper.Save("Contacts", contact)
        End Function
    End Class
End Namespace
