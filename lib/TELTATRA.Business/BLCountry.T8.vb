Namespace TELTATRA.Business
    Partial Public Class BLCountry
        Function GetAllCountriesPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Country)
            Dim count As Integer
            GetAllCountriesPaging = DataHelper.PageFrom(Of PI.Entity.Country)("SELECT * FROM Country WHERE ClientId = ? AND CountryName LIKE ?", jtStartIndex, jtPageSize, count, If(jtSorting, "CountryName"), clientId, DataHelper.Contains(search))
            recordCount = count
        End Function

        Function GetCountrybyID(pCountryId As Integer) As PI.Entity.Country
            Return DataHelper.QueryFirst(Of PI.Entity.Country)("SELECT * FROM Country WHERE CountryId = ?", pCountryId)
        End Function

        ''' Returns the country's id; 0 where the client already has a country of that name.
        Function SaveCountry(country As PI.Entity.Country) As Integer
            If CountOthers(country.CountryId, "CountryName = ? AND ClientId = ?", country.CountryName, country.ClientId) > 0 Then Return 0
            Return CInt(DataHelper.Save("Country", country))
        End Function

        Function DeleteCountry(pCountryId As Integer) As Boolean
            Return DeleteRows(pCountryId) > 0
        End Function
    End Class
End Namespace
