Namespace TELTATRA.Business
    Public Class BLCheckListExecutionDetails
        Property ID As Long
        Property ID_PI_ChecklistExecution As Long
        Property ID_PI_ChecklistConfiguration As Long
        Property Scale As Integer
        Property Observations As String
        Property ID_PI_tblMastRiskFactor As Long
        Property CorrectiveAction As String
        Property ID_PI_FormulaResultsHeader As Long
        Property NonConfirmation As String
        Property UserID As Long
        Property Longitude As String
        Property Lattitude As String
        Property RiskFactor As String
        Property ScaleValue As String

        ''' Executions e, answers d; each id not 0 narrows them.
        Friend Const Filter = " FROM ChecklistExecution e LEFT JOIN ChecklistExecutionDetails d ON e.ID = ID_PI_ChecklistExecution WHERE ? IN (0, ID_PI_ChecklistConfiguration) AND ? IN (0, ID_PI_Checklist) AND ? IN (0, d.ID) AND ? IN (0, e.ID) AND ? IN (0, ID_CH_tblAgendamentor) AND ? IN (0, ID_Project) AND ? IN (0, ID_ProjectService)"

        Shared Function GetExecutionDetailsdata(questionId As Long, checklistId As Long, executionDetailsId As Long, executionId As Long, scheduleId As Integer, projectId As Integer, projectServiceId As Integer) As List(Of BLCheckListExecutionDetails)
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.*" & Filter & " AND d.ID", questionId, checklistId, executionDetailsId, executionId, scheduleId, projectId, projectServiceId)
        End Function

        Shared Function DeleteCheckListExecutionDetails(executionDetailsId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionDetails WHERE ID = ?", executionDetailsId) > 0
        End Function

        ''' The last non-conformity found.
        Shared Function GetAlert(questionId As Long) As String
            Return GetExecutionDetailsdata(questionId, 0, 0, 0, 0, 0, 0).LastOrDefault(Function(d) d.NonConfirmation <> "")?.NonConfirmation
        End Function

        Function ValidateMultipleAnswerList(executionId As Long, executionDetailsId As Long, parent As Long) As List(Of BLCheckListExecutionDetails)
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.* FROM ChecklistExecutionDetails d JOIN CheckListConfig c ON c.ID = ID_PI_ChecklistConfiguration WHERE ID_PI_ChecklistExecution = ? AND d.ID <> ? AND ParentId = ?", executionId, executionDetailsId, parent)
        End Function

        ''' Questions: nodes without children.
        Function GetQuestionsCount(executionId As Long, checklistId As Long) As String
            Return GetExecutionDetailsdata(0, 0, 0, executionId, 0, 0, 0).Count & "/" & DataHelper.Scalar("SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ID NOT IN (SELECT ParentId FROM CheckListConfig)", checklistId)
        End Function

        Function GetLastExecutedData(executionId As Long) As String
            Return GetExecutionDetailsdata(0, 0, 0, executionId, 0, 0, 0).LastOrDefault()?.ID_PI_ChecklistConfiguration
        End Function

        Function UpdateFormulaResult(executionDetailsId As Long, formulaResultsHeaderId As Long) As Boolean
            Return DataHelper.Execute("UPDATE ChecklistExecutionDetails SET ID_PI_FormulaResultsHeader = ? WHERE ID = ?", formulaResultsHeaderId, executionDetailsId) > 0
        End Function

        Shared Function GetRiskFactorForRelavantScale(scale As Integer) As List(Of BLCheckListExecutionDetails)
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT RiskFactorId AS ID_PI_tblMastRiskFactor, ScaleId AS Scale, Description AS RiskFactor, ScaleValue FROM RiskScale JOIN RiskFactor USING (RiskFactorId) WHERE ScaleId = ?", scale)
        End Function

        ''' Turns a negative answer into its question's positive one (the option marked IsPositive); returns the rows changed.
        Function ChangeResponseToPositive(clientId As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, executionDetailsId As Long) As Long
            Dim positive = DataHelper.Scalar("SELECT p.ID FROM ChecklistExecutionDetails d JOIN CheckListConfig a ON a.ID = ID_PI_ChecklistConfiguration JOIN CheckListConfig p USING (ParentId) WHERE d.ID = ? AND NOT a.IsPositive AND p.IsPositive", executionDetailsId)
            Return DataHelper.Execute("UPDATE ChecklistExecutionDetails SET ID_PI_ChecklistConfiguration = ?, NonConfirmation = NULL, UserID = ? WHERE ID = ? AND ? NOT NULL", positive, technicianId, executionDetailsId, positive)
        End Function
    End Class
End Namespace
