Namespace TELTATRA.Business
    ''' A question of a checklist with the answer an inspection gave it.
    Partial Public Class BLSimpleExecution
        Property QuestionId As Long
        Property Question As String
        Property AnswerId As Long?
        Property Answer As String
        Property ExecutionDetailsId As Long?
        Property Observations As String

        ''' Questions: the nodes with answers below them, a row per answer given, from row pStartIndex (from 0).
        Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
            Return DataHelper.Query(Of BLSimpleExecution)("SELECT q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer, d.ID AS ExecutionDetailsId, d.Observations FROM CheckListConfig q " &
                "LEFT JOIN (SELECT d.* FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) d ON d.ID_PI_ChecklistConfiguration IN (SELECT ID FROM CheckListConfig WHERE ParentId = q.ID) " &
                "LEFT JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration WHERE q.ID_PI_Checklist = ? AND q.ID IN (SELECT ParentId FROM CheckListConfig) ORDER BY q.ParentId, q.SortOrder, q.ID LIMIT ? OFFSET ?", pAgendamentoId, pCheckListID, pageSize, pStartIndex)
        End Function
    End Class
End Namespace
