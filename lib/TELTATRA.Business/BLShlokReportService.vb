Namespace TELTATRA.Business
    Public Class BLShlokReportService
        Property ShlokReportServiceId As Long
        Property GerarRelatorioId As Long
        Property ProjectServiceId As Long

        Shared Function insertShlokReportService(item As BLShlokReportService) As Long
            ' Returns whatever DataHelper.Insert returns.
            Return DataHelper.Insert("ShlokReportService", item)
        End Function

        Shared Function updateShlokReportService(item As BLShlokReportService) As Long
            ' Returns 0 when no row was updated, else the item's own id, so both methods hand back
            ' an id on success.
            Return If(DataHelper.Update("ShlokReportService", item) = 0, 0, item.ShlokReportServiceId)
        End Function
    End Class
End Namespace
