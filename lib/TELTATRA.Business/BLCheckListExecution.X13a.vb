Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' The inspection's answers: positive (answer marked IsPositive), negative (a non-conformity recorded) and the other ones; returns them all.
        Shared Function GetPositiveNegativeCount(pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer
            Dim counts = DataHelper.QueryFirst(Of BLStatistics)("SELECT count(d.ID) AS AnswerCount, total(a.IsPositive) AS PositiveCount, total(NOT a.IsPositive AND ifnull(d.NonConfirmation, '') <> '') AS NegativeCount FROM ChecklistExecutionDetails d " &
                "JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration WHERE e.ID_CH_tblAgendamentor = ?", pAgendamentorId)
            pPositiveCount = counts.PositiveCount
            pNegativeCount = counts.NegativeCount
            pGeneral = counts.AnswerCount - counts.PositiveCount - counts.NegativeCount
            Return counts.AnswerCount
        End Function
    End Class
End Namespace
