Namespace TELTATRA.Business
    Public Class SPFTReportGeneration
        Property ExecutionId As Long
        Property ReportPath As String

        ''' Writes the execution's report and stamps its ReportGenerationDate; ReportPath stays Nothing where there is no such execution.
        Function GenerateSPFTReprot(pExecutionId As Long, reportTemplateId As Integer) As SPFTReportGeneration
            ExecutionId = pExecutionId
            ReportPath = PI.Business.BLReport.ExecutionReport(pExecutionId, "SPFTReport" & pExecutionId, "DOCX", Nothing)
            If ReportPath IsNot Nothing Then DataHelper.Execute("UPDATE ChecklistExecution SET ReportGenerationDate = ? WHERE ID = ?", BaseBusiness.GetCurrentDateTime(), pExecutionId)
            Return Me
        End Function
    End Class
End Namespace
