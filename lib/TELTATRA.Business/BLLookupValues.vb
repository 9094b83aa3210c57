Namespace TELTATRA.Business
    ''' <summary>
    ''' A value of a lookup master; the save methods keep descriptions unique within each master.
    ''' </summary>
    Public Class BLLookupValues
        Inherits ConfigRecord(Of BLLookupValues)
        Property LookupValuesId As Long
        Property LookupMasterId As Long
        Property Description As String

        Shared Function GetPagingLookupValues(lookupMasterId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLLookupValues)
            ' The filter is wrapped by DataHelper.Contains for the LIKE, and Sorting is handed to
            ' Page as the order.
            Return DataHelper.Page(Of BLLookupValues)("SELECT * FROM LookupValues WHERE LookupMasterId = ? AND Description LIKE ?", pageIndex, pageSize, recordCount, Sorting, lookupMasterId, DataHelper.Contains(filterCondition))
        End Function

        Shared Function SaveLookupValues(pLookupValues As BLLookupValues) As Long
            ' The count of the master's other values with this description goes to SaveRecord,
            ' with an empty third argument.
            Return SaveRecord(pLookupValues, CountOthers(pLookupValues.LookupValuesId, "LookupMasterId = ? AND Description = ?", pLookupValues.LookupMasterId, pLookupValues.Description), "")
        End Function

        Shared Function DeleteLookupValues(pLookupValuesId As Long) As Boolean
            ' True when the delete removed at least one row.
            Return DeleteRows(pLookupValuesId) > 0
        End Function

        Function GetAllLookUpValuesPaging(search As String, lookUpMasterId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.LookUpValues)
            Dim count As Integer
            GetAllLookUpValuesPaging = DataHelper.PageFrom(Of PI.Entity.LookUpValues)("SELECT * FROM LookupValues WHERE LookupMasterId = ? AND Description LIKE ?", jtStartIndex, jtPageSize, count, jtSorting, lookUpMasterId, DataHelper.Contains(search))
            ' The count is read into an Integer and only then copied to the Long recordCount.
            recordCount = count
        End Function

        Function GetLookUpValuesbyID(ID As Long) As PI.Entity.LookUpValues
            ' Looks a value up by LookupValuesId, as the entity type.
            Return DataHelper.QueryFirst(Of PI.Entity.LookUpValues)("SELECT * FROM LookupValues WHERE LookupValuesId = ?", ID)
        End Function

        ''' 0 where the master has another value of that description.
        Function SaveLookUpValues(pLookUpValues As PI.Entity.LookUpValues) As Long
            ' Returns 0 without saving when the count is above 0, so callers read 0 as a taken
            ' description.
            Return If(CountOthers(pLookUpValues.LookupValuesId, "LookupMasterId = ? AND Description = ?", pLookUpValues.LookupMasterId, pLookUpValues.Description) > 0, 0, DataHelper.Save("LookupValues", pLookUpValues))
        End Function
    End Class
End Namespace
