Namespace PI.Business
    Partial Public Class BLReportGenerationV3
        ''' The project's inspections; Nothing where there is no such project.
        Function V3GenerateProjectReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, reportTemplateId As Integer, reportOutputFormat As String, domain As String) As String
            ' The project must be the client's, so another client's id returns Nothing before any
            ' file is written.
            Dim title = DataHelper.Scalar("SELECT 'Project ' || ifnull(entityCode, '') || ' ' || ifnull(entityName, '') FROM Entity WHERE entityId = ? AND clientId = ?", projectId, clientId)
            If title Is Nothing Then Return Nothing
            ' The file is named Project plus the id, and rows come in inspection date order. The
            ' format goes straight to WriteReport, where only "PDF" gives a PDF.
            Return BLReport.WriteReport("Project" & projectId, title, DataHelper.Table(BLReport.ProjectInspections & " ORDER BY s.scheduleDate", projectId), reportOutputFormat)
        End Function
    End Class
End Namespace
