Namespace TELTATRA.Business
    Partial Public Class BLSimpleExecution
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
