Namespace TELTATRA.Business
    ''' A checklist's questions (nodes with answers below them) and their answers as an inspection gave them.
    Public Class ExecuteInspection
        Function GetQuestions(pChecklistId As Long) As List(Of ChecklistQuestions)
            ' The parent check runs over the whole CheckListConfig table, not only this checklist.
            ' Ordering by ParentId groups sibling questions before SortOrder orders them.
            Return DataHelper.Query(Of ChecklistQuestions)("SELECT ID AS QuestionId, Description AS Question, ParentId, SortOrder FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ID IN (SELECT ParentId FROM CheckListConfig) ORDER BY ParentId, SortOrder, ID", pChecklistId)
        End Function

        ''' IsSelected: the answer the inspection gave.
        Function GetAnswers(pScheduleId As Long, pQuestionId As Long) As List(Of ChecklistAnswers)
            ' The LEFT JOIN keeps every answer of the question. An answer chosen in several
            ' executions of the same schedule appears once for each matching detail row.
            Return DataHelper.Query(Of ChecklistAnswers)("SELECT a.ID AS AnswerId, a.Description AS Answer, a.IsPositive, d.ID AS ExecutionDetailsId, d.ID IS NOT NULL AS IsSelected, d.Observations FROM CheckListConfig a " &
                "LEFT JOIN (SELECT d.* FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) d ON d.ID_PI_ChecklistConfiguration = a.ID WHERE a.ParentId = ? ORDER BY a.SortOrder, a.ID", pScheduleId, pQuestionId)
        End Function
    End Class
End Namespace
