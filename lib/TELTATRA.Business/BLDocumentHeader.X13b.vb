Namespace TELTATRA.Business
    Partial Public Class BLDocumentHeader
        ''' The inspection's latest document.
        Function GetDocumentHeaderByInspectionId(scheduleId As Long) As BLDocumentHeader
            Return DataHelper.QueryFirst(Of BLDocumentHeader)("SELECT * FROM DocumentHeader WHERE ScheduleId = ? ORDER BY DocumentHeaderId DESC", scheduleId)
        End Function
    End Class
End Namespace
