Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' Who made and last changed the row with that key in a table of the schema; Nothing for any other table name or a missing row.
        Function GetRecordLogInfoByID(tableName As String, id As String) As PI.Entity.RecordLogInfo
            Dim table = DataHelper.Scalar("SELECT name FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", tableName)
            If table Is Nothing Then Return Nothing
            Dim key = If(DataHelper.Scalar("SELECT name FROM pragma_table_info(?) WHERE pk = 1", table), "rowid")
            Dim rows = DataHelper.Table("SELECT * FROM """ & table & """ WHERE """ & key & """ = ?", id).Rows
            If rows.Count = 0 Then Return Nothing
            Dim columnText = Function(name As String) If(rows(0).Table.Columns.Contains(name), Convert.ToString(rows(0)(name)), Nothing)
            Return New PI.Entity.RecordLogInfo With {.TableName = table, .RecordId = id, .CreatedBy = columnText("CreatedBy"), .CreatedDate = columnText("CreatedDate"), .UpdatedBy = columnText("UpdatedBy"), .UpdatedDate = columnText("UpdatedDate")}
        End Function
    End Class
End Namespace
