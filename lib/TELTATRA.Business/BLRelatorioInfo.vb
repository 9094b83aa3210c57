Namespace TELTATRA.Business
    Public Class BLRelatorioInfo
        Inherits BLProjectRelatorio
        Property establishmentName As String

        Shared Function GetRelatorioInfo(projectObjectId As Integer, pProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
            Return DataHelper.Query(Of BLRelatorioInfo)("SELECT * FROM Establishment, ProjectRelatorio WHERE establishmentId = ? AND ProjectRelatorioId = ?", projectObjectId, pProjectRelatorioId)
        End Function
    End Class
End Namespace
