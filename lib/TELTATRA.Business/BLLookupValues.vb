Namespace TELTATRA.Business
    Public Class BLLookupValues
        Inherits ConfigRecord(Of BLLookupValues)
        Property LookupValuesId As Long
        Property LookupMasterId As Long
        Property Description As String

        Shared Function GetPagingLookupValues(lookupMasterId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLLookupValues)
            Return DataHelper.Page(Of BLLookupValues)("SELECT * FROM LookupValues WHERE LookupMasterId = ? AND Description LIKE ?", pageIndex, pageSize, recordCount, Sorting, lookupMasterId, DataHelper.Contains(filterCondition))
        End Function

        Shared Function SaveLookupValues(pLookupValues As BLLookupValues) As Long
            Return SaveRecord(pLookupValues, CountOthers(pLookupValues.LookupValuesId, "LookupMasterId = ? AND Description = ?", pLookupValues.LookupMasterId, pLookupValues.Description), "")
        End Function

        Shared Function DeleteLookupValues(pLookupValuesId As Long) As Boolean
            Return DeleteRows(pLookupValuesId) > 0
        End Function
    End Class
End Namespace
