Namespace PI.Entity
    Public Class ObjectGroup
        ''' <summary>
        ''' ID is an Integer, the type that ObjectGroupAttributes.ObjectGroupId uses.
        ''' </summary>
        Property ID As Integer
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
