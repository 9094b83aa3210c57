Namespace PI.Business
    ''' The filters a list screen sends: text (commonFilter), a date range, and task status and type codes ("" for all).
    Public Class BaseFilters
        Property commonFilter As String
        Property StartDate As String
        Property EndDate As String
        Property taskStatus As String
        Property taskType As String
    End Class
End Namespace
