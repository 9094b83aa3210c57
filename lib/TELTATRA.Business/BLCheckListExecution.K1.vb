Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' Saves the answer (one per question, repeat question and order, repeat level and order of the execution) with the formula result given; error 1: inspection completed or question not in its checklist.
        ''' tagReferenceCount gets the number of the execution's answers to the question.
        Function SaveExecution(scheduleId As Integer, userId As Integer, questionId As Long, scale As Decimal, observations As String, riskFactorId As Long, correctiveAction As String, ByRef errorCode As Long, formulaResultsHeaderId As Long, nonConformity As String, longitude As String, lattitude As String,
                               ByRef checklistExecutionId As Long, objectSubCategoryId As Long, repeatQuestionsGroupId As Long, cascadingDropDownValues As String, inspectionAssetsId As Long, isOnline As Boolean, ByRef tagReferenceCount As Integer,
                               repeatQuestionId As String, repeatOrder As Integer?, isDisagree As Boolean, numericStepper As Boolean, alternateText As String, internalTableId As Long, freeText As String, repeatLevelId As String, repeatLevelOrder As Integer, formulaResultData As FormulaResultHeader) As Long
            Dim execution = DataHelper.QueryFirst(Of BLCheckListExecution)("SELECT x.*, scheduleId AS ID_CH_tblAgendamentor, entityId AS ID_Project, (SELECT min(p.scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS ID_ProjectService, checklistId AS ID_PI_Checklist " &
                "FROM ScheduleView s JOIN CheckListConfig c ON c.ID_PI_Checklist = checklistId LEFT JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId WHERE scheduleId = ? AND c.ID = ? AND status IS NOT 'Completed'", scheduleId, questionId)
            errorCode = If(execution Is Nothing, 1, 0)
            If execution Is Nothing Then Return 0
            execution.StartDate = If(execution.StartDate, Date.Now)
            checklistExecutionId = DataHelper.Save("ChecklistExecution", execution)
            If formulaResultData IsNot Nothing Then formulaResultsHeaderId = DataHelper.Save("FormulaResultHeader", formulaResultData)
            Dim answer As New BLCheckListExecutionDetails With {.ID_PI_ChecklistExecution = checklistExecutionId, .ID_PI_ChecklistConfiguration = questionId, .RepeatQuestionId = If(repeatQuestionId, ""), .RepeatOrder = repeatOrder.GetValueOrDefault(), .RepeatLevelId = If(repeatLevelId, ""), .RepeatLevelOrder = repeatLevelOrder,
                .Scale = scale, .Observations = observations, .ID_PI_tblMastRiskFactor = riskFactorId, .CorrectiveAction = correctiveAction, .ID_PI_FormulaResultsHeader = formulaResultsHeaderId, .NonConfirmation = nonConformity, .UserID = userId, .Longitude = longitude, .Lattitude = lattitude,
                .ID_PI_ObjectSubCategory = objectSubCategoryId, .ID_RepeatQuestionsGroup = repeatQuestionsGroupId, .ID_CascadingDropDownValues = cascadingDropDownValues, .ID_PI_InspectionAssets = inspectionAssetsId, .IsOnline = isOnline,
                .IsDisagree = isDisagree, .NumericStepper = numericStepper, .AlternateText = alternateText, .ID_InternalTable = internalTableId, .FreeText = freeText}
            answer.ID = Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND ID_PI_ChecklistConfiguration = ? AND ifnull(RepeatQuestionId, '') = ? AND ifnull(RepeatOrder, 0) = ? AND ifnull(RepeatLevelId, '') = ? AND ifnull(RepeatLevelOrder, 0) = ?",
                checklistExecutionId, questionId, answer.RepeatQuestionId, answer.RepeatOrder, answer.RepeatLevelId, repeatLevelOrder))
            SaveExecution = DataHelper.Save("ChecklistExecutionDetails", answer)
            tagReferenceCount = Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND ID_PI_ChecklistConfiguration = ?", checklistExecutionId, questionId))
        End Function
    End Class
End Namespace
