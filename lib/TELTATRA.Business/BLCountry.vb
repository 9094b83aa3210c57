Namespace TELTATRA.Business
    Public Class BLCountry
        Property CountryId As Integer
        Property CountryName As String

        Function GetAllCountrys() As List(Of BLCountry)
            Return DataHelper.Query(Of BLCountry)("SELECT * FROM Country ORDER BY CountryName")
        End Function
    End Class
End Namespace
