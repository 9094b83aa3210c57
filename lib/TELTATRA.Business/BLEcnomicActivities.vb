Namespace TELTATRA.Business
    Public Class BLEcnomicActivities
        Inherits ConfigRecord(Of BLEcnomicActivities)
        Property EcnomicActivitiesId As Long
        Property Code As String
        Property Description As String

        Function GetAllEcnomicActivities(searchText As String, startIndex As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities)
            ' dataCount is the number of all matches, not just the page; both queries use the same
            ' Contains pattern, so the count and the page agree.
            dataCount = CountOthers(0, "Description LIKE ?", DataHelper.Contains(searchText))
            ' startIndex is a row offset, not a page number: startIndex 20 with pageSize 10
            ' returns the 21st to 30th matches in Code order.
            Return Rows("Description LIKE ? ORDER BY Code LIMIT ? OFFSET ?", DataHelper.Contains(searchText), pageSize, startIndex)
        End Function

        Function InsertEcnomicActivities(item As BLEcnomicActivities) As String
            Dim key = ""
            ' The Code clash count and the Description clash count are added, so a clash on either
            ' one (say 1 + 0) gives SaveRecord a count above 0; the method returns key as
            ' SaveRecord leaves it, not SaveRecord's own result.
            SaveRecord(item, CheckDuplicationForEcnomicActivitiesCode(item.Code, item.EcnomicActivitiesId) + CheckDuplicationForEcnomicActivities(item.Description, item.EcnomicActivitiesId), key)
            Return key
        End Function

        Function UpdateEcnomicActivities(item As BLEcnomicActivities) As String
            ' Updates run the same two duplicate checks as inserts.
            Return InsertEcnomicActivities(item)
        End Function

        Function GetEcnomicActivities(EcnomicActivitiesID As Long) As List(Of BLEcnomicActivities)
            Return ById(EcnomicActivitiesID)
        End Function

        Function DeleteEconomicActivities(economicActivitiesID As Long) As String
            Return DeleteRecord(economicActivitiesID)
        End Function

        Function CheckDuplicationForEcnomicActivitiesCode(code As String, ecnomicActivitiesId As Long) As Integer
            ' The record's own id goes in as the id to leave out, so an update does not clash with
            ' its own stored Code.
            Return CountOthers(ecnomicActivitiesId, "Code = ?", code)
        End Function

        Function CheckDuplicationForEcnomicActivities(Description As String, ecnomicActivitiesId As Long) As Integer
            Return CountOthers(ecnomicActivitiesId, "Description = ?", Description)
        End Function

        Function GetPagingEconomicActivities(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEcnomicActivities)
            ' PageOf takes Sorting before filterCondition, the reverse of this method's parameter
            ' order.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function
    End Class
End Namespace
