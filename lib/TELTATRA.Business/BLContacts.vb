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
            ' A contact is a duplicate where another contact of the same type and parent has its
            ' name; then 0 comes back and nothing is saved.
            If CheckDuplicationPIContact(contact.dbContactName, contact.dbID, contact.dbType, contact.dbParentId) Then Return 0
            Return DataHelper.Save("Contacts", contact)
        End Function

        Function UpdateContact(contact As BLContacts) As Long
            ' Updates take the same duplicate check and save as inserts.
            Return InsertContact(contact)
        End Function

        Function DeletePIContact(id As Long) As Long
            ' Returns the number of rows deleted, which is 0 where the id is unknown.
            Return DataHelper.Execute("DELETE FROM Contacts WHERE dbID = ?", id)
        End Function

        Function CheckDuplicationPIContact(name As String, id As Long, type As String, parentId As Long) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM Contacts WHERE dbContactName = ? AND dbID <> ? AND dbType = ? AND dbParentId = ?", name, id, type, parentId)
        End Function

        Function GetPagingContact(parentId As Long, type As String, contactId As Long, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLContacts)
            ' ? IN (0, dbID) holds for every row when contactId is 0, and otherwise only for that
            ' contact. Rows are sorted by dbContactName.
            Return DataHelper.Page(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ? IN (0, dbID) AND dbContactName LIKE ?", page, size, count, "dbContactName", parentId, type, contactId, DataHelper.Contains(filter))
        End Function

        Property dbIsMainContact As Boolean

        ''' The parent's main contacts but contactId.
        Function CheckIsMainContactInfo(p_strType As String, pParentID As Long, contactId As Integer) As Long
            ' Leaving contactId out means editing the present main contact counts 0, so it is not
            ' taken as a second main contact.
            Return DataHelper.Scalar("SELECT count(*) FROM Contacts WHERE dbType = ? AND dbParentId = ? AND dbID <> ? AND dbIsMainContact", p_strType, pParentID, contactId)
        End Function

        Function updateIsMainContactinfoToFalse(p_strType As String, pParentID As Long) As Boolean
            ' Clears the flag on every main contact of the parent and type; True where at least
            ' one was cleared.
            Return DataHelper.Execute("UPDATE Contacts SET dbIsMainContact = 0 WHERE dbType = ? AND dbParentId = ? AND dbIsMainContact", p_strType, pParentID) > 0
        End Function

        ''' The inspection's contact: that of its project object (type PO), else its object (O), project (P) or entity (E); a main contact first.
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
            ' The CASE gives each row the id that belongs to its type, so rows of other types get
            ' NULL and never match. Ordering ranks PO, O, P and E, then main contacts, then the
            ' lowest id. With no PO contact and two O contacts, the main O contact comes back.
            Return DataHelper.QueryFirst(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = CASE dbType WHEN 'PO' THEN ? WHEN 'O' THEN ? WHEN 'P' THEN ? WHEN 'E' THEN ? END " &
                "ORDER BY CASE dbType WHEN 'PO' THEN 0 WHEN 'O' THEN 1 WHEN 'P' THEN 2 ELSE 3 END, dbIsMainContact DESC, dbID", projectObjectId, objectId, projectId, entityId)
        End Function

        ''' p_intContactId 0: all the parent's contacts of the type.
        Function GetContacts(p_intPatentId As Long, p_strType As String, p_intContactId As Long) As List(Of BLContacts)
            ' A contact id of 0 returns all the parent's contacts of the type, sorted by name.
            Return DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ? IN (0, dbID) ORDER BY dbContactName", p_intPatentId, p_strType, p_intContactId)
        End Function
    End Class
End Namespace
