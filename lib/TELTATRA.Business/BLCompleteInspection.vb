Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace TELTATRA.Business
    ''' An inspection's invoice and publication.
    Public Class BLCompleteInspection
        ''' <summary>
        ''' Written back from the save in SaveDocument, so later saves of the same object carry the
        ''' row's id.
        ''' </summary>
        Property CompleteInspectionId As Long
        Property ScheduleId As Long
        Property TechnicianId As Long
        Property TransactionId As Long
        Property EntityId As Long
        ''' <summary>
        ''' Set from the address's establishment id each time WriteInvoice runs, not from the
        ''' invoice address id GenerateInvoice is given.
        ''' </summary>
        Property InvoiceAddressId As Long
        Property TransactionCode As String
        Property TransactionDesc As String
        Property Price As Decimal
        Property VatPercent As Decimal
        ''' <summary>
        ''' The price plus the schedule's VAT, rounded to two decimals in GenerateInvoice.
        ''' </summary>
        Property PriceWithVat As Decimal
        Property PaymentMethodId As Long
        Property PaymentMethodReference As String
        Property DeviceUDID As String
        Property IsOnlineInvoice As Boolean
        ''' <summary>
        ''' Given only once: GenerateInvoice keeps a number already on the row.
        ''' </summary>
        Property InvoiceNumber As String
        Property InvoiceDate As Date?
        ''' <summary>
        ''' Set by WriteInvoice; PublishInspectionResult mails the invoice only where this is set.
        ''' </summary>
        Property InvoicePath As String
        ''' <summary>
        ''' Set by PublishInspectionResult from the generated PDF report.
        ''' </summary>
        Property ReportPath As String
        Property PublishedDate As Date?

        ''' The technician's inspection: missing (errorCode 4, RecordNotFound), completed (InspectionAlreadyPublished), else its row (new where none).
        Private Shared Function OpenInspection(technicianId As Integer, scheduleId As Long, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
            ' ifnull turns a NULL status into '', so Nothing comes back only where no schedule has
            ' this id and inspector, and the checks below read that as missing.
            Dim status = DataHelper.Scalar("SELECT ifnull(status, '') FROM Schedule WHERE scheduleId = ? AND inspectorId = ?", scheduleId, technicianId)
            ' errorCode is 0 for every inspection that is found, whether completed or not.
            errorCode = If(status Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            messageKey = If(status Is Nothing, "RecordNotFound", If(status = "Completed", "InspectionAlreadyPublished", "RecordSavedSuccessfully"))
            ' Both cases return Nothing with the keys set above, and the callers take that as
            ' their signal to stop.
            If status Is Nothing OrElse status = "Completed" Then Return Nothing
            ' The row is looked up by schedule alone. A new object carries just the schedule and
            ' technician and is not saved here.
            Return If(DataHelper.QueryFirst(Of BLCompleteInspection)("SELECT * FROM CompleteInspection WHERE ScheduleId = ?", scheduleId), New BLCompleteInspection With {.ScheduleId = scheduleId, .TechnicianId = technicianId})
        End Function

        ''' Saves the row and records its file as the inspection's document of the type, printed once more where printing is 1.
        Private Shared Sub SaveDocument(inspection As BLCompleteInspection, documentType As String, documentNumber As String, printing As Integer)
            inspection.CompleteInspectionId = DataHelper.Save("CompleteInspection", inspection)
            ' The update comes first, and a header is inserted only where no header of this
            ' schedule and type was touched, so repeated saves keep one header and just renew its
            ' number.
            If DataHelper.Execute("UPDATE DocumentHeader SET DocumentNumber = ? WHERE ScheduleId = ? AND DocumentType = ?", documentNumber, inspection.ScheduleId, documentType) = 0 Then DataHelper.Insert("DocumentHeader", New BLDocumentHeader With {.ScheduleId = inspection.ScheduleId, .DocumentType = documentType, .DocumentNumber = documentNumber})
            If printing = 1 Then Call New BLDocumentHeader().UpdateDocumentPrintCount(inspection.ScheduleId, documentType)
        End Sub

        ''' Mails the file's URL (in the template's subject and body where there is one) and records the mail; no address, no mail.
        Private Shared Sub Mail(scheduleId As Long, technicianId As Integer, templateCode As String, mailTo As String, mailCC As String, filePath As String)
            ' A Nothing or empty address returns before anything is sent or recorded.
            If String.IsNullOrEmpty(mailTo) Then Return
            Dim url = New BLReportGeneration().GetFileURL(filePath)
            Dim template = New EmailDataSource().EmailPreview(technicianId, templateCode, New BLCheckListExecution().GetAgendamentorExecution(scheduleId), url, "")
            ' Without a template, the subject falls back to the schedule id (for example
            ' "Inspection 42") and the body to the bare URL. The record is marked Sent before the
            ' send.
            Dim inspectionMail As New BLInspectionMails With {.AgendamentorId = scheduleId, .MailTo = mailTo, .Subject = If(template?.Subject, "Inspection " & scheduleId), .Body = If(template?.Body, url), .MailSentDate = Date.Now, .MailStatus = "Sent"}
            BaseBusiness.SendMail(mailTo, inspectionMail.Subject, inspectionMail.Body, Nothing, mailCC)
            ' The mail is recorded only after SendMail returns, so a send that throws leaves no
            ' record.
            DataHelper.Insert("InspectionMails", inspectionMail)
        End Sub

        ''' The invoice (.docx under FileFolder) to the inspection's invoice address.
        Private Shared Sub WriteInvoice(invoice As BLCompleteInspection, printing As Integer)
            Dim address = New BLInvoiceAddress().GetInvoiceAddress(0, invoice.ScheduleId, "")
            invoice.InvoiceAddressId = address.establishmentId
            ' The file name depends only on the schedule (for example Invoice42.docx), so every
            ' rewrite of this invoice goes to the same path.
            invoice.InvoicePath = BLFile.GetFilePath("Invoice" & invoice.ScheduleId & ".docx", BLFile.FileType.None)
            ' The Using block closes the document before SaveDocument records it.
            Using document = WordprocessingDocument.Create(invoice.InvoicePath, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                ' Each string becomes its own paragraph, in this order. Numbers and the date are
                ' turned into text with the current culture, and a missing invoice date leaves
                ' that part empty.
                document.AddMainDocumentPart().Document = New Document(New Body({"Invoice " & invoice.InvoiceNumber & " " & invoice.InvoiceDate, address.entityName & " " & address.NIF, address.establishmentName & ", " & address.address & " " & address.postalCode,
                    invoice.TransactionDesc, "Price " & invoice.Price, "VAT " & invoice.VatPercent & "%", "Total " & invoice.PriceWithVat}.Select(Function(line) New Paragraph(New Run(New Text(line))))))
            End Using
            SaveDocument(invoice, "Invoice", invoice.InvoiceNumber, printing)
        End Sub

        ''' mailTo: the report template's recipient; mailCC: the technician. The distributor is the object's contact of type D.
        Function GetCompleteInspectionParameter(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String, ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction
            ' Nothing where the preview yields no template.
            mailTo = New EmailDataSource().EmailPreview(technicianId, templateCode, New BLCheckListExecution().GetAgendamentorExecution(scheduleId), Nothing, errorCode)?.MailTo
            mailCC = DataHelper.Scalar("SELECT Email FROM Users WHERE UserId = ?", technicianId)
            ' The invoice number on the inspection's row; Nothing before GenerateInvoice has
            ' numbered it.
            documentId = DataHelper.Scalar("SELECT InvoiceNumber FROM CompleteInspection WHERE ScheduleId = ?", scheduleId)
            ' ifnull turns a contact's NULL email into '', so a type-D contact with no email still
            ' counts as present, with an empty and therefore invalid address.
            Dim distributor = DataHelper.Scalar("SELECT ifnull(dbEmail, '') FROM Contacts WHERE dbType = 'D' AND dbParentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ?)", scheduleId)
            IsDistributorPresent = distributor IsNot Nothing
            DistributorEmail = Convert.ToString(distributor)
            IsValidDistributor = DistributorEmail Like "?*@?*.?*"
            ' The latest date a mail to that address was recorded for this schedule; an empty
            ' string where there is none.
            IsDistributorEmailedDate = Convert.ToString(DataHelper.Scalar("SELECT max(MailSentDate) FROM InspectionMails WHERE AgendamentorId = ? AND MailTo = ?", scheduleId, DistributorEmail))
            Return New BLTransaction().GetTransactionByEmployee(scheduleId, technicianId)
        End Function

        ''' The payment becomes the technician's transaction (price with the inspection's VAT); the invoice is numbered once, in the technician's series; invoice address 0: the one saved before.
        Function GenerateInvoice(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isInvoicePrinting As Integer, isOnlineInvoice As Integer, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
            Dim invoice = OpenInspection(technicianId, scheduleId, messageKey, errorCode)
            If invoice Is Nothing Then Return Nothing
            invoice.EntityId = idEntity : invoice.TransactionCode = transactionCode : invoice.TransactionDesc = transactionDesc : invoice.Price = price : invoice.PaymentMethodId = idPaymentMethod
            ' isOnlineInvoice = 1 is a comparison here, so only the value 1 sets IsOnlineInvoice.
            invoice.PaymentMethodReference = paymentMethodReference : invoice.DeviceUDID = deviceUDID : invoice.IsOnlineInvoice = isOnlineInvoice = 1 : invoice.InvoiceDate = BaseBusiness.GetCurrentDateTime()
            ' The VAT comes from the schedule, and is 0 where the schedule gives none.
            invoice.VatPercent = CDec(If(DataHelper.Scalar("SELECT vatPercent FROM Schedule WHERE scheduleId = ?", scheduleId), 0D))
            ' Price 100 at VAT 23 gives 123.00; price 19.99 gives 24.5877, rounded to 24.59.
            ' Math.Round on a Decimal rounds halves to even by default.
            invoice.PriceWithVat = Math.Round(price * (1 + invoice.VatPercent / 100), 2)
            ' The transaction amount is the price with VAT, and the transaction save overwrites
            ' messageKey.
            invoice.TransactionId = New BLTransaction().SaveOrUpdateTransacrions(New BLTransaction With {.TransactionId = transactionId, .EmployeeId = technicianId, .ScheduleId = scheduleId, .Amount = invoice.PriceWithVat, .Description = transactionDesc}, messageKey)
            ' Stops before the numbering, the schedule update and the document; no
            ' CompleteInspection row has been saved at this point.
            If invoice.TransactionId = 0 Then Return Nothing
            ' Otherwise the technician's series (FT where there is none) is joined by a slash to
            ' one more than the count of numbered rows, counted over all technicians. With 41
            ' numbered rows and series A, the number is A/42.
            invoice.InvoiceNumber = If(invoice.InvoiceNumber, DataHelper.Scalar("SELECT ifnull(InvoiceSeries, 'FT') || '/' || (SELECT count(*) + 1 FROM CompleteInspection WHERE InvoiceNumber NOT NULL) FROM Users WHERE UserId = ?", technicianId))
            ' nullif turns an invoice address of 0 into NULL, so coalesce keeps the stored
            ' invoiceObjectId. The invoice amount is the price with VAT.
            DataHelper.Execute("UPDATE Schedule SET price = ?, priceWithVat = ?, InvoiceNumber = ?, InvoiceDate = ?, InvoiceAmount = ?, invoiceObjectId = coalesce(nullif(?, 0), invoiceObjectId) WHERE scheduleId = ?",
                               price, invoice.PriceWithVat, invoice.InvoiceNumber, invoice.InvoiceDate, invoice.PriceWithVat, idEstablishment_InvoiceAddress, scheduleId)
            ' This is where the row is first saved, by WriteInvoice through SaveDocument.
            WriteInvoice(invoice, isInvoicePrinting)
            Return invoice
        End Function

        ''' Writes the invoice again, to the inspection's invoice address now; False where the technician issued none.
        Function RefreshInvoice(technicianId As Integer, scheduleId As Long) As Boolean
            ' Only a row this technician numbered is found; printing 0 on the next line leaves the
            ' print count alone.
            Dim invoice = DataHelper.QueryFirst(Of BLCompleteInspection)("SELECT * FROM CompleteInspection WHERE ScheduleId = ? AND TechnicianId = ? AND InvoiceNumber NOT NULL", scheduleId, technicianId)
            ' WriteInvoice reads the invoice address afresh, so a changed address shows on the new
            ' file.
            If invoice IsNot Nothing Then WriteInvoice(invoice, 0)
            Return invoice IsNot Nothing
        End Function

        ''' Completes the inspection and writes its report (PDF); mails it to mailTo, to the distributor where present, and the invoice to invoiceMailTo, as the flags say.
        Function PublishInspectionResult(technicianId As Integer, scheduleId As Long, isTicketPrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, isDistributorpresent As Integer, distributorMailID As String, isInvoiceReceiptEmail As Integer, invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
            Dim published = OpenInspection(technicianId, scheduleId, messageKey, errorCode)
            If published Is Nothing Then Return Nothing
            ' The checklist execution is closed with the Concluído lifecycle before the report is
            ' generated.
            Call New BLCheckListExecution().CloseInspection(technicianId, scheduleId, BLClients.ClosedInspectionLifecycle.Concluído)
            published.ReportPath = New BLReportGeneration().GenerateReport(scheduleId, 0, 0, 0, errorCode, , "PDF")
            published.PublishedDate = BaseBusiness.GetCurrentDateTime()
            ' The report's document number is the schedule code, and this save also stores
            ' ReportPath and PublishedDate on the row.
            SaveDocument(published, "Report", DataHelper.Scalar("SELECT scheduleCode FROM Schedule WHERE scheduleId = ?", scheduleId), isTicketPrinting)
            If isPDFReportEmail = 1 Then Mail(scheduleId, technicianId, templateCode, mailTo, mailCC, published.ReportPath)
            ' The distributor gets the report without a CC, and only where both flags are 1.
            If isDistributorEmail = 1 AndAlso isDistributorpresent = 1 Then Mail(scheduleId, technicianId, templateCode, distributorMailID, Nothing, published.ReportPath)
            ' InvoicePath comes from the row OpenInspection read, so the invoice goes out only
            ' where one was written earlier.
            If isInvoiceReceiptEmail = 1 AndAlso published.InvoicePath IsNot Nothing Then Mail(scheduleId, technicianId, Nothing, invoiceMailTo, invoiceMailCC, published.InvoicePath)
            Return published
        End Function

        Function PublishInspection(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Integer, distributorMailID As String, isOnlineInvoice As Integer, isInvoiceReceiptEmail As Integer) As BLCompleteInspection
            ' Invoicing comes first; where it fails, nothing is published, and messageKey and
            ' errorCode keep the failure's values.
            If GenerateInvoice(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, isInvoicePrinting, isOnlineInvoice, messageKey, errorCode) Is Nothing Then Return Nothing
            ' The invoice mail uses the report's mailTo and mailCC. OpenInspection inside this
            ' call reads the row GenerateInvoice saved, so its InvoicePath is there.
            Return PublishInspectionResult(technicianId, scheduleId, isTicketPrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, isDistributorpresent, distributorMailID, isInvoiceReceiptEmail, mailTo, mailCC, messageKey, errorCode)
        End Function
    End Class
End Namespace
