Imports PI.Entity

Namespace PI.Business
    ''' The contact rules of TELTATRA.Business.BLContacts, read as PI.Entity.Contacts.
    ''' The contacts (table Contacts) of a parent row of a type (O object, P project, E entity ...).
    Partial Public Class BLContacts
        Inherits TELTATRA.Business.BLContacts
        ''' The main contact first.
        Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts)
            Return DataHelper.Query(Of PI.Entity.Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? ORDER BY dbIsMainContact DESC, dbContactName", parentId, contactType)
        End Function

        Function GetAllContacts(parentId As Long, type As String, filterCondition As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of Contacts)
            Dim count As Integer
            GetAllContacts = DataHelper.PageFrom(Of Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ifnull(dbContactName, '') LIKE ?", jtStartIndex, jtPageSize, count, If(String.IsNullOrEmpty(jtSorting), "dbContactName", jtSorting), parentId, type, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function

        ''' Returns the id; 0 where the parent has another contact of that name. A new main contact ends the parent's other main contact.
        Function SaveContact(objData As Contacts) As Long
            With objData
                If CInt(DataHelper.Scalar("SELECT count(*) FROM Contacts WHERE dbContactName = ? AND dbID <> ? AND dbType = ? AND dbParentId = ?", .dbContactName, .dbID, .dbType, .dbParentId)) > 0 Then Return 0
                If .dbIsMainContact Then DataHelper.Execute("UPDATE Contacts SET dbIsMainContact = 0 WHERE dbType = ? AND dbParentId = ?", .dbType, .dbParentId)
            End With
            Return DataHelper.Save("Contacts", objData)
        End Function

        Function GetContactbyId(id As Long) As Contacts
            Return DataHelper.QueryFirst(Of Contacts)("SELECT * FROM Contacts WHERE dbID = ?", id)
        End Function

        ''' A main contact goes only when ConfirmDelete is True.
        Function DeleteContacts(ID As Long, ConfirmDelete As Boolean) As Boolean
            Return DataHelper.Execute("DELETE FROM Contacts WHERE dbID = ? AND (? OR NOT ifnull(dbIsMainContact, 0))", ID, ConfirmDelete) > 0
        End Function

        ''' The parent's main contact, else its first one.
        Function GetContactbyParentId(parentId As Long, type As String) As Contacts
            Return DataHelper.QueryFirst(Of Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? ORDER BY dbIsMainContact DESC, dbID", parentId, type)
        End Function
    End Class
End Namespace
