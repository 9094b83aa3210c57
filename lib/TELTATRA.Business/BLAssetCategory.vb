Imports PI.Entity

Namespace TELTATRA.Business
    Partial Public Class BLAssetCategory
        Function GetAllAssetCategoryPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of AssetCategory)
            ' Rows are limited to the client and vertical, and the search is wrapped by
            ' DataHelper.Contains for the LIKE. Paging from the jtable start index, sorting and
            ' the total count are left to PageFrom.
            Return DataHelper.PageFrom(Of AssetCategory)("SELECT * FROM AssetCategory WHERE ClientId = ? AND VerticalId = ? AND Description LIKE ?", jtStartIndex, jtPageSize, recordCount, jtSorting, clientId, verticalId, DataHelper.Contains(search))
        End Function

        Function GetAssetCategorybyID(id As Integer) As AssetCategory
            Return DataHelper.QueryFirst(Of AssetCategory)("SELECT * FROM AssetCategory WHERE AssetCategoryId = ?", id)
        End Function

        Function DeleteAssetCategory(id As Integer) As Boolean
            ' True only when a row was actually deleted, so an unknown id gives False.
            Return DataHelper.Execute("DELETE FROM AssetCategory WHERE AssetCategoryId = ?", id) > 0
        End Function
    End Class
End Namespace
