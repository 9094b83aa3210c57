Namespace TELTATRA.Business
    Partial Public Class BLLookupItems
        Property ParentId As Long

        ''' Parent 0: all.
        Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)(LookupWindow.Source(lookupType) & " WHERE ? IN (0, ParentId) ORDER BY Description", lookupType, pParentID)
        End Function

        Function GetLookUpDataItemsPaging(technicianId As Integer, lookupType As Integer, parentId As Long, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)
            Dim count As Integer
            GetLookUpDataItemsPaging = DataHelper.Page(Of BLLookupItems)(LookupWindow.Source(lookupType) & " WHERE ? IN (0, ParentId) AND ifnull(Description, '') LIKE ?", pageIndex, pageSize, count, "Description", lookupType, parentId, DataHelper.Contains(filterWhere))
            recordCount = count
        End Function
    End Class
End Namespace
