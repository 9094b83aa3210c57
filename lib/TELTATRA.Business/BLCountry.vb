Namespace TELTATRA.Business
    ''' <summary>
    ''' Countries, handled in two ways: the older methods treat names as unique overall, while
    ''' GetAllCountriesPaging and SaveCountry scope lists and names to a client.
    ''' </summary>
    Public Class BLCountry
        Inherits ConfigRecord(Of BLCountry)
        Property CountryId As Integer
        Property CountryName As String

        Function GetAllCountrys() As List(Of BLCountry)
            ' Every country of every client, ordered by name.
            Return DataHelper.Query(Of BLCountry)("SELECT * FROM Country ORDER BY CountryName")
        End Function

        ''' Returns the id (0 when refused); message gets the message key.
        Function InsertCountry(clientEntity As BLCountry, ByRef message As String) As String
            ' Here the name must be unique across all countries, not per client. The country's own
            ' id goes into the check.
            Return SaveRecord(clientEntity, CountOthers(clientEntity.CountryId, "CountryName = ?", clientEntity.CountryName), message)
        End Function

        Function UpdateCountry(clientEntity As BLCountry, ByRef message As String) As String
            ' Same path as insert, so the same global name rule and message key apply.
            Return InsertCountry(clientEntity, message)
        End Function

        Function GetCountry(CountryId As Long) As List(Of BLCountry)
            ' Returns ById's list rather than one country.
            Return ById(CountryId)
        End Function

        Function DeleteCountry(CountryId As Long) As String
            Return DeleteRecord(CountryId)
        End Function

        Function FilterCountry(description As String) As List(Of BLCountry)
            ' Matches on CountryName only, across all clients.
            Return Rows("CountryName LIKE ?", DataHelper.Contains(description))
        End Function

        Function GetPagingCountry(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCountry)
            ' A Nothing Sorting falls back to CountryName. An empty string is not Nothing and is
            ' passed on as it is.
            Return DataHelper.Page(Of BLCountry)("SELECT * FROM Country WHERE CountryName LIKE ?", pageIndex, pageSize, recordCount, If(Sorting, "CountryName"), DataHelper.Contains(filterCondition))
        End Function

        Function GetAllCountriesPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Country)
            ' The total is read into this Integer local and widened into the Long recordCount
            ' after the query.
            Dim count As Integer
            ' Only the client's countries are listed. A Nothing jtSorting sorts by CountryName.
            GetAllCountriesPaging = DataHelper.PageFrom(Of PI.Entity.Country)("SELECT * FROM Country WHERE ClientId = ? AND CountryName LIKE ?", jtStartIndex, jtPageSize, count, If(jtSorting, "CountryName"), clientId, DataHelper.Contains(search))
            recordCount = count
        End Function

        Function GetCountrybyID(pCountryId As Integer) As PI.Entity.Country
            Return DataHelper.QueryFirst(Of PI.Entity.Country)("SELECT * FROM Country WHERE CountryId = ?", pCountryId)
        End Function

        ''' Returns the country's id; 0 where the client already has a country of that name.
        Function SaveCountry(country As PI.Entity.Country) As Integer
            ' The check runs before any write, so a refused country is never saved. Its own id is
            ' left out so it can be saved again under the same name.
            If CountOthers(country.CountryId, "CountryName = ? AND ClientId = ?", country.CountryName, country.ClientId) > 0 Then Return 0
            ' CInt narrows the saved id, and a value beyond Integer range throws
            ' OverflowException.
            Return CInt(DataHelper.Save("Country", country))
        End Function

        Function DeleteCountry(pCountryId As Integer) As Boolean
            Return DeleteRows(pCountryId) > 0
        End Function
    End Class
End Namespace
