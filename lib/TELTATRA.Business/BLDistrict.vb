Namespace TELTATRA.Business
    Public Class BLDistrict
        Inherits ConfigRecord(Of BLDistrict)
        Property DistrictId As Long
        Property CountryId As Integer
        Property Description As String

        Function GetDistrict(id As Long) As BLDistrict
            ' FirstOrDefault gives Nothing for an unknown id.
            Return ById(id).FirstOrDefault()
        End Function

        Function GetAllDistricts() As List(Of BLDistrict)
            Return Rows("1 ORDER BY Description")
        End Function

        Function SaveDistrict(district As BLDistrict, ByRef messageKey As String) As String
            ' The duplicate count for the description within the country goes to SaveRecord;
            ' messageKey is ByRef, so the caller sees what SaveRecord leaves in it.
            Return SaveRecord(district, CheckDuplicationForDistrict(district.Description, district.DistrictId, district.CountryId), messageKey)
        End Function

        Function CheckDuplicationForDistrict(pDescription As String, id As Long, pCountryId As Integer) As Integer
            ' The same description in another country is not a duplicate.
            Return CountOthers(id, "Description = ? AND CountryId = ?", pDescription, pCountryId)
        End Function

        Function GetPagingDistrict(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, sorting As String) As List(Of BLDistrict)
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filter)
        End Function

        Function DeleteDistrict(id As Long) As Long
            ' A district that any county still refers to is kept; the result is the rows deleted,
            ' 0 when the district is in use or missing.
            Return DataHelper.Execute("DELETE FROM District WHERE DistrictId = ? AND NOT EXISTS (SELECT 1 FROM County WHERE DistrictId = ?)", id, id)
        End Function
    End Class
End Namespace
