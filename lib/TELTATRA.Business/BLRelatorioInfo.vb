Namespace TELTATRA.Business
    ''' A project object with its report (none: ProjectRelatorioId 0).
    Public Class BLRelatorioInfo
        Inherits BLProjectRelatorio
        Property establishmentName As String

        Shared Function GetRelatorioInfo(projectObjectId As Integer, pProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT * FROM Establishment, ProjectRelatorio WHERE establishmentId = ? AND ProjectRelatorioId = ?", projectObjectId, pProjectRelatorioId)
        End Function

        Shared Function GetRelatorioInfoByProjectId(projectId As Integer) As List(Of BLRelatorioInfo)
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT r.*, establishmentId AS ProjectObjectId, establishmentName FROM Establishment LEFT JOIN ProjectRelatorio r ON ProjectObjectId = establishmentId WHERE entityId = ? ORDER BY establishmentName, ProjectRelatorioId", projectId)
        End Function
    End Class
End Namespace
