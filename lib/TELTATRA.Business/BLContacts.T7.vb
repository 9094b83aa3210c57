Namespace TELTATRA.Business
    Partial Public Class BLContacts
        ''' The inspection's contact: that of its project object (type PO), else its object (O), project (P) or entity (E); a main contact first.
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
            Return DataHelper.QueryFirst(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = CASE dbType WHEN 'PO' THEN ? WHEN 'O' THEN ? WHEN 'P' THEN ? WHEN 'E' THEN ? END " &
                "ORDER BY CASE dbType WHEN 'PO' THEN 0 WHEN 'O' THEN 1 WHEN 'P' THEN 2 ELSE 3 END, dbIsMainContact DESC, dbID", projectObjectId, objectId, projectId, entityId)
        End Function
    End Class
End Namespace
