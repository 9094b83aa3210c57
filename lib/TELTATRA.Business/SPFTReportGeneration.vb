Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace TELTATRA.Business
    Public Class SPFTReportGeneration
        Property ExecutionId As Long
        Property ReportPath As String

        ''' Writes the execution's report and stamps its ReportGenerationDate; ReportPath stays Nothing where there is no such execution.
        Function GenerateSPFTReprot(pExecutionId As Long, reportTemplateId As Integer) As SPFTReportGeneration
            ' ExecutionId is set first, so the returned object carries the id even when no report
            ' was made.
            ExecutionId = pExecutionId
            ' The report is named SPFTReport followed by the id, e.g. SPFTReport42, in DOCX
            ' format.
            ReportPath = PI.Business.BLReport.ExecutionReport(pExecutionId, "SPFTReport" & pExecutionId, "DOCX", Nothing)
            ' The date is stamped only once a path came back, so a failed report leaves
            ' ReportGenerationDate unchanged.
            If ReportPath IsNot Nothing Then DataHelper.Execute("UPDATE ChecklistExecution SET ReportGenerationDate = ? WHERE ID = ?", BaseBusiness.GetCurrentDateTime(), pExecutionId)
            ' Returns this same instance, so the caller's object and the result are one object.
            Return Me
        End Function

        ''' The execution's ticket (.docx: the inspection's code, object, checklist, date and technician) at strfilepath, else under the FileFolder setting; returns its path, "" where there is no such execution.
        Function GenerateTicket(pExecutionId As Long, reportTemplateId As Integer, strfilepath As String, loginUserId As Integer, ByRef errorCode As String) As String
            ' The execution's ID reaches its inspection through ID_CH_tblAgendamentor. The LEFT
            ' JOINs and ifnull keep the row, with empty text, when the object or checklist is
            ' missing, and Ticket falls back to scheduleId when there is no code. The column
            ' aliases become the ticket's labels.
            Dim ticket = DataHelper.Table("SELECT ifnull(scheduleCode, scheduleId) AS Ticket, ifnull(establishmentName, '') AS ObjectName, ifnull(checklistName, '') AS Checklist, ifnull(scheduleDate, '') AS InspectionDate, ifnull(technician, '') AS Technician " &
                "FROM ScheduleView v JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = v.scheduleId LEFT JOIN Establishment USING (establishmentId) LEFT JOIN Checklist c ON c.checklistId = v.checklistId WHERE e.ID = ?", pExecutionId).Rows.Cast(Of DataRow)().FirstOrDefault()
            ' errorCode is written only here, so on success it keeps the caller's value.
            If ticket Is Nothing Then errorCode = "RecordNotFound" : Return ""
            ' e.g. execution 42 with no path given gets Ticket42.docx through BLFile.GetFilePath.
            If String.IsNullOrEmpty(strfilepath) Then strfilepath = BLFile.GetFilePath("Ticket" & pExecutionId & ".docx", BLFile.FileType.None)
            Using document = WordprocessingDocument.Create(strfilepath, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                ' One paragraph per column, in SELECT order, e.g. "Checklist: " when the checklist
                ' is missing. Disposing the document at End Using saves it before the path is
                ' returned.
                document.AddMainDocumentPart().Document = New Document(New Body(ticket.Table.Columns.Cast(Of DataColumn)().Select(Function(column) New Paragraph(New Run(New Text(column.ColumnName & ": " & Convert.ToString(ticket(column))))))))
            End Using
            Return strfilepath
        End Function

        ''' One .docx holding the documents' bodies in turn, each twice with printwithDuplicate, a page apart; returns its path.
        Function CertificatePrintingDownload(strFiles As String(), printwithDuplicate As Boolean) As String
            ' A GUID in N format (32 hex digits) gives each call its own file.
            Dim target = BLFile.GetFilePath("Print" & Guid.NewGuid().ToString("N") & ".docx", BLFile.FileType.None)
            Using document = WordprocessingDocument.Create(target, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                Dim body As New Body()
                ' Empty and Nothing names are skipped; with printwithDuplicate, {a, b} becomes a,
                ' a, b, b.
                For Each fileName In strFiles.Where(Function(name) Not String.IsNullOrEmpty(name)).SelectMany(Function(name) If(printwithDuplicate, {name, name}, {name}))
                    Using source = WordprocessingDocument.Open(fileName, False)
                        ' Deep clones, so the target owns its copies after the read-only source
                        ' closes. Only the body's children are taken, not the other parts of the
                        ' source package.
                        body.Append(source.MainDocumentPart.Document.Body.ChildElements.Select(Function(element) element.CloneNode(True)))
                    End Using
                    ' A page break follows every copy, the last one included.
                    body.Append(New Paragraph(New Run(New Break() With {.Type = BreakValues.Page})))
                Next
                document.AddMainDocumentPart().Document = New Document(body)
            End Using
            Return target
        End Function
    End Class
End Namespace
