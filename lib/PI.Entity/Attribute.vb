Namespace PI.Entity
    ''' An attribute configured for a family (table DynamicAttributeConfig, ObjectTypeId the family).
    Public Class Attribute
        Property DynamicAttributeConfigId As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property LanguageId As Integer
        Property ObjectTypeId As Integer
        Property AttributeName As String
        Property Label As String
        Property DataType As String
        Property SortOrder As Integer
        Property ATT_PRESENT_BO As Boolean
        Property ColumnType As Integer
        Property AttributesFamilyId As Long
        Property ObjectGroupId As Long
        Property IsMassUpdate As Boolean
        Property TaskTypeId As Integer
        Property ProductId As Integer
    End Class
End Namespace
