Namespace PI.Entity
    ''' A column a client shows in a list (the lists of BLDynamicList, ListCode).
    Public Class ListSettings
        Public Enum ListType
            Inspections = 1
            Projects = 2
            Objects = 3
        End Enum

        Property ID As Long
        Property ClientID As Integer
        Property ListCode As String
        Property ColumnName As String
        Property Description As String
        Property SortOrder As Integer
        Property IsVisible As Boolean = True
    End Class
End Namespace
