Namespace TELTATRA.Business
    Partial Public Class BLDocumentHeader
        ''' The address on the inspection's invoice: the one it was issued to, else the one chosen, else the inspected object; Nothing where there is no such inspection.
        Function GetDocumentInvoiceAddress(scheduleId As Long) As BLEstablishment
            Return DataHelper.QueryFirst(Of BLEstablishment)("SELECT o.* FROM Schedule s JOIN Establishment o ON o.establishmentId = coalesce((SELECT nullif(InvoiceAddressId, 0) FROM CompleteInspection WHERE ScheduleId = s.scheduleId), s.invoiceObjectId, s.establishmentId) WHERE scheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
