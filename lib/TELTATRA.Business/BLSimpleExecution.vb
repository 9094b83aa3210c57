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

        ''' Each question with each of its answers (the leaves below it); ExecutionDetailsId where the inspection chose that answer.
        Function GetCheckListConfigurationQuestionForIPad(pCheckListId As Long, pAgendaMendorId As Integer) As List(Of BLSimpleExecution)
            Return DataHelper.Query(Of BLSimpleExecution)("SELECT q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer, d.ID AS ExecutionDetailsId, d.Observations FROM CheckListConfig q JOIN CheckListConfig a ON a.ParentId = q.ID " &
                "LEFT JOIN (SELECT d.* FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) d ON d.ID_PI_ChecklistConfiguration = a.ID " &
                "WHERE q.ID_PI_Checklist = ? AND a.ID NOT IN (SELECT ifnull(ParentId, 0) FROM CheckListConfig) ORDER BY q.ParentId, q.SortOrder, q.ID, a.SortOrder, a.ID", pAgendaMendorId, pCheckListId)
        End Function

        Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As List(Of BLSimpleExecution)
            Return GetQuestionAnswers_Paging(pCheckListID, pAgendamentoId, -1, 0)
        End Function

        ''' Questions as GetQuestionAnswers_Paging counts them: the nodes with answers below them.
        Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ID IN (SELECT ParentId FROM CheckListConfig)", pChecklistID))
        End Function
    End Class
End Namespace
