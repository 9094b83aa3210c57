Namespace TELTATRA.Business
    ''' A report being generated has a row in ReportInProgress; marking it twice fails.
    Partial Public Class BLRelatorioInfo
        Shared Function IsReportInProgress(pReportId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM ReportInProgress WHERE ReportId = ?", pReportId) IsNot Nothing
        End Function

        Shared Function InsertReprotInProgress(pReportType As String, pReportId As Integer) As Boolean
            Return DataHelper.Execute("INSERT OR IGNORE INTO ReportInProgress (ReportType, ReportId, StartedDate) VALUES (?, ?, ?)", pReportType, pReportId, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        Shared Function DeleteReprotInProgress(pReportId As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM ReportInProgress WHERE ReportId = ?", pReportId) > 0
        End Function

        Shared Function ResetTemplateInProcess() As Boolean
            Return DataHelper.Execute("DELETE FROM ReportInProgress") > 0
        End Function
    End Class
End Namespace
