Namespace TELTATRA.Business
    ''' A client's projects are its entities.
    Public Class BLClientProjects
        Property EntityId As Long
        Property EntityName As String

        Function GetProjectsForClients(clientId As Integer) As List(Of BLClientProjects)
            ' Every Entity row belonging to the client, in entityName order.
            Return DataHelper.Query(Of BLClientProjects)("SELECT * FROM Entity WHERE clientId = ? ORDER BY entityName", clientId)
        End Function
    End Class
End Namespace
