Namespace TELTATRA.Business
    ''' Which report format a client's product and checklist use; IsDefault marks the defaults.
    Public Class BLClientReportsConfiguration
        Inherits ConfigRecord(Of BLClientReportsConfiguration)
        Property ClientReportsConfigurationId As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property CheckListId As Integer
        Property ID_ReportFormats As Integer
        Property IsDefault As Boolean

        ''' <summary>
        ''' Not a table column here: GetClientReportConfiguration fills it from the product's
        ''' PIServiceTypes Description.
        ''' </summary>
        Property ProductName As String

        ''' <summary>
        ''' ifnull(..., 0) on both sides makes NULL and 0 equal: a stored NULL ProductId matches a
        ''' passed 0 or Nothing, and the same holds for CheckListId.
        ''' </summary>
        Private Const SameChoice = "ClientId = ? AND ifnull(ProductId, 0) = ifnull(?, 0) AND ifnull(CheckListId, 0) = ifnull(?, 0)"

        ''' clientId 0: the technician's client; the filter: in the product's name.
        Function GetClientReportConfiguration(technicianId As Long, clientId As Integer, filterCondition As String) As List(Of BLClientReportsConfiguration)
            ' A clientId of 0 becomes NULL through nullif, so ifnull falls back to the
            ' technician's client. The LEFT JOIN keeps rows with no product, and their name is
            ' compared as ''.
            Return DataHelper.Query(Of BLClientReportsConfiguration)("SELECT r.*, Description AS ProductName FROM ClientReportsConfiguration r LEFT JOIN PIServiceTypes ON PIServiceTypesId = ProductId WHERE r.ClientId = ifnull(nullif(?, 0), (SELECT clientId FROM Users WHERE UserId = ?)) AND ifnull(Description, '') LIKE ?",
                                                                     clientId, technicianId, DataHelper.Contains(filterCondition))
        End Function

        ''' 0 where the client's product and checklist have the format, or a default as this one is, in another row; else pData gets its id.
        Function SaveClientReportConfiguration(ByRef pData As BLClientReportsConfiguration) As Long
            ' Arguments follow the placeholders: client, product, checklist, format, then
            ' IsDefault. 'IsDefault AND ?' counts other defaults only when pData is itself a
            ' default. Saving a non-default with format 3 beside a default with format 5 counts 0,
            ' while saving a second default counts 1.
            pData.ClientReportsConfigurationId = SaveRecord(pData, CountOthers(pData.ClientReportsConfigurationId, SameChoice & " AND (ID_ReportFormats = ? OR IsDefault AND ?)", pData.ClientId, pData.ProductId, pData.CheckListId, pData.ID_ReportFormats, pData.IsDefault), Nothing)
            Return pData.ClientReportsConfigurationId
        End Function

        Function DeleteClientReportsConfiguration(id As Long) As Long
            Return DeleteRows(id)
        End Function

        Function CheckDuplicationForClientReportsConfig(clientId As Integer, id_ReportFormats As Long) As Integer
            ' Counts across all products and checklists of the client, unlike the two checks
            ' below.
            Return Rows("ClientId = ? AND ID_ReportFormats = ?", clientId, id_ReportFormats).Count
        End Function

        Function CheckDuplicationDefaultClientReportsConfig(clientId As Integer, productId As Integer?, checkListId As Integer?) As Boolean
            Return Rows(SameChoice & " AND IsDefault", clientId, productId, checkListId).Any()
        End Function

        Function CheckDuplicateReportsConfiguration(clientId As Integer, productId As Integer?, checkListId As Integer?, reportFormatId As Long) As Boolean
            Return Rows(SameChoice & " AND ID_ReportFormats = ?", clientId, productId, checkListId, reportFormatId).Any()
        End Function
    End Class
End Namespace
