Namespace TELTATRA.Business
    ''' A project's object in its tree: ParentId is its group object (0: directly under the project).
    Public Class BLProjectObjectTree
        Property ProjectId As Long
        Property ProjectName As String
        Property ProjectObjectId As Long
        Property ProjectObjectName As String
        Property ParentId As Long

        Shared Function GetProjectObjects(projectIds As List(Of Integer)) As List(Of BLProjectObjectTree)
            ' Inner-joining Entity drops objects whose project has no Entity row. Rows are sorted
            ' by project name, then object name, so a group object and its children come out by
            ' name order, not nested.
            Return DataHelper.Query(Of BLProjectObjectTree)("SELECT entityId AS ProjectId, entityName AS ProjectName, establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, ifnull(parentId, 0) AS ParentId FROM Establishment JOIN Entity USING (entityId) " &
                "WHERE entityId IN (SELECT value FROM json_each(?)) ORDER BY entityName, establishmentName", BLEmployeeBasics.Ids(projectIds))
        End Function
    End Class
End Namespace
