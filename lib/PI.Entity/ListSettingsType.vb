Namespace PI.Entity
    ''' <summary>
    ''' Holds the ListCode, ColumnName, Description and SortOrder of ListSettings, without its ID,
    ''' ClientID or IsVisible.
    ''' </summary>
    Public Class ListSettingsType
        Property ListCode As String
        Property ColumnName As String
        Property Description As String
        Property SortOrder As Integer
    End Class
End Namespace
