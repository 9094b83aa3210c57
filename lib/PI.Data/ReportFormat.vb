Namespace PI.Data
    ''' <summary>
    ''' Read through DataHelper.Query, each property takes its like-named column, ignoring case.
    ''' </summary>
    Public Class ReportFormat
        Property ReportFormatId As Integer
        Property Description As String
        Property FileExtension As String
    End Class
End Namespace
