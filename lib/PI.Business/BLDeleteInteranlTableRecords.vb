Namespace PI.Business.BaseAttributes
    ''' A product's records in the internal (configuration) tables.
    Public Class BLDeleteInteranlTableRecords
        ''' Each internal table type: its table and product column.
        Private Shared ReadOnly ProductTables As New Dictionary(Of String, String) From {{"Documents", "ProductId"}, {"EntityProduct", "ProductID"}, {"ReportTemplate", "ProductId"},
            {"ProductSettings", "ProductId"}, {"UserSettings", "ProductId"}, {"ChecklistManagement", "ProductId"}, {"DocNo_ProductMapping", "ProductId"}}

        ''' The type's table; every one for an empty type.
        Private Shared Function TablesOf(internalTableType As String) As IEnumerable(Of KeyValuePair(Of String, String))
            ' An empty or Nothing type matches all seven entries. A type that is not a key matches
            ' none, so both methods below then run no SQL and return False.
            Return ProductTables.Where(Function(table) String.IsNullOrEmpty(internalTableType) OrElse table.Key = internalTableType)
        End Function

        Function chkProductDependency(PIServiceTypeId As Long, internalTableType As String) As Boolean
            ' Table and column names come from the fixed dictionary, and only the product id is
            ' bound. Any stops at the first table with a row, so the tables after it are not
            ' queried.
            Return TablesOf(internalTableType).Any(Function(table) Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM " & table.Key & " WHERE " & table.Value & " = ?", PIServiceTypeId)) > 0)
        End Function

        Function DeleteProductRecords(PIServiceTypeId As Long, internalTableType As String) As Boolean
            ' Sum runs every DELETE and adds up the affected-row counts. For example, an empty
            ' type with two Documents rows and one UserSettings row gives 3 > 0, so True.
            Return TablesOf(internalTableType).Sum(Function(table) DataHelper.Execute("DELETE FROM " & table.Key & " WHERE " & table.Value & " = ?", PIServiceTypeId)) > 0
        End Function
    End Class
End Namespace
