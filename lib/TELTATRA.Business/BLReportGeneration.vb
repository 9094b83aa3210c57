Namespace TELTATRA.Business
    Public Class BLReportGeneration
        ''' The inspection's report under the FileFolder setting: a title (checklist, code, object, result), then a table of its answers; format "PDF" gives a PDF,
        ''' else a Word document. reportTemplateCode gets the report template given, else its checklist's. Returns the path; Nothing (errorCode 4) where there is no such inspection.
        Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String, Optional ByRef reportTemplateCode As Long = 0, Optional format As String = "DOCX") As String
            Dim title = Convert.ToString(DataHelper.Scalar("SELECT ifnull(checklistName, '') || ' ' || ifnull(scheduleCode, scheduleId) || ' - ' || ifnull(establishmentName, '') || ' ' || ifnull(InspectionResult, '') FROM Schedule LEFT JOIN Checklist USING (checklistId) LEFT JOIN Establishment USING (establishmentId) WHERE scheduleId = ?", scheduleId))
            errorCode = If(title = "", Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If title = "" Then Return Nothing
            reportTemplateCode = CLng(If(DataHelper.Scalar("SELECT RelatorioTemplateId FROM RelatorioTemplate WHERE RelatorioTemplateId = ? OR ? = 0 AND ChecklistId = (SELECT checklistId FROM Schedule WHERE scheduleId = ?)", reportTemplateId, reportTemplateId, scheduleId), 0))
            Dim answers = DataHelper.Table("SELECT c.Description AS Question, d.Scale, d.Observations, d.NonConfirmation" & InspectionStatistics.Answers & " AND c.ID NOT NULL ORDER BY c.SortOrder, d.ID", scheduleId)
            Return PI.Business.BLReport.WriteReport("Report" & scheduleId, title, answers, format)
        End Function

        ''' The default report formats of the clients' products and checklists.
        Function GetDataClientReports() As List(Of BLClientReportsConfiguration)
            Return DataHelper.Query(Of BLClientReportsConfiguration)("SELECT * FROM ClientReportsConfiguration WHERE IsDefault ORDER BY ClientId, ProductId, CheckListId")
        End Function

        ''' The URL of a file: its path, or its name under the FileFolder setting.
        Function GetFileURL(filePath As String) As String
            Return New Uri(Path.Combine(BaseBusiness.GetSetting("FileFolder"), filePath)).AbsoluteUri
        End Function

    End Class
End Namespace
