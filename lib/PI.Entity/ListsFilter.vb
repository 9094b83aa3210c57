Namespace PI.Entity
    Public Class ListsFilter
        Property ListsFilterId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property UserId As Integer
        ''' <summary>
        ''' ListCode is a String, like the ListCode of ListSettings.
        ''' </summary>
        Property ListCode As String
    End Class
End Namespace
