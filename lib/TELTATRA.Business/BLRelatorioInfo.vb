Namespace TELTATRA.Business
    ''' A project object with its report (none: ProjectRelatorioId 0).
    Public Class BLRelatorioInfo
        Property ProjectObjectId As Long
        Property establishmentName As String
        Property ProjectRelatorioId As Long
        Property ReportName As String
        Property ProjectRelatorioStatusId As Long
        Property TargetDate As Date?
        Property ActualDeliveryDate As Date?

        Shared Function GetRelatorioInfoByProjectId(projectId As Integer) As List(Of BLRelatorioInfo)
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT r.*, establishmentId AS ProjectObjectId, establishmentName FROM Establishment LEFT JOIN ProjectRelatorio r ON ProjectObjectId = establishmentId WHERE entityId = ? ORDER BY establishmentName, ProjectRelatorioId", projectId)
        End Function
    End Class
End Namespace
