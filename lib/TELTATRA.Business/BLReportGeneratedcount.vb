Namespace TELTATRA.Business
    ''' Reports generated (executions with a ReportGenerationDate) per client, in the months from fromYear/fromMonth to toYear/toMonth.
    Public Class BLReportGeneratedcount
        ''' <summary>
        ''' Filled from the clientId column through the query's alias.
        ''' </summary>
        Property ClientId As Long
        Property ClientName As String
        ''' <summary>
        ''' The number of matching ChecklistExecution rows in the client's group.
        ''' </summary>
        Property ReportCount As Integer

        ''' <summary>
        ''' Months are compared as zero-padded YYYY-MM text, so text order equals time order; month
        ''' 3 becomes 03. A NULL ReportGenerationDate gives NULL, and those rows are never counted.
        ''' </summary>
        Private Const Generated = "SELECT clientId AS ClientId, clientName AS ClientName, count(*) AS ReportCount FROM ChecklistExecution JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor JOIN Client USING (clientId) " &
            "WHERE strftime('%Y-%m', ReportGenerationDate) BETWEEN printf('%04d-%02d', ?, ?) AND printf('%04d-%02d', ?, ?) AND clientName LIKE ? GROUP BY clientId"

        Shared Function GetUsageStatistics(fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
            ' An empty filter text fills the clientName LIKE placeholder, so the shared query
            ' needs no second form.
            Return DataHelper.Query(Of BLReportGeneratedcount)(Generated & " ORDER BY clientName", fromYear, fromMonth, toYear, toMonth, DataHelper.Contains(""))
        End Function

        Function GetPagingUsageStatistics(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
            ' The parameters bind in order: the four period values, then the client-name pattern.
            Return DataHelper.Page(Of BLReportGeneratedcount)(Generated, pageIndex, pageSize, recordCount, "ClientName", fromYear, fromMonth, toYear, toMonth, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
