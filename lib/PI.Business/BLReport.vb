Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace PI.Business
    Partial Public Class BLReport
        ''' <summary>
        ''' Takes the projectId parameter; callers append their own ORDER BY, and the aliases become
        ''' the report's column headers.
        ''' </summary>
        Friend Const ProjectInspections As String = "SELECT s.scheduleCode AS Inspection, o.establishmentName AS Object, s.scheduleDate AS Date, s.status AS Status, s.InspectionResult AS Result FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE o.entityId = ?"

        ''' Under the FileFolder setting: the title, then the rows under their column names; a PDF or else a Word document. Returns its path.
        Friend Shared Function WriteReport(fileName As String, title As String, rows As DataTable, format As String) As String
            ' The first line holds the column names and each following line one data row as
            ' strings, with DBNull becoming "": 2 columns and 3 rows give 4 lines of 2 cells.
            Dim cells = {rows.Columns.Cast(Of DataColumn).Select(Function(column) column.ColumnName).ToArray()}.Concat(rows.Rows.Cast(Of DataRow).Select(Function(row) row.ItemArray.Select(Function(value) Convert.ToString(value)).ToArray())).ToList()
            ' Only the exact string "PDF" gives a .pdf; any other value, including "pdf", produces
            ' a Word .docx.
            Dim filePath = TELTATRA.Business.BLFile.GetFilePath(fileName & If(format = "PDF", ".pdf", ".docx"), TELTATRA.Business.BLFile.FileType.None)
            If format = "PDF" Then
                ' Resources of one Using are disposed in reverse order, so the document is closed
                ' before the file stream.
                Using stream = File.Create(filePath), pdf As New iTextSharp.text.Document()
                    ' The writer must be attached before Open so the document's content reaches
                    ' the stream.
                    iTextSharp.text.pdf.PdfWriter.GetInstance(pdf, stream)
                    pdf.Open()
                    pdf.Add(New iTextSharp.text.Paragraph(title))
                    ' The column count comes from the header line; cells are added row by row, and
                    ' the table wraps after that many cells.
                    Dim grid As New iTextSharp.text.pdf.PdfPTable(cells(0).Length)
                    cells.SelectMany(Function(line) line).ToList().ForEach(Sub(value) grid.AddCell(value))
                    pdf.Add(grid)
                End Using
            Else
                Using document = WordprocessingDocument.Create(filePath, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                    ' The Word body is the title paragraph followed by one table row per line,
                    ' each cell a single text run.
                    document.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text(title))),
                        New Table(cells.Select(Function(line) New TableRow(line.Select(Function(value) New TableCell(New Paragraph(New Run(New Text(value))))))))))
                End Using
            End If
            Return filePath
        End Function

        ''' The execution's answers; Nothing (errorCode ObjectNotExists) where there is no such execution.
        Friend Shared Function ExecutionReport(executionId As Long, fileName As String, format As String, ByRef errorCode As String) As String
            ' The LEFT JOINs keep an execution without schedule or object, giving "Inspection  -
            ' ". The code falls back to the schedule id, so code "S1" and object "Tank" give
            ' "Inspection S1 - Tank"; only a missing execution gives Nothing.
            Dim title = DataHelper.Scalar("SELECT 'Inspection ' || ifnull(s.scheduleCode, ifnull(s.scheduleId, '')) || ' - ' || ifnull(o.establishmentName, '') FROM ChecklistExecution e LEFT JOIN Schedule s ON s.scheduleId = e.ID_CH_tblAgendamentor " &
                "LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE e.ID = ?", executionId)
            ' errorCode is set in both cases, to 0 when the execution exists.
            errorCode = If(title Is Nothing, TELTATRA.Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If title Is Nothing Then Return Nothing
            ' Answers are ordered by question sort order, then detail id; an answer without a
            ' configuration row keeps an empty question.
            Return WriteReport(fileName, title, DataHelper.Table("SELECT c.Description AS Question, d.Scale, d.Observations, d.NonConfirmation FROM ChecklistExecutionDetails d LEFT JOIN CheckListConfig c ON c.ID = d.ID_PI_ChecklistConfiguration " &
                "WHERE d.ID_PI_ChecklistExecution = ? ORDER BY c.SortOrder, d.ID", executionId), format)
        End Function

        ''' answerTypeIds: the schema keeps no answer type, so every answer is in the report.
        Function V3GenerateReport(clientId As Integer, languageId As Integer, verticalId As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, reportOutputFormat As String, answerTypeIds As String) As String
            ' Delegates to BLReportGeneration.GenerateReport with the schedule, the template and
            ' the output format.
            Return New TELTATRA.Business.BLReportGeneration().GenerateReport(scheduleId, reportTemplateId, 0, 0, errorCode, format:=reportOutputFormat)
        End Function

        ''' The task's non-conformity and its notes; Nothing where there is no such task.
        Function ViewTaskNonConformityReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, taskId As Long) As String
            ' Task 7 titled "Leak" gives "Task 7: Leak"; a missing task returns Nothing before any
            ' file is written.
            Dim title = DataHelper.Scalar("SELECT 'Task ' || ID || ': ' || ifnull(Title, '') FROM TM_Task WHERE ID = ?", taskId)
            If title Is Nothing Then Return Nothing
            ' The first row is the task with its linked answer and question; UNION ALL adds one
            ' row per task note with only the Task column filled. The output is always Word and is
            ' named after the task id.
            Return WriteReport("TaskNonConformity" & taskId, title, DataHelper.Table("SELECT c.Description AS Question, d.NonConfirmation, d.CorrectiveAction, t.Description AS Task FROM TM_Task t LEFT JOIN ChecklistExecutionDetails d ON d.ID = t.ID_PI_ChecklistExecutionDetails " &
                "LEFT JOIN CheckListConfig c ON c.ID = d.ID_PI_ChecklistConfiguration WHERE t.ID = ? UNION ALL SELECT '', '', '', Description FROM TM_TaskDetails WHERE ID_TM_Task = ?", taskId, taskId), "DOCX")
        End Function
    End Class
End Namespace
