Namespace PI.Entity
    ''' An attribute configured for a family (table DynamicAttributeConfig, ObjectTypeId the family).
    Public Class Attribute
        Inherits TELTATRA.Business.DynamicAttributeConfig
        Property ATT_PRESENT_BO As Boolean
        Property ColumnType As Integer
        Property AttributesFamilyId As Long
        Property ObjectGroupId As Long
        Property IsMassUpdate As Boolean
        Property TaskTypeId As Integer
        Property ProductId As Integer
    End Class
End Namespace
