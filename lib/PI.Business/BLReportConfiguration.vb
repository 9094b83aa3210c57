Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLReportConfiguration
        Inherits IdRecord(Of ReportConfiguration)

        Function GetAllClientReportConfig(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ReportConfiguration)
            ' Paged within the client; RecordCount receives the total from JtPage.
            Return JtPage("ClientID = ?", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId)
        End Function

        Function GetClientReportConfigByID(ID As Integer) As ReportConfiguration
            Return ById(ID)
        End Function

        ''' One configuration per client, product and checklist (else 0).
        Function SaveReportConfiguration(objData As ReportConfiguration) As Integer
            ' The own ID is excluded so an edit doesn't clash with itself; a second configuration
            ' for the same client, product and checklist returns 0 without saving.
            If Rows("ClientID = ? AND ProductID = ? AND ChecklistID = ? AND ID <> ?", objData.ClientID, objData.ProductID, objData.ChecklistID, objData.ID).Any() Then Return 0
            Return Save(objData)
        End Function

        Function DeleteReportConfiguration(ID As Integer) As Boolean
            Return Delete(ID)
        End Function

        Function GetReportFormat() As List(Of PI.Data.ReportFormat)
            ' Returns every format, unfiltered, in description order.
            Return DataHelper.Query(Of PI.Data.ReportFormat)("SELECT * FROM ReportFormat ORDER BY Description")
        End Function
    End Class
End Namespace
