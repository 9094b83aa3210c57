Namespace TELTATRA.Business
    ''' <summary>
    ''' Counties belong to a district; a name may repeat across districts but not within one.
    ''' </summary>
    Public Class BLCounty
        Inherits ConfigRecord(Of BLCounty)
        Property CountyId As Long
        Property DistrictId As Long
        Property Name As String

        Function GetCounty(id As Long) As BLCounty
            Return ById(id).FirstOrDefault()
        End Function

        Function SaveCounty(county As BLCounty, ByRef messageKey As String) As String
            ' The county's own id goes into the check, so saving it unchanged does not count as a
            ' clash with itself.
            Return SaveRecord(county, CheckDuplicationForCounty(county.Name, county.DistrictId, county.CountyId), messageKey)
        End Function

        Function CheckDuplicationForCounty(name As String, pDistrictId As Long, Optional id As Long = 0) As Integer
            ' id defaults to 0 for a county that has not been saved yet.
            Return CountOthers(id, "Name = ? AND DistrictId = ?", name, pDistrictId)
        End Function

        Function GetPagingCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, sorting As String) As List(Of BLCounty)
            ' Only Name is filtered, so pages span all districts.
            Return DataHelper.Page(Of BLCounty)("SELECT * FROM County WHERE Name LIKE ?", pageIndex, pageSize, recordCount, sorting, DataHelper.Contains(filter))
        End Function

        Function DeleteCounty(id As Long) As Long
            ' Returns DeleteRows' count, which is 0 when nothing was deleted.
            Return DeleteRows(id)
        End Function
    End Class
End Namespace
