Namespace TELTATRA.Business
    Public Class BLCounty
        Inherits ConfigRecord(Of BLCounty)
        Property CountyId As Long
        Property DistrictId As Long
        Property Name As String

        Function GetCounty(id As Long) As BLCounty
            Return ById(id).FirstOrDefault()
        End Function

        Function SaveCounty(x As BLCounty, ByRef m As String) As String
            Return SaveRecord(x, CheckDuplicationForCounty(x.Name, x.DistrictId, x.CountyId), m)
        End Function

        Function CheckDuplicationForCounty(name As String, d As Long, Optional id As Long = 0) As Integer
            Return CountOthers(id, "Name = ? AND DistrictId = ?", name, d)
        End Function

        Function GetPagingCounty(i As Integer, n As Integer, ByRef c As Integer, f As String, s As String) As List(Of BLCounty)
            Return DataHelper.Page(Of BLCounty)("SELECT * FROM County WHERE Name LIKE ?", i, n, c, s, DataHelper.Contains(f))
        End Function

        Function DeleteCounty(id As Long) As Long
            Return DeleteRows(id)
        End Function
    End Class
End Namespace
