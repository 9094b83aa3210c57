Namespace PI.Entity
    Public Class OrgHierarchy
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property BusinessVerticalId As Long
        ''' <summary>
        ''' ParentId is a Long, the type of ID, so rows can nest; it reads 0 on a new instance.
        ''' </summary>
        Property ParentId As Long
        Property OrgCode As String
        Property OrgName As String
    End Class
End Namespace
