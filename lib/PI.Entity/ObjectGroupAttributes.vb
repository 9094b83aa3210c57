Namespace PI.Entity
    Public Class ObjectGroupAttributes
        Property ID As Integer
        Property ObjectGroupId As Integer
        ''' <summary>
        ''' ObjectAttributeId and ObjectTypeId are Integers; the class pairs them with an
        ''' ObjectGroupId.
        ''' </summary>
        Property ObjectAttributeId As Integer
        Property ObjectTypeId As Integer
        Property Description As String
    End Class
End Namespace
