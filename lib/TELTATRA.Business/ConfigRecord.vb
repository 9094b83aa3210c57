Namespace TELTATRA.Business
    ''' BLx: table x, key xId. Insert and Update both save (insert while the key is 0).
    Public Class ConfigRecord(Of T As New)
        ''' <summary>
        ''' The table name is the type name without its first two characters, computed once for each
        ''' T; for example, T = BLDocNoManager gives DocNoManager, and its key column is
        ''' DocNoManagerId.
        ''' </summary>
        Private Shared ReadOnly Table As String = GetType(T).Name.Substring(2)

        Protected Shared Function Rows(condition As String, ParamArray values As Object()) As List(Of T)
            ' The condition text is appended to the SQL as written, and its ? placeholders take
            ' the values in order.
            Return DataHelper.Query(Of T)("SELECT * FROM " & Table & " WHERE " & condition, values)
        End Function

        Protected Shared Function ById(id As Long) As List(Of T)
            Return Rows(Table & "Id = ?", id)
        End Function

        Protected Shared Function CountOthers(id As Long, condition As String, ParamArray values As Object()) As Integer
            ' The id becomes the first parameter because its ? comes before the condition's; the
            ' parentheses keep an OR in the condition from bypassing the id test. For example,
            ' CountOthers(5, "Code = ?", "A") runs "... Id <> ? AND (Code = ?)" with {5, "A"}.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM " & Table & " WHERE " & Table & "Id <> ? AND (" & condition & ")", {CObj(id)}.Concat(values).ToArray()))
        End Function

        Protected Shared Function PageOf(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, sorting As String, filter As String) As List(Of T)
            ' The filter always goes to Description LIKE through DataHelper.Contains, and
            ' DataHelper.Page passes recordCount back to the caller by reference.
            Return DataHelper.Page(Of T)("SELECT * FROM " & Table & " WHERE Description LIKE ?", pageIndex, pageSize, recordCount, sorting, DataHelper.Contains(filter))
        End Function

        Protected Shared Function SaveRecord(item As T, duplicates As Integer, ByRef messageKey As String) As Long
            ' Any positive duplicates count, such as one from CountOthers, stops the save before
            ' DataHelper.Save runs.
            If duplicates > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            Dim id = DataHelper.Save(Table, item)
            ' An id of 0 from DataHelper.Save is reported as RecordNotFound.
            messageKey = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return id
        End Function

        Protected Shared Function SaveMessage(item As T, duplicates As Integer) As String
            Dim messageKey = ""
            ' The saved id is discarded; only the message key is returned.
            SaveRecord(item, duplicates, messageKey)
            Return messageKey
        End Function

        ''' Inserts the item unless a row meets the condition; returns the rows inserted.
        Protected Shared Function InsertUnless(item As T, condition As String, ParamArray values As Object()) As Integer
            ' The check and the insert are separate statements.
            If Rows(condition, values).Any() Then Return 0
            DataHelper.Insert(Table, item)
            Return 1
        End Function

        Protected Shared Function DeleteRows(id As Long) As Integer
            Return DataHelper.Execute("DELETE FROM " & Table & " WHERE " & Table & "Id = ?", id)
        End Function

        Protected Shared Function DeleteRecord(id As Long) As String
            ' This depends on DeleteRows returning the number of rows deleted.
            Return If(DeleteRows(id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Protected Shared Function DeleteWhere(condition As String, ParamArray values As Object()) As String
            Return If(DataHelper.Execute("DELETE FROM " & Table & " WHERE " & condition, values) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function
    End Class
End Namespace
