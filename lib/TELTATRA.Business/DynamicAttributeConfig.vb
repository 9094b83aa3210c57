Namespace TELTATRA.Business
    ''' An attribute the client's objects of a type carry (LanguageId 0: every language).
    Public Class DynamicAttributeConfig
        Property DynamicAttributeConfigId As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property LanguageId As Integer
        Property ObjectTypeId As Integer
        Property AttributeName As String
        Property Label As String
        Property DataType As String
        ''' <summary>
        ''' GetAllAttributeConfiguration returns the configs ordered by SortOrder.
        ''' </summary>
        Property SortOrder As Integer
    End Class

    Public Class BLDynamicAttributeConfig
        Function GetAllAttributeConfiguration(clientId As Integer, verticalId As Long, languageId As Integer, objectTypeId As Integer) As List(Of DynamicAttributeConfig)
            ' LanguageId IN (0, ?) returns the shared configs together with those of the requested
            ' language. For example, languageId 2 returns rows with LanguageId 0 and 2, so an
            ' attribute configured for both comes back twice.
            Return DataHelper.Query(Of DynamicAttributeConfig)("SELECT * FROM DynamicAttributeConfig WHERE ClientId = ? AND VerticalId = ? AND LanguageId IN (0, ?) AND ObjectTypeId = ? ORDER BY SortOrder", clientId, verticalId, languageId, objectTypeId)
        End Function
    End Class

    Public Class BLDynamicAttributes
        ''' Saves the values of the attributes configured for the object type; returns how many.
        Function SaveDynamicAttributes(clientId As Integer, languageId As Integer, verticalId As Integer, objectId As Long, objectTypeId As Integer, loginId As Integer, attributeValues As List(Of PI.Entity.CustomDictionary)) As Long
            ' Each pair writes a row only when a config with that AttributeName exists for the
            ' client, vertical and object type, so unconfigured keys add 0 to the sum. DISTINCT
            ' collapses configs repeated across languages into one row. OR REPLACE overwrites a
            ' row that clashes on a unique key.
            Return attributeValues.Sum(Function(pair) DataHelper.Execute("INSERT OR REPLACE INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) " &
                "SELECT DISTINCT ClientId, VerticalId, ?, AttributeName, ?, ? FROM DynamicAttributeConfig WHERE ClientId = ? AND VerticalId = ? AND ObjectTypeId = ? AND AttributeName = ?", objectId, pair.Value, loginId, clientId, verticalId, objectTypeId, pair.Key))
        End Function

        Function GetDynamicAttributes(clientId As Integer, verticalId As Long, languageId As Integer, objectId As Long) As Dictionary(Of String, Object)
            ' The Key and Value aliases fill CustomDictionary. The object type is not filtered,
            ' and ToDictionary throws if two rows share an AttributeName.
            Return DataHelper.Query(Of PI.Entity.CustomDictionary)("SELECT AttributeName AS ""Key"", AttributeValue AS ""Value"" FROM DynamicAttributes WHERE ClientId = ? AND VerticalId = ? AND ObjectId = ?", clientId, verticalId, objectId).
                ToDictionary(Function(pair) pair.Key, Function(pair) CObj(pair.Value))
        End Function

        Function DeleteDynamicAttributes(clientId As Integer, verticalId As Long, languageId As Integer, objectId As Long) As Boolean
            ' Removes every attribute value of the object for that client and vertical; the result
            ' is True when at least one row went.
            Return DataHelper.Execute("DELETE FROM DynamicAttributes WHERE ClientId = ? AND VerticalId = ? AND ObjectId = ?", clientId, verticalId, objectId) > 0
        End Function
    End Class
End Namespace
