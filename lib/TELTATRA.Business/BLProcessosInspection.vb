Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace TELTATRA.Business
    Public Class BLProcessosInspection
        ''' The inspection's certificate (.docx under the FileFolder setting) for its execution; the generation is kept in Certificates. False where the execution is not the inspection's.
        Function GenerateSPFTCertificate(scheduleId As Integer, executionId As Integer, technicoId As Integer, ByRef strurl As String) As Boolean
            ' Every field is wrapped in ifnull, so the document never shows a null. The execution
            ' is joined on its schedule, so an execution of another schedule returns no row.
            ' technicoId is bound first because its subquery comes first in the SELECT.
            Dim inspection = DataHelper.Table("SELECT 'Certificate ' || ifnull(scheduleCode, scheduleId) AS Title, ifnull(establishmentName, '') AS ObjectName, ifnull(address, '') AS Address, ifnull(checklistName, '') AS Checklist, ifnull(InspectionResult, '') AS Result, ifnull(e.EndDate, '') AS InspectionDate, ifnull((SELECT UserName FROM Users WHERE UserId = ?), '') AS Technician " &
                "FROM Schedule s JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN Establishment USING (establishmentId) LEFT JOIN Checklist c ON c.checklistId = s.checklistId WHERE s.scheduleId = ? AND e.ID = ?", technicoId, scheduleId, executionId).Rows.Cast(Of DataRow)().FirstOrDefault()
            If inspection Is Nothing Then Return False
            ' strurl is set before the file is written, and its name is built from both ids.
            strurl = BLFile.GetFilePath("Certificate" & scheduleId & "_" & executionId & ".docx", BLFile.FileType.None)
            Using document = WordprocessingDocument.Create(strurl, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                ' One paragraph per column, in SELECT order: Title goes bare as the first line,
                ' and every other column appears as 'Name: value', such as 'Result: ' for an empty
                ' result.
                document.AddMainDocumentPart().Document = New Document(New Body(inspection.Table.Columns.Cast(Of DataColumn)().Select(Function(column) New Paragraph(New Run(New Text(If(column.ColumnName = "Title", "", column.ColumnName & ": ") & Convert.ToString(inspection(column))))))))
            End Using
            ' The log row is written only after Using has closed the file, so a failed write
            ' throws before any row is logged.
            DataHelper.Execute("INSERT INTO Certificates (ScheduleId, UserId, Action, ActionDate) VALUES (?, ?, 'Generated', ?)", scheduleId, technicoId, BaseBusiness.GetCurrentDateTime())
            Return True
        End Function
    End Class
End Namespace
