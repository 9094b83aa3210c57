Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLAttributes
        ''' The attributes of the client's family (ObjectTypeId) in the language (LanguageId 0: every one), of the column type (0: any).
        Friend Const Attributes = "SELECT * FROM DynamicAttributeConfig WHERE ClientId = ? AND VerticalId = ? AND LanguageId IN (0, ?) AND ObjectTypeId = ? AND ? IN (0, ColumnType) AND "

        ''' Those of the attributes family and object group (0: any); includeCommon adds the family's attributes of no attributes family (0).
        Function GetAttributeList(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, attColumnType As Integer, attributesFamilyId As Long, objectGroupId As Long, includeCommon As Boolean) As AttributeList
            Return New AttributeList With {.lstAttribute = DataHelper.Query(Of Attribute)(Attributes & "(? IN (0, AttributesFamilyId) OR ? AND AttributesFamilyId = 0) AND ? IN (0, ObjectGroupId) ORDER BY SortOrder, DynamicAttributeConfigId",
                clientId, verticalId, languageId, attFamily, attColumnType, attributesFamilyId, includeCommon, objectGroupId)}
        End Function

        Function GetAttributeDetails(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, attColumnType As Integer, attributesFamilyId As Long) As List(Of Attribute)
            Return GetAttributeList(clientId, languageId, verticalId, attFamily, attColumnType, attributesFamilyId, 0, True).lstAttribute
        End Function

        Function GetMassUpdateAttributeList(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, attColumnType As Integer) As AttributeList
            Return New AttributeList With {.lstAttribute = GetAttributeDetails(clientId, languageId, verticalId, attFamily, attColumnType, 0).Where(Function(attribute) attribute.IsMassUpdate).ToList()}
        End Function

        ''' The family's code: its name (AttributeFamily), else its number.
        Function AttributeCode(attFamily As Integer) As String
            Return CType(attFamily, AttributeFamily).ToString()
        End Function
    End Class
End Namespace
