Namespace TELTATRA.Business
    ''' A status a report (or certificate) of a type of report can have.
    Public Class BLReportStatus
        Inherits ConfigRecord(Of BLReportStatus)
        Property ReportStatusId As Long
        Property Description As String
        Property TypeofReport As String
        Property IsActive As Boolean

        Shared Function GetReportStatusForTypeofReport(pTypeofReport As String) As List(Of BLReportStatus)
            Return Rows("IsActive = 1 AND TypeofReport = ? ORDER BY Description", pTypeofReport)
        End Function
    End Class
End Namespace
