Namespace TELTATRA.Business
    Public Class BLPIAddressType
        Inherits ConfigRecord(Of BLPIAddressType)
        Property PIAddressTypeId As Long
        Property Description As String

        Shared Function GetAllPIAddressType() As List(Of BLPIAddressType)
            ' The condition 1 matches every row and carries the sort by description.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertPiAddressType(item As BLPIAddressType) As Long
            ' The duplicate count is of other address types with the same description; the item's
            ' own id is passed so that it is left out.
            Return SaveRecord(item, CountOthers(item.PIAddressTypeId, "Description = ?", item.Description), "")
        End Function

        Shared Function UpdatePIAddressType(item As BLPIAddressType) As Long
            ' Updates share the insert path and its duplicate check.
            Return InsertPiAddressType(item)
        End Function

        Shared Function GetPIAddressType(pID As Long) As List(Of BLPIAddressType)
            Return ById(pID)
        End Function

        Shared Function DeletePIAddressType(pId As Long) As String
            Return DeleteRecord(pId)
        End Function

        Shared Function FilterPIAddressType(pDescription As String) As List(Of BLPIAddressType)
            ' The description is matched with LIKE against DataHelper.Contains of the given text.
            Return Rows("Description LIKE ?", DataHelper.Contains(pDescription))
        End Function

        Shared Function CheckDuplicationPIAddressType(pDescription As String, pId As Integer) As Integer
            Return CountOthers(pId, "Description = ?", pDescription)
        End Function

        Shared Function GetPagingAddressType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPIAddressType)
            ' Unlike the other paged lists here, the caller's Sorting is forwarded.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function
    End Class
End Namespace
