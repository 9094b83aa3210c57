Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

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
            Dim cells = {answers.Columns.Cast(Of DataColumn).Select(Function(column) column.ColumnName).ToArray()}.Concat(answers.Rows.Cast(Of DataRow).Select(Function(row) row.ItemArray.Select(Function(value) Convert.ToString(value)).ToArray())).ToList()
            Dim filePath = BLFile.GetFilePath("Report" & scheduleId & If(format = "PDF", ".pdf", ".docx"), BLFile.FileType.None)
            If format = "PDF" Then
                Using stream = File.Create(filePath), pdf As New iTextSharp.text.Document()
                    iTextSharp.text.pdf.PdfWriter.GetInstance(pdf, stream)
                    pdf.Open()
                    pdf.Add(New iTextSharp.text.Paragraph(title))
                    Dim grid As New iTextSharp.text.pdf.PdfPTable(cells(0).Length)
                    cells.SelectMany(Function(line) line).ToList().ForEach(Sub(value) grid.AddCell(value))
                    pdf.Add(grid)
                End Using
            Else
                Using document = WordprocessingDocument.Create(filePath, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                    document.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text(title))),
                        New Table(cells.Select(Function(line) New TableRow(line.Select(Function(value) New TableCell(New Paragraph(New Run(New Text(value))))))))))
                End Using
            End If
            Return filePath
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
