Namespace TELTATRA.Business
    ''' <summary>
    ''' A postal code of a country with its locality; the duplicate rule lets one code appear under
    ''' several localities.
    ''' </summary>
    Public Class BLPostalCode
        Inherits ConfigRecord(Of BLPostalCode)
        Property PostalCodeId As Long
        Property CountryId As Integer
        Property Code As String
        Property Locality As String

        Shared Function GetPagingPostalCode(page As Integer, size As Integer, ByRef count As Integer, filter As String, Optional sorting As String = "Code") As List(Of BLPostalCode)
            ' The filter matches anywhere in Code only, not in Locality; results sort by Code
            ' unless the caller passes another column.
            Return DataHelper.Page(Of BLPostalCode)("SELECT * FROM PostalCode WHERE Code LIKE ?", page, size, count, sorting, DataHelper.Contains(filter))
        End Function

        Shared Function GetPagingPostalCodePopup(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLPostalCode)
            Return GetPagingPostalCode(page, size, count, filter)
        End Function

        Shared Function DeletesPostalCode(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPostalCodeById(id As Long) As BLPostalCode
            Return ById(id).FirstOrDefault()
        End Function

        Shared Function CheckDuplicationForPostalCodeCode(code As String, locality As String, id As Integer) As Integer
            ' A clash needs both Code and Locality to match another row.
            Return CountOthers(id, "Code = ? AND Locality = ?", code, locality)
        End Function

        Function InsertPostalCode(postalCode As BLPostalCode) As Long
            ' Clearing the id changes the caller's object, so even a record loaded from an
            ' existing row is saved with id 0 through the update path.
            postalCode.PostalCodeId = 0
            Return UpdatePostalCode(postalCode)
        End Function

        ''' 0 for a duplicate or an unknown id.
        Function UpdatePostalCode(postalCode As BLPostalCode) As Long
            ' The message key is passed as Nothing, so any message from SaveRecord is dropped and
            ' callers see only the Long.
            Return SaveRecord(postalCode, CheckDuplicationForPostalCodeCode(postalCode.Code, postalCode.Locality, postalCode.PostalCodeId), Nothing)
        End Function

        Function GetAllPostalCodeByCountryId(countryId As Integer?) As List(Of BLPostalCode)
            ' A null countryId makes ifnull yield the row's own CountryId, so every row matches; a
            ' value keeps only that country.
            Return Rows("ifnull(?, CountryId) = CountryId", countryId)
        End Function

        Function GetAllDDPostalCode(filter As String, skip As Integer, size As Integer, ByRef count As Integer) As List(Of PostalcodeIpad)
            Return DataHelper.PageFrom(Of PostalcodeIpad)("SELECT * FROM PostalCode WHERE Code LIKE ? ORDER BY Code", skip, size, count, Nothing, DataHelper.Contains(filter))
        End Function

        Function GetLocalidebyPostalCode(id As Long) As String
            ' ?. gives Nothing when no row has the id.
            Return GetPostalCodeById(id)?.Locality
        End Function

        Function GetPostalCodeForResources(id As Long) As BLPostalCode
            Return GetPostalCodeById(id)
        End Function

        Function GetPostalCodeIDbyPostalCode(code As String) As BLPostalCode
            ' When several localities share the code, only the first row returned is kept.
            Return Rows("Code = ?", code).FirstOrDefault()
        End Function

        ''' The postal codes that begin with the code typed.
        Function GetAllPostalCode(pCode As String) As List(Of BLPostalCode)
            ' VB treats a Nothing pCode as empty, so Nothing or '' gives the pattern % and matches
            ' every code. Example: '12' matches '1200-001'.
            Return DataHelper.Query(Of BLPostalCode)("SELECT * FROM PostalCode WHERE Code LIKE ? ORDER BY Code", pCode & "%")
        End Function
    End Class
End Namespace
