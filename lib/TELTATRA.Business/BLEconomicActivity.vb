Namespace TELTATRA.Business
    Public Class BLEconomicActivity
        Inherits ConfigRecord(Of BLEconomicActivity)
        Property EconomicActivityId As Long
        Property Description As String

        Function GetAllEconomicActivity() As List(Of BLEconomicActivity)
            ' The condition 1 is true for every row, so only the ORDER BY has any effect.
            Return Rows("1 ORDER BY Description")
        End Function

        Function GetEconomicActivity(pId As Integer) As List(Of BLEconomicActivity)
            Return ById(pId)
        End Function

        Function InsertEconomicActivity(item As BLEconomicActivity) As Long
            ' SaveRecord gets the Description clash count and an empty message key, so the caller
            ' learns the outcome only from the returned Long.
            Return SaveRecord(item, CheckDuplicationEconomic(item.EconomicActivityId, item.Description), "")
        End Function

        Function UpdateEconomicActivity(item As BLEconomicActivity) As Long
            ' Updates go through the same duplicate check as inserts.
            Return InsertEconomicActivity(item)
        End Function

        Function DeleteEconomicActivity(pId As Integer) As Long
            Return DeleteRows(pId)
        End Function

        Function FilterEconomicActivity(pDescription As String) As List(Of BLEconomicActivity)
            Return Rows("Description LIKE ?", DataHelper.Contains(pDescription))
        End Function

        ''' <summary>
        ''' The parameter order is id first, then description, the reverse of
        ''' CheckDuplicationForEcnomicActivities in the other activity class.
        ''' </summary>
        Function CheckDuplicationEconomic(pID As Integer, pDescription As String) As Long
            Return CountOthers(pID, "Description = ?", pDescription)
        End Function
    End Class
End Namespace
