Namespace ACTReport
    Public Class ReportGeneration
        ''' The report of the inspection's checklist execution; Nothing (errorCode ObjectNotExists) where there is no such execution.
        Function GenerateReport(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, scheduleId As Integer, checklistExecutionId As Long, reportTemplateId As Integer, ByRef errorCode As String) As String
            Return PI.Business.BLReport.ExecutionReport(checklistExecutionId, "ACTReport" & checklistExecutionId, "DOCX", errorCode)
        End Function
    End Class
End Namespace
