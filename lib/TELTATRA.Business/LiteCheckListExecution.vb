Namespace TELTATRA.Business
    Partial Public Class LiteCheckListExecution
        Function ValidateMultipleAnswer(executionId As Long, executionDetailsId As Long, parent As Long) As Boolean
            ' True when BLCheckListExecutionDetails.ValidateMultipleAnswerList returns no rows for
            ' the execution, the answer and the parent.
            Return New BLCheckListExecutionDetails().ValidateMultipleAnswerList(executionId, executionDetailsId, parent).Count = 0
        End Function

        ''' The inspection's answers with the answer pPI_ChecklistConfiguration, or (pParentId not 0) any answer of that question, with their images; other ids 0: any. Returns the answers deleted.
        Function DeleteExecutionDetailsIPad(pProjectServiceID As Long, pProjectID As Long, pChecklistId As Long, pUserId As Long, pAgendamentorID As Long, pPI_ChecklistConfiguration As Long, pProjectObjectID As Long, pParentId As Long) As Long
            ' Each "? IN (0, column)" makes an id of 0 match any value. The last condition matches
            ' answers on configuration pPI_ChecklistConfiguration, or, when pParentId is not 0,
            ' any answer whose configuration's ParentId is pParentId. For example, 0 and 15 delete
            ' every answer under question 15.
            Dim answers = "SELECT d.ID FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution JOIN CheckListConfig a ON a.ID = ID_PI_ChecklistConfiguration JOIN Schedule s ON scheduleId = ID_CH_tblAgendamentor " &
                "WHERE scheduleId = ? AND ? IN (0, ID_ProjectService) AND ? IN (0, ID_Project) AND ? IN (0, e.ID_PI_Checklist) AND ? IN (0, establishmentId) AND (a.ID = ? OR ? <> 0 AND a.ParentId = ?)"
            ' The values follow the placeholder order; pParentId is bound twice for its two uses.
            Dim values As Object() = {pAgendamentorID, pProjectServiceID, pProjectID, pChecklistId, pProjectObjectID, pPI_ChecklistConfiguration, pParentId, pParentId}
            ' Images go first because the subquery finds their answer ids only while those answers
            ' still exist.
            DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails IN (" & answers & ")", values)
            ' Returns the number of answer rows deleted; deleted images are not counted.
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionDetails WHERE ID IN (" & answers & ")", values)
        End Function
    End Class
End Namespace
