Namespace TELTATRA.Business
    ''' <summary>
    ''' An invoice for one inspection, plus a batch writer that copies invoice number, date and
    ''' amount onto table Schedule.
    ''' </summary>
    Public Class InvoiceData
        Public Property ScheduleId As Long
        Public Property InvoiceNumber As String
        Public Property InvoiceDate As DateTime
        Public Property InvoiceAmount As Decimal

        ''' Writes each invoice onto its inspection; stops at the first inspection that does not exist.
        Public Function UpdateInvoiceData(invoices As List(Of InvoiceData)) As InvoiceDataResponse
            For Each invoice In invoices
                ' Execute reports the affected rows; 0 means no schedule has the id. Invoices
                ' earlier in the list are already written when the method returns.
                If DataHelper.Execute("UPDATE Schedule SET InvoiceNumber = ?, InvoiceDate = ?, InvoiceAmount = ? WHERE scheduleId = ?",
                                      invoice.InvoiceNumber, invoice.InvoiceDate, invoice.InvoiceAmount, invoice.ScheduleId) = 0 Then
                    Return New InvoiceDataResponse With {.Status = False, .Message = "Inspection " & invoice.ScheduleId & " not found"}
                End If
            Next
            ' Reports the whole list's count, e.g. "3 invoice(s) updated"; an empty list gives
            ' True with 0.
            Return New InvoiceDataResponse With {.Status = True, .Message = invoices.Count & " invoice(s) updated"}
        End Function
    End Class

    ''' <summary>
    ''' Outcome of UpdateInvoiceData; when Status is False, Message names the first missing
    ''' inspection.
    ''' </summary>
    Public Class InvoiceDataResponse
        Public Property Status As Boolean
        Public Property Message As String
    End Class
End Namespace
