Namespace TELTATRA.Business
    ''' <summary>
    ''' Report format codes, listed for selection.
    ''' </summary>
    Public Class BLReportFormat
        Inherits ConfigRecord(Of BLReportFormat)
        Property ReportFormatId As Long
        Property ReportFormatCode As String

        Shared Function GetReportFormats() As List(Of BLReportFormat)
            ' The condition 1 returns every format, sorted by code.
            Return Rows("1 ORDER BY ReportFormatCode")
        End Function
    End Class
End Namespace
