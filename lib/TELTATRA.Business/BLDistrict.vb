Namespace TELTATRA.Business
    Public Class BLDistrict
        Inherits ConfigRecord(Of BLDistrict)
        Property DistrictId As Long
        Property CountryId As Integer
        Property Description As String

        Function GetDistrict(id As Long) As BLDistrict
            Return ById(id).FirstOrDefault()
        End Function

        Function GetAllDistricts() As List(Of BLDistrict)
            Return Rows("1 ORDER BY Description")
        End Function

        Function SaveDistrict(x As BLDistrict, ByRef m As String) As String
            Return SaveRecord(x, CheckDuplicationForDistrict(x.Description, x.DistrictId, x.CountryId), m)
        End Function

        Function CheckDuplicationForDistrict(d As String, id As Long, c As Integer) As Integer
            Return CountOthers(id, "Description = ? AND CountryId = ?", d, c)
        End Function

        Function GetPagingDistrict(i As Integer, n As Integer, ByRef c As Integer, f As String, s As String) As List(Of BLDistrict)
            Return PageOf(i, n, c, s, f)
        End Function

        Function DeleteDistrict(id As Long) As Long
            Return DataHelper.Execute("DELETE FROM District WHERE DistrictId = ? AND NOT EXISTS (SELECT 1 FROM County WHERE DistrictId = ?)", id, id)
        End Function
    End Class
End Namespace
