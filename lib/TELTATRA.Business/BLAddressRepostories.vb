Namespace TELTATRA.Business
    Public Class BLAddressRepostories
        Property AddressRepostoriesId As Long
        Property PostalCodeId As Long
        Property Address As String
        ''' <summary>
        ''' Limits addresses to one country through their postal code. The LIKE pattern comes from
        ''' DataHelper.Contains, and the country is the second parameter.
        ''' </summary>
        Const Search = "SELECT a.* FROM AddressRepostories a JOIN PostalCode USING (PostalCodeId) WHERE Address LIKE ? AND CountryId = ? ORDER BY Address"

        Function GetAllDDAddressRepository(filter As String, skip As Integer, size As Integer, ByRef count As Integer, countryId As Integer) As List(Of BLAddressRepostories)
            ' Pages by a count of rows to skip, while GetAllAddressRepository pages by page
            ' number. Both pass count by reference to the DataHelper paging call.
            Return DataHelper.PageFrom(Of BLAddressRepostories)(Search, skip, size, count, Nothing, DataHelper.Contains(filter), countryId)
        End Function

        Function GetAllAddressRepository(filter As String, page As Integer, size As Integer, ByRef count As Integer, countryId As Integer) As List(Of BLAddressRepostories)
            Return DataHelper.Page(Of BLAddressRepostories)(Search, page, size, count, Nothing, DataHelper.Contains(filter), countryId)
        End Function
    End Class
End Namespace
