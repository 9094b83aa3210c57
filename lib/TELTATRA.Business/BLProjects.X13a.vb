Namespace TELTATRA.Business
    Partial Public Class BLProjects
        ''' The open projects of the client whose name contains the text; the client and project (entityId) 0: any.
        Function GetProjectsLookup(clientId As Integer, entityId As Long, searchText As String) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE ? IN (0, clientId) AND ? IN (0, entityId) AND ifnull(entityName, '') LIKE ? AND ProjectStatus IS NULL ORDER BY entityName", clientId, entityId, DataHelper.Contains(searchText))
        End Function

        Function GetProjectDetails(projectID As Integer) As List(Of ProjectDetails)
            Return DataHelper.Query(Of ProjectDetails)("SELECT * FROM Entity WHERE entityId = ?", projectID)
        End Function
    End Class
End Namespace
