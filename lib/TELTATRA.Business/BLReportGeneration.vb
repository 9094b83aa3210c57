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

        ''' The inspection's report (see the shorter GenerateReport); isEmail: mailed to its object as well.
        Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String, reportTemplateCode As Long, format As String, answerTypeIds As String, languageId As Integer, loginUserId As Integer, isEmail As Boolean) As String
            Dim filePath = GenerateReport(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode, reportTemplateCode, format)
            If isEmail AndAlso filePath IsNot Nothing Then Send(filePath, {New BLReportGeneration With {.ScheduleId = scheduleId}}.ToList(), loginUserId, errorCode)
            Return filePath
        End Function

        Property ScheduleId As Integer
        Property ReportTemplateId As Integer

        ''' Mails the document to the first inspection's object (entityTypes Object), stamping the inspections mailed; errorcode NoRecipient (False) where it has no e-mail.
        Private Shared Function Send(filePath As String, reports As List(Of BLReportGeneration), loginUserId As Integer, ByRef errorcode As String) As Boolean
            Dim mailTo = Convert.ToString(DataHelper.Scalar("SELECT email FROM Establishment JOIN Schedule USING (establishmentId) WHERE scheduleId = ?", reports(0).ScheduleId))
            If mailTo = "" Then errorcode = "NoRecipient" : Return False
            BaseBusiness.SendMail(mailTo, "Inspection report", "The inspection's report is attached.", attachmentPath:=filePath)
            reports.ForEach(Sub(report) DataHelper.Execute("UPDATE Schedule SET LastMailedDate = ? WHERE scheduleId = ?", BaseBusiness.GetCurrentDateTime(), report.ScheduleId))
            Return reports.All(Function(report) BLCertificates.AddHistory(report.ScheduleId, loginUserId, "Mailed"))
        End Function

        ''' Writes and mails each report; False at the first that cannot be (errorcode 4: no such inspection).
        Function GenerateAndEmailReport(loginUserId As Integer, lstReport As List(Of BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As Boolean
            For Each report In lstReport
                Dim filePath = GenerateReport(report.ScheduleId, report.ReportTemplateId, 0, 0, errorcode)
                If filePath Is Nothing OrElse Not Send(filePath, {report}.ToList(), loginUserId, errorcode) Then Return False
            Next
            Return True
        End Function

        ''' The reports as one document, mailed; returns its path, Nothing where one cannot be made or mailed.
        Function GenerateAndMergeEmail(loginUserId As Integer, lstReport As List(Of BLReportGeneration), productEntityId As Long, entityTypes As BLCertificateGeneration.EntityTypes, ByRef errorcode As String) As String
            Dim mergedPath = BLFile.GetFilePath("Reports" & Guid.NewGuid().ToString() & ".docx", BLFile.FileType.None)
            Using merged = WordprocessingDocument.Create(mergedPath, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                merged.AddMainDocumentPart().Document = New Document(New Body())
                For Each report In lstReport
                    Dim filePath = GenerateReport(report.ScheduleId, report.ReportTemplateId, 0, 0, errorcode)
                    If filePath Is Nothing Then Return Nothing
                    Using part = WordprocessingDocument.Open(filePath, False)
                        merged.MainDocumentPart.Document.Body.Append(part.MainDocumentPart.Document.Body.ChildElements.Select(Function(element) element.CloneNode(True)))
                    End Using
                Next
            End Using
            Return If(Send(mergedPath, lstReport, loginUserId, errorcode), mergedPath, Nothing)
        End Function

        ''' Each bookmark named as a parse text's placeholder gets its description.
        Sub ReplaceTemplateBookmark(filePath As String)
            Using document = WordprocessingDocument.Open(filePath, True)
                For Each bookmark In document.MainDocumentPart.Document.Body.Descendants(Of BookmarkStart)().ToList()
                    Dim text = DataHelper.Scalar("SELECT Description FROM ParseText WHERE PlaceHolderText = ?", bookmark.Name.Value)
                    If text IsNot Nothing Then bookmark.InsertAfterSelf(New Run(New Text(text)))
                Next
            End Using
        End Sub
    End Class
End Namespace
