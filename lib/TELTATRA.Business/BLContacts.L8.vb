Namespace TELTATRA.Business
    Partial Public Class BLContacts
        ''' The contact of the project's object, else of the object, the project, the entity (main contact first); Nothing where none has one.
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
            Return DataHelper.QueryFirst(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId <> 0 AND dbParentId IN (?, ?, ?, ?) ORDER BY CASE dbParentId WHEN ? THEN 0 WHEN ? THEN 1 WHEN ? THEN 2 ELSE 3 END, dbIsMainContact DESC LIMIT 1",
                projectObjectId, objectId, projectId, entityId, projectObjectId, objectId, projectId)
        End Function
    End Class
End Namespace
