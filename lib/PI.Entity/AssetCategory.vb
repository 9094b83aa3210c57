Namespace PI.Entity
    ''' <summary>
    ''' Has the TId key, ClientId and Description that ClientMaster's queries expect of a type named
    ''' like its table.
    ''' </summary>
    Public Class AssetCategory
        Property AssetCategoryId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property EntityId As Long
        Property Description As String
        Property UserId As Integer
    End Class
End Namespace
