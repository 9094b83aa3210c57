Namespace TELTATRA.Business
    Public Class BLRelatorioTemplateVersion
        Inherits ConfigRecord(Of BLRelatorioTemplateVersion)
        Property RelatorioTemplateVersionId As Long
        Property RelatorioTemplateId As Long
        Property Document As String

        Shared Function GetRelatorioTemplateVersion(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
            Return Rows("RelatorioTemplateId = ?", pRelatorioTemplateId)
        End Function

        Shared Function InsertRelatorioTemplateVersion(version As BLRelatorioTemplateVersion) As String
            Return DataHelper.Insert("RelatorioTemplateVersion", version)
        End Function

        Shared Function UpdateRelatorioMainTemplateVersion(version As BLRelatorioTemplateVersion, pTemplateVersionId As Integer) As String
            version.RelatorioTemplateVersionId = pTemplateVersionId
            Return SaveMessage(version, 0)
        End Function

        Shared Function GetMainVersionids(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
            Return DataHelper.Query(Of BLRelatorioTemplateVersion)("SELECT RelatorioTemplateVersionId FROM RelatorioTemplateVersion WHERE RelatorioTemplateId = ?", pRelatorioTemplateId)
        End Function

        Shared Function GetMainTemplateMaximum() As Integer
            Return If(DataHelper.Scalar("SELECT max(RelatorioTemplateVersionId) FROM RelatorioTemplateVersion"), 0)
        End Function

        Shared Function GetMainTemplateVersionId(mainTemplateId As Integer) As Integer
            Return If(DataHelper.Scalar("SELECT max(RelatorioTemplateVersionId) FROM RelatorioTemplateVersion WHERE RelatorioTemplateId = ?", mainTemplateId), 0)
        End Function

        Shared Function GetDocumentMainVersion(pRelatorioTemplateVersionId As Integer) As String
            Return ById(pRelatorioTemplateVersionId).Select(Function(version) version.Document).FirstOrDefault()
        End Function
    End Class
End Namespace
