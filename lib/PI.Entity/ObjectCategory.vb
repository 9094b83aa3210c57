Namespace PI.Entity
    Public Class ObjectCategory
        ''' <summary>
        ''' ID is a Long, matching ObjectSubCategory.ID_ObjectCategory.
        ''' </summary>
        Property ID As Long
        Property Description As String
    End Class
End Namespace
