Namespace TELTATRA.Business
    ''' <summary>
    ''' A reference value for an economic activity, stored through ConfigRecord; EcnomicActivitiesId
    ''' ties each value to its activity.
    ''' </summary>
    Public Class BLEACReferenceValue
        Inherits ConfigRecord(Of BLEACReferenceValue)
        Property EACReferenceValueId As Long
        Property EcnomicActivitiesId As Long
        Property Description As String
        Property ReferenceValue As Decimal

        Function GetEACReferenceValue(pId As Long) As List(Of BLEACReferenceValue)
            Return ById(pId)
        End Function

        ''' One value per economic activity.
        Function InsertEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
            ' CountOthers gets this row's own EACReferenceValueId and the EcnomicActivitiesId
            ' condition, and its count goes to SaveRecord as the clash count; messageKey is passed
            ' by reference, so the key SaveRecord sets reaches the caller.
            Return SaveRecord(pEntity, CountOthers(pEntity.EACReferenceValueId, "EcnomicActivitiesId = ?", pEntity.EcnomicActivitiesId), messageKey)
        End Function

        Function UpdateEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
            ' Updates take the same path as inserts, duplicate check included.
            Return InsertEACReferenceValue(pEntity, messageKey)
        End Function

        Function DeleteEACReferenceValue(pId As Long, pEconomicActivityId As Long) As Long
            ' Both ids must match, so a reference value id paired with another activity deletes
            ' nothing and Execute reports 0 rows.
            Return DataHelper.Execute("DELETE FROM EACReferenceValue WHERE EACReferenceValueId = ? AND EcnomicActivitiesId = ?", pId, pEconomicActivityId)
        End Function

        Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue)
            ' PageOf gets no sort column here, unlike GetPagingEconomicActivities, which passes
            ' its Sorting.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function

        Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue)
            ' The condition 1 is true for every row, so the whole table comes back ordered by
            ' Description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function GetFilterData(searchText As String) As List(Of BLEACReferenceValue)
            Return Rows("Description LIKE ?", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
