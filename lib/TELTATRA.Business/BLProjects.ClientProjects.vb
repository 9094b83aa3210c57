Namespace TELTATRA.Business
    Partial Public Class BLProjects
        Shared Function GetClientProjectsPI(clientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProjects)
            ' Listing ends in "WHERE ", so the condition is appended there; "e" is its alias for
            ' Entity. The client must match, and the name must contain the filter text.
            Return DataHelper.Page(Of BLProjects)(Listing & "e.clientId = ? AND entityName LIKE ?", pageIndex, pageSize, recordCount, "entityName", clientId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
