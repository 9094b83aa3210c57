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
    End Class
End Namespace
