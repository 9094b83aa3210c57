Namespace TELTATRA.Business
    ''' A project object with its report (none: ProjectRelatorioId 0).
    ''' A report being generated has a row in ReportInProgress; marking it twice fails.
    Public Class BLRelatorioInfo
        Inherits BLProjectRelatorio
        ''' <summary>
        ''' Filled from the Establishment column of the same name.
        ''' </summary>
        Property establishmentName As String

        Shared Function GetRelatorioInfo(projectObjectId As Integer, pProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
            ' A cross join of the object row with the report row. It is empty when either id has
            ' no row.
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT * FROM Establishment, ProjectRelatorio WHERE establishmentId = ? AND ProjectRelatorioId = ?", projectObjectId, pProjectRelatorioId)
        End Function

        Shared Function GetRelatorioInfoByProjectId(projectId As Integer) As List(Of BLRelatorioInfo)
            ' The LEFT JOIN keeps objects that have no report. Aliasing establishmentId to
            ' ProjectObjectId supplies the object id even when the report columns are all NULL.
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT r.*, establishmentId AS ProjectObjectId, establishmentName FROM Establishment LEFT JOIN ProjectRelatorio r ON ProjectObjectId = establishmentId WHERE entityId = ? ORDER BY establishmentName, ProjectRelatorioId", projectId)
        End Function

        Shared Function IsReportInProgress(pReportId As Integer) As Boolean
            ' The check is only whether a row exists, because the selected 1 is never read.
            Return DataHelper.Scalar("SELECT 1 FROM ReportInProgress WHERE ReportId = ?", pReportId) IsNot Nothing
        End Function

        Shared Function InsertReprotInProgress(pReportType As String, pReportId As Integer) As Boolean
            ' INSERT OR IGNORE skips a conflicting row, so Execute reports 0 and the result is
            ' False when the report is already marked.
            Return DataHelper.Execute("INSERT OR IGNORE INTO ReportInProgress (ReportType, ReportId, StartedDate) VALUES (?, ?, ?)", pReportType, pReportId, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        Shared Function DeleteReprotInProgress(pReportId As Integer) As Boolean
            ' False when the report had no mark.
            Return DataHelper.Execute("DELETE FROM ReportInProgress WHERE ReportId = ?", pReportId) > 0
        End Function

        Shared Function ResetTemplateInProcess() As Boolean
            ' Clears the marks of every report at once. It is True only if at least one mark
            ' existed.
            Return DataHelper.Execute("DELETE FROM ReportInProgress") > 0
        End Function
    End Class
End Namespace
