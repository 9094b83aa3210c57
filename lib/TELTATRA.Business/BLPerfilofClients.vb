Namespace TELTATRA.Business
    ''' <summary>
    ''' A client profile that holds only a Description; every member is Shared, and a save counts
    ''' another row with the same Description as a clash.
    ''' </summary>
    Public Class BLPerfilofClients
        Inherits ConfigRecord(Of BLPerfilofClients)
        Property PerfilofClientsId As Long
        Property Description As String

        Shared Function GetAllPerfilOfClients() As List(Of BLPerfilofClients)
            ' The always-true condition returns every profile, ordered by Description.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertPerfilOfClients(item As BLPerfilofClients) As String
            Return SaveMessage(item, CheckDuplicationForPerfilOfClients(item.Description, item.PerfilofClientsId))
        End Function

        Shared Function UpdatePerfilOfClients(item As BLPerfilofClients) As String
            ' Update reuses the insert path; the id carried in item tells them apart.
            Return InsertPerfilOfClients(item)
        End Function

        Shared Function GetPerfilOfClient(perfilofClientID As Long) As List(Of BLPerfilofClients)
            Return ById(perfilofClientID)
        End Function

        Shared Function DeletePerfilofClients(perfilofClientID As Long) As String
            Return DeleteRecord(perfilofClientID)
        End Function

        Shared Function FilteredPerfilofClients(description As String) As List(Of BLPerfilofClients)
            ' Matches the text anywhere in Description.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForPerfilOfClients(description As String, perfilofClientId As Integer) As Integer
            ' The row's own id is left out of the count, so re-saving an unchanged profile is not
            ' a clash.
            Return CountOthers(perfilofClientId, "Description = ?", description)
        End Function

        Shared Function GetPagingPerfilOfClients(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPerfilofClients)
            ' Passing Nothing leaves the order to PageOf.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
