Namespace TELTATRA.Business
    ''' <summary>
    ''' Stored document versions of report sub-templates.
    ''' </summary>
    Public Class BLRelatorioSubTemplateVersion
        Inherits ConfigRecord(Of BLRelatorioSubTemplateVersion)
        Property RelatorioSubTemplateVersionId As Long
        Property RelatorioSubTemplateId As Long
        Property Document As String

        Shared Function GetAllRelatorioSubTemplateVersions(pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
            Return Rows("RelatorioSubTemplateId = ?", pRelatorioSubTemplateId)
        End Function

        Shared Function InsertRelatorioSubTemplateVersion(version As BLRelatorioSubTemplateVersion) As String
            ' Writes the row directly through DataHelper.Insert, with no duplicate check.
            Return DataHelper.Insert("RelatorioSubTemplateVersion", version)
        End Function

        Shared Function UpdateRelatorioSubTemplateVersion(version As BLRelatorioSubTemplateVersion, pTemplateVersionId As Integer) As String
            ' The given id overrides whatever id the object carries, so this id decides which row
            ' is saved.
            version.RelatorioSubTemplateVersionId = pTemplateVersionId
            ' A duplicate count of 0 is passed, since versions are not checked for uniqueness.
            Return SaveMessage(version, 0)
        End Function

        Shared Function GetVersionId(pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
            ' Only the id column is selected, so Document and RelatorioSubTemplateId stay at their
            ' defaults.
            Return DataHelper.Query(Of BLRelatorioSubTemplateVersion)("SELECT RelatorioSubTemplateVersionId FROM RelatorioSubTemplateVersion WHERE RelatorioSubTemplateId = ?", pRelatorioSubTemplateId)
        End Function

        Shared Function GetSubTemplateMaximim() As Integer
            ' The largest id across all sub-templates, not just one. If() turns a Nothing result
            ' into 0.
            Return If(DataHelper.Scalar("SELECT max(RelatorioSubTemplateVersionId) FROM RelatorioSubTemplateVersion"), 0)
        End Function

        Shared Function GetSubTemplateVersionId(subTemplateId As Integer) As Integer
            ' The largest version id of this one sub-template, or 0 through If() when Scalar
            ' returns Nothing.
            Return If(DataHelper.Scalar("SELECT max(RelatorioSubTemplateVersionId) FROM RelatorioSubTemplateVersion WHERE RelatorioSubTemplateId = ?", subTemplateId), 0)
        End Function

        Shared Function GetDocumentSubVersion(pRelatorioSubTemplateVersionId As Integer) As String
            ' Nothing when no version has the id.
            Return ById(pRelatorioSubTemplateVersionId).Select(Function(version) version.Document).FirstOrDefault()
        End Function
    End Class
End Namespace
