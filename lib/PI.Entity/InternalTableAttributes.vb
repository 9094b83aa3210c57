Namespace PI.Entity
    Public Class InternalTableAttributes
        Property DynamicAttributesId As Long
        Property ObjectId As Long
        Property AttributeName As String
        ''' <summary>
        ''' AttributeValue is a String whatever the attribute holds, keyed by AttributeName and
        ''' ObjectId.
        ''' </summary>
        Property AttributeValue As String
    End Class
End Namespace
