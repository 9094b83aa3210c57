Namespace PI.Entity
    Public Class ListsFilterDetails
        Property ListsFilterDetailsId As Long
        ''' <summary>
        ''' ListsFilterId is a Long, the type of ListsFilter.ListsFilterId.
        ''' </summary>
        Property ListsFilterId As Long
        Property ColumnName As String
        Property Value As String
    End Class
End Namespace
