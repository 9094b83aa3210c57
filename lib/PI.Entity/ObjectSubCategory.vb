Namespace PI.Entity
    Public Class ObjectSubCategory
        Property ID As Long
        ''' <summary>
        ''' ID_ObjectCategory is a Long, the type of ObjectCategory.ID.
        ''' </summary>
        Property ID_ObjectCategory As Long
        Property Description As String
    End Class
End Namespace
