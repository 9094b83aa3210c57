Namespace TELTATRA.Business
    ''' The rows of entity T's table (named as T), keyed ID.
    Public Class IdRecord(Of T As New)
        Private Shared ReadOnly Table As String = GetType(T).Name

        Protected Shared Function Rows(where As String, ParamArray values As Object()) As List(Of T)
            Return DataHelper.Query(Of T)("SELECT * FROM " & Table & " WHERE " & where, values)
        End Function

        Protected Shared Function ById(id As Long) As T
            Return Rows("ID = ?", id).FirstOrDefault()
        End Function

        Protected Shared Function Save(item As T) As Long
            Return DataHelper.Save(Table, item)
        End Function

        Protected Shared Function Delete(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM " & Table & " WHERE ID = ?", id) > 0
        End Function

        ''' jTable's page: pageSize rows from row startIndex (from 0) of those where Description contains the search (and the condition holds); recordCount gets all.
        Protected Shared Function JtPage(where As String, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long, ParamArray values As Object()) As List(Of T)
            Dim count As Integer
            JtPage = DataHelper.Page(Of T)("SELECT * FROM " & Table & " WHERE Description LIKE ? AND " & where, startIndex \ Math.Max(pageSize, 1) + 1, pageSize, count, sorting, {CObj(DataHelper.Contains(search))}.Concat(values).ToArray())
            recordCount = count
        End Function
    End Class
End Namespace
