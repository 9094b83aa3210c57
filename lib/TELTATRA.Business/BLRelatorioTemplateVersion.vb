Namespace TELTATRA.Business
    ''' <summary>
    ''' Stored document versions of main report templates, plus project mail stamping.
    ''' </summary>
    Public Class BLRelatorioTemplateVersion
        Inherits ConfigRecord(Of BLRelatorioTemplateVersion)
        Property RelatorioTemplateVersionId As Long
        Property RelatorioTemplateId As Long
        Property Document As String

        Shared Function GetRelatorioTemplateVersion(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
            Return Rows("RelatorioTemplateId = ?", pRelatorioTemplateId)
        End Function

        Shared Function InsertRelatorioTemplateVersion(version As BLRelatorioTemplateVersion) As String
            ' Writes the row directly through DataHelper.Insert, with no duplicate check.
            Return DataHelper.Insert("RelatorioTemplateVersion", version)
        End Function

        Shared Function UpdateRelatorioMainTemplateVersion(version As BLRelatorioTemplateVersion, pTemplateVersionId As Integer) As String
            ' The given id overrides whatever id the object carries, so this id decides which row
            ' is saved.
            version.RelatorioTemplateVersionId = pTemplateVersionId
            ' A duplicate count of 0 is passed, since versions are not checked for uniqueness.
            Return SaveMessage(version, 0)
        End Function

        Shared Function GetMainVersionids(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
            ' Only the id column is selected, so the other properties stay at their defaults.
            Return DataHelper.Query(Of BLRelatorioTemplateVersion)("SELECT RelatorioTemplateVersionId FROM RelatorioTemplateVersion WHERE RelatorioTemplateId = ?", pRelatorioTemplateId)
        End Function

        Shared Function GetMainTemplateMaximum() As Integer
            ' The largest id across all templates, not one template. If() turns a Nothing result
            ' into 0.
            Return If(DataHelper.Scalar("SELECT max(RelatorioTemplateVersionId) FROM RelatorioTemplateVersion"), 0)
        End Function

        Shared Function GetMainTemplateVersionId(mainTemplateId As Integer) As Integer
            ' The largest version id of this one template, or 0 through If() when Scalar returns
            ' Nothing.
            Return If(DataHelper.Scalar("SELECT max(RelatorioTemplateVersionId) FROM RelatorioTemplateVersion WHERE RelatorioTemplateId = ?", mainTemplateId), 0)
        End Function

        Shared Function GetDocumentMainVersion(pRelatorioTemplateVersionId As Integer) As String
            ' Nothing when no version has the id.
            Return ById(pRelatorioTemplateVersionId).Select(Function(version) version.Document).FirstOrDefault()
        End Function

        ''' The project keeps when and by whom its report was last mailed.
        Function UpdateProjectReportMailSentDate(loginUserId As Integer, projectId As Integer) As Boolean
            ' The date and the user are set in one statement. False when no project has the id.
            Return DataHelper.Execute("UPDATE Entity SET ReportMailSentDate = ?, ReportMailSentBy = ? WHERE entityId = ?", BaseBusiness.GetCurrentDateTime(), loginUserId, projectId) > 0
        End Function

        ''' Name: the version's number within its template.
        Function GetTemplateVersions(reportTemplateId As Integer) As List(Of LookupData)
            ' The subquery counts the template's versions whose id is at most this one. For
            ' example, ids 4, 9 and 12 become Version 1, 2 and 3, while other templates' ids do
            ' not count. Deleting id 9 renames 12 to Version 2.
            Return DataHelper.Query(Of LookupData)("SELECT RelatorioTemplateVersionId AS Id, 'Version ' || (SELECT count(*) FROM RelatorioTemplateVersion o WHERE o.RelatorioTemplateId = v.RelatorioTemplateId AND o.RelatorioTemplateVersionId <= v.RelatorioTemplateVersionId) AS Name FROM RelatorioTemplateVersion v WHERE RelatorioTemplateId = ? ORDER BY RelatorioTemplateVersionId", reportTemplateId)
        End Function
    End Class
End Namespace
