Namespace PI.Business
    ''' The contact rules of TELTATRA.Business.BLContacts, read as PI.Entity.Contacts.
    Partial Public Class BLContacts
        Inherits TELTATRA.Business.BLContacts

        ''' The main contact first.
        Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts)
            Return DataHelper.Query(Of PI.Entity.Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? ORDER BY dbIsMainContact DESC, dbContactName", parentId, contactType)
        End Function
    End Class
End Namespace
