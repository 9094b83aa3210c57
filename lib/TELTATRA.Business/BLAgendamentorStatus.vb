Namespace TELTATRA.Business
    ''' <summary>
    ''' Rows, SaveRecord, CountOthers and PageOf come from ConfigRecord, so each method here only
    ''' supplies its SQL condition and the values to bind.
    ''' </summary>
    Public Class BLAgendamentorStatus
        Inherits ConfigRecord(Of BLAgendamentorStatus)
        Property AgendamentorStatusId As Long
        Property Description As String

        ''' 0: every status.
        Function GetAllAgendamentorStaus(AgendamentorStatusId As Integer) As List(Of BLAgendamentorStatus)
            ' When the argument is 0, the condition '? IN (0, AgendamentorStatusId)' holds for
            ' every row; otherwise it holds only for that id. For example, 7 gives at most the one
            ' status whose id is 7, and an unknown id gives an empty list.
            Return Rows("? IN (0, AgendamentorStatusId) ORDER BY Description", AgendamentorStatusId)
        End Function

        ''' The status's id; 0 where another status has the description or none has the id.
        Function SaveAgedamentorStatus(AgendamentorStatusId As Integer, Description As String) As Integer
            ' The duplicate test is CountOthers over other statuses with the same Description, and
            ' it is handed to SaveRecord together with the new record.
            Return SaveRecord(New BLAgendamentorStatus With {.AgendamentorStatusId = AgendamentorStatusId, .Description = Description}, CountOthers(AgendamentorStatusId, "Description = ?", Description), "")
        End Function

        Function GetPagingAgendamentorStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAgendamentorStatus)
            ' Sorted by Description; recordCount is passed ByRef so PageOf can hand back the
            ' total.
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function
    End Class
End Namespace
