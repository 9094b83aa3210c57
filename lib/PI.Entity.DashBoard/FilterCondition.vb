Namespace PI.Entity.DashBoard
    ''' A column condition of a saved (favourite) list filter.
    Public Class FilterCondition
        Property ListsFilterDetailsId As Long
        Property ListsFilterId As Long
        Property ColumnName As String
        Property Value As String
    End Class
End Namespace
