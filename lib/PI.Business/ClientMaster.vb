Namespace PI.Business
    ''' Masters of table T (key TId, text Description) whose rows belong to one client, or with no ClientId to every client.
    Friend Module ClientMaster
        Function Page(Of T As New)(clientId As Integer, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of T)
            Dim count As Integer
            Page = DataHelper.PageFrom(Of T)("SELECT * FROM " & GetType(T).Name & " WHERE (ClientId IS NULL OR ClientId = ?) AND Description LIKE ?", startIndex, pageSize, count, sorting, clientId, DataHelper.Contains(search))
            recordCount = count
        End Function

        Function ById(Of T As New)(id As Long) As T
            Return DataHelper.QueryFirst(Of T)("SELECT * FROM " & GetType(T).Name & " WHERE " & GetType(T).Name & "Id = ?", id)
        End Function

        ''' The id; 0 where another row of the item's client has its description (or no row has its id).
        Function Save(Of T As New)(item As T, id As Long, clientId As Integer, description As String) As Long
            Dim table = GetType(T).Name
            If CInt(DataHelper.Scalar("SELECT count(*) FROM " & table & " WHERE " & table & "Id <> ? AND ClientId = ? AND Description = ?", id, clientId, description)) > 0 Then Return 0
            Return DataHelper.Save(table, item)
        End Function
    End Module
End Namespace
