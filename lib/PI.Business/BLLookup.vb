Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' The items of the lookup type in the client's vertical and language (table Lookup: Description the text, SubDescription the code).
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? ORDER BY Id", CInt(lookUpType), clientId, verticalId, languageId)
        End Function
    End Class
End Namespace
