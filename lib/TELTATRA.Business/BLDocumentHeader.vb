Namespace TELTATRA.Business
    ''' A document issued for an inspection (DocumentType, e.g. report or invoice) and how often it was printed.
    Public Class BLDocumentHeader
        Property DocumentHeaderId As Long
        Property ScheduleId As Long
        Property DocumentType As String
        Property DocumentNumber As String
        Property PrintCount As Integer
        Property LastPrintedDate As Date?

        ''' Counts one more print of the inspection's documents of the type (empty: all); False where it has none.
        Function UpdateDocumentPrintCount(scheduleId As Long, documentType As String) As Boolean
            Return DataHelper.Execute("UPDATE DocumentHeader SET PrintCount = PrintCount + 1, LastPrintedDate = ? WHERE ScheduleId = ? AND ? IN ('', DocumentType)", BaseBusiness.GetCurrentDateTime(), scheduleId, If(documentType, "")) > 0
        End Function

        ''' The address on the inspection's invoice: the one it was issued to, else the one chosen, else the inspected object; Nothing where there is no such inspection.
        Function GetDocumentInvoiceAddress(scheduleId As Long) As BLEstablishment
            Return DataHelper.QueryFirst(Of BLEstablishment)("SELECT o.* FROM Schedule s JOIN Establishment o ON o.establishmentId = coalesce((SELECT nullif(InvoiceAddressId, 0) FROM CompleteInspection WHERE ScheduleId = s.scheduleId), s.invoiceObjectId, s.establishmentId) WHERE scheduleId = ?", scheduleId)
        End Function

        ''' The inspection's latest document.
        Function GetDocumentHeaderByInspectionId(scheduleId As Long) As BLDocumentHeader
            Return DataHelper.QueryFirst(Of BLDocumentHeader)("SELECT * FROM DocumentHeader WHERE ScheduleId = ? ORDER BY DocumentHeaderId DESC", scheduleId)
        End Function
    End Class
End Namespace
