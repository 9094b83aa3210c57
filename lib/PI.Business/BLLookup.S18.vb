Namespace PI.Business
    Partial Public Class BLLookup
        ''' The user's saved filters of the list ("": of every list): Id the filter, Name its list.
        Function GetMyfavoriteFilter(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT ListsFilterId AS Id, ListCode AS Name FROM ListsFilter WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ? IN ('', ListCode) ORDER BY ListsFilterId", clientId, verticalId, userId, If(listCode, ""))
        End Function
    End Class
End Namespace
