Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLReportTemplate
        Inherits IdRecord(Of ReportTemplate)

        ''' An empty searchReportType takes every type.
        Function GetAllClientReportTemplate(clientId As Integer, searchReportType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ReportTemplate)
            ' ifnull(?, '') IN ('', ReportType) is true for every row when the filter is Nothing
            ' or empty, and otherwise only where ReportType equals it.
            Return JtPage("ClientId = ? AND ifnull(?, '') IN ('', ReportType)", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId, searchReportType)
        End Function

        Function GetClientReportTemplateByID(ID As Integer) As ReportTemplate
            ' The scalar subquery takes the first row in descending ID order, so it gives the
            ' latest version's document, or null when there is none.
            Return DataHelper.QueryFirst(Of ReportTemplate)("SELECT *, (SELECT TemplateDocument FROM ReportTemplateVersion WHERE ReportTemplateId = ? ORDER BY ID DESC) AS TemplateDocument FROM ReportTemplate WHERE ID = ?", ID, ID)
        End Function

        ''' A description the client has is not saved (0); a document given is the new main version.
        Function SaveReportTemplate(objData As ReportTemplate, ByRef reportVersionId As Long) As Integer
            ' The own ID is excluded so an edit keeps its description; on a duplicate,
            ' reportVersionId is left unset.
            If Rows("ClientId = ? AND Description = ? AND ID <> ?", objData.ClientId, objData.Description, objData.ID).Any() Then Return 0
            Dim reportTemplateId = Save(objData)
            ' A version is added only for a successful save with a non-empty document; otherwise
            ' the previous latest version stays main.
            If reportTemplateId <> 0 AndAlso Not String.IsNullOrEmpty(objData.TemplateDocument) Then
                DataHelper.Execute("INSERT INTO ReportTemplateVersion (ReportTemplateId, TemplateDocument, VersionDate) VALUES (?, ?, ?)", reportTemplateId, objData.TemplateDocument, Date.Now)
            End If
            ' Set even without a new document: it then holds the existing latest version id, or 0.
            reportVersionId = New BLReportMapping().GetMainTemplateVersionId(reportTemplateId)
            Return reportTemplateId
        End Function

        Function DeleteReportTemplate(ID As Integer) As Boolean
            ' Versions and mappings are removed before the template row itself.
            DataHelper.Execute("DELETE FROM ReportTemplateVersion WHERE ReportTemplateId = ?", ID)
            DataHelper.Execute("DELETE FROM ReportMapping WHERE ReportTemplateId = ?", ID)
            Return Delete(ID)
        End Function
    End Class
End Namespace
