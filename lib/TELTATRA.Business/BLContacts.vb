Namespace TELTATRA.Business
    Public Class BLContacts
        Property dbID As Long
        Property dbParentId As Long
        Property dbType As String
        Property dbContactName As String
        Property dbEmail As String

        Function GetContact() As List(Of BLContacts)
            Return DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts ORDER BY dbContactName")
        End Function

        Function InsertContact(contact As BLContacts) As Long
            If CheckDuplicationPIContact(contact.dbContactName, contact.dbID, contact.dbType, contact.dbParentId) Then Return 0
            Return DataHelper.Save("Contacts", contact)
        End Function

        Function UpdateContact(contact As BLContacts) As Long
            Return InsertContact(contact)
        End Function

        Function DeletePIContact(id As Long) As Long
            Return DataHelper.Execute("DELETE FROM Contacts WHERE dbID = ?", id)
        End Function

        Function CheckDuplicationPIContact(name As String, id As Long, type As String, parentId As Long) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM Contacts WHERE dbContactName = ? AND dbID <> ? AND dbType = ? AND dbParentId = ?", name, id, type, parentId)
        End Function

        Function GetPagingContact(parentId As Long, type As String, contactId As Long, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLContacts)
            Return DataHelper.Page(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ? IN (0, dbID) AND dbContactName LIKE ?", page, size, count, "dbContactName", parentId, type, contactId, DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
