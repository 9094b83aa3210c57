Imports PI.Entity

Namespace PI.Business
    ''' Files imported for KPIs: the file types that feed each KPI (KpiMapping), the KPI's report columns and the stores the files name.
    Public Class BLGalrotroDashboard
        Private Shared Function Saved(rows As Integer) As String
            Return If(rows > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Private Shared Function Deleted(rows As Integer) As String
            Return If(rows > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        ''' The files of the KPI (by id or name) processed by the process type.
        Function GetFileProcessedDetails(kpiName As String, kpiId As Integer, typeOfProcess As String) As Integer
            Return Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM FileProcessing WHERE (KpiId = ? OR KpiName = ?) AND TypeOfProcess = ?", kpiId, kpiName, typeOfProcess))
        End Function

        Function GetFileProcessing() As List(Of FileProcessing)
            Return DataHelper.Query(Of FileProcessing)("SELECT * FROM FileProcessing ORDER BY ProcessedDate DESC")
        End Function

        Function GetFileTypesBasedOnKPI(kpiId As Integer) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT f.FileTypeId AS Id, f.Description AS Name FROM FileType f JOIN KpiMapping m USING (FileTypeId) WHERE m.KpiId = ? ORDER BY f.Description", kpiId)
        End Function

        ''' The header line of the KPI's file type ("" where the KPI has no such file type).
        Function GetFileHeaders(kpiId As Integer, fileTypeDescription As String) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT f.Headers FROM FileType f JOIN KpiMapping m USING (FileTypeId) WHERE m.KpiId = ? AND f.Description = ?", kpiId, fileTypeDescription))
        End Function

        Function GetKPIMappingTable() As List(Of KpiMapping)
            Return DataHelper.Query(Of KpiMapping)("SELECT m.*, f.Description AS FileTypeDescription FROM KpiMapping m LEFT JOIN FileType f USING (FileTypeId) ORDER BY m.KpiId, f.Description")
        End Function

        ''' Maps each file type of the comma-separated ids to the KPI (under the KPI's name), but those mapped already.
        Function GetKPIMapping(fileTypes As String, kpiId As String) As String
            Dim mapped = fileTypes.Split(","c).Sum(Function(fileTypeId) DataHelper.Execute("INSERT INTO KpiMapping (KpiId, KpiName, FileTypeId) SELECT ?, (SELECT KpiName FROM KpiMapping WHERE KpiId = ?), FileTypeId FROM FileType " &
                "WHERE FileTypeId = ? AND FileTypeId NOT IN (SELECT FileTypeId FROM KpiMapping WHERE KpiId = ?)", kpiId, kpiId, fileTypeId.Trim(), kpiId))
            Return If(mapped > 0, "RecordSavedSuccessfully", "RecordAlreadyExists")
        End Function

        ''' Renames the KPI of the mapping (in all its mappings).
        Function EditKPIMappingTable(id As String, kpiName As String) As String
            Return Saved(DataHelper.Execute("UPDATE KpiMapping SET KpiName = ? WHERE KpiId = (SELECT KpiId FROM KpiMapping WHERE KpiMappingId = ?)", kpiName, id))
        End Function

        Function DeleteKPIMappingTable(id As String) As String
            Return Deleted(DataHelper.Execute("DELETE FROM KpiMapping WHERE KpiMappingId = ?", id))
        End Function

        Function GetReportColumn(kpiId As Integer, languageId As Integer) As List(Of ReportColumn)
            Return DataHelper.Query(Of ReportColumn)("SELECT * FROM ReportColumn WHERE KpiId = ? AND LanguageId = ? ORDER BY ColumnOrder", kpiId, languageId)
        End Function

        ''' The column moves from formerColumnOrder to columnOrder: the KPI's column (in the language) that had columnOrder takes formerColumnOrder.
        Function EditReportColumn(id As String, displayColumnName As String, columnOrder As String, filter As Boolean, aggregator As Boolean, summarize As Boolean, kpiId As String, formerColumnOrder As String, languageId As Integer) As String
            Dim changed = DataHelper.Execute("UPDATE ReportColumn SET DisplayColumnName = ?, ColumnOrder = ?, IsFilter = ?, IsAggregator = ?, IsSummarize = ? WHERE ReportColumnId = ? AND KpiId = ? AND LanguageId = ?",
                                             displayColumnName, columnOrder, filter, aggregator, summarize, id, kpiId, languageId)
            If changed > 0 Then DataHelper.Execute("UPDATE ReportColumn SET ColumnOrder = ? WHERE KpiId = ? AND LanguageId = ? AND ColumnOrder = ? AND ReportColumnId <> ?", formerColumnOrder, kpiId, languageId, columnOrder, id)
            Return Saved(changed)
        End Function

        Function GetStoreTableData(fileTypeId As String) As List(Of Store)
            Return DataHelper.Query(Of Store)("SELECT * FROM Store WHERE FileTypeId = ? ORDER BY StoreName", fileTypeId)
        End Function

        Function EditStoreMappingTable(id As String, importName As String) As String
            Return Saved(DataHelper.Execute("UPDATE Store SET ImportName = ? WHERE StoreId = ?", importName, id))
        End Function

        Function DeleteStoreTable(id As String) As String
            Return Deleted(DataHelper.Execute("DELETE FROM Store WHERE StoreId = ?", id))
        End Function

        ''' Adds the stores to the file type, but those whose import name it has already.
        Function InsertStoreSynonym(stores As List(Of Store), fileTypeId As Long) As String
            Dim inserted = 0
            For Each store In stores.Where(Function(item) DataHelper.Scalar("SELECT 1 FROM Store WHERE FileTypeId = ? AND ImportName = ?", fileTypeId, item.ImportName) Is Nothing)
                store.StoreId = 0
                store.FileTypeId = fileTypeId
                DataHelper.Insert("Store", store)
                inserted += 1
            Next
            Return If(inserted > 0, "RecordSavedSuccessfully", "RecordAlreadyExists")
        End Function

        ''' The store an import name stands for ("" where none).
        Function GetData(importName As String) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT StoreName FROM Store WHERE ImportName = ?", importName))
        End Function
    End Class
End Namespace
