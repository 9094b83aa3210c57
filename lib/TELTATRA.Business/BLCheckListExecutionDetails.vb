Namespace TELTATRA.Business
    ''' <summary>
    ''' One answer row of a checklist execution, plus fields that the report, risk and aggregate
    ''' queries fill through column aliases. Every method reads or writes through DataHelper, and
    ''' none of the instance methods uses a field of the object it is called on.
    ''' </summary>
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

        ''' <summary>
        ''' Each argument binds, in order, to one Filter placeholder: questionId to
        ''' ID_PI_ChecklistConfiguration, checklistId to ID_PI_Checklist, and so on through
        ''' projectServiceId to ID_ProjectService. A 0 leaves that column unfiltered. The trailing "
        ''' AND d.ID" drops LEFT JOIN rows for executions that have no answer, so only real answer
        ''' rows come back. No ORDER BY is given, so callers that take the last row get whatever
        ''' order the database returns.
        ''' </summary>
        Shared Function GetExecutionDetailsdata(questionId As Long, checklistId As Long, executionDetailsId As Long, executionId As Long, scheduleId As Integer, projectId As Integer, projectServiceId As Integer) As List(Of BLCheckListExecutionDetails)
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.*" & Filter & " AND d.ID", questionId, checklistId, executionDetailsId, executionId, scheduleId, projectId, projectServiceId)
        End Function

        Shared Function DeleteCheckListExecutionDetails(executionDetailsId As Long) As Boolean
            ' True only when a row with that id existed and was removed; an unknown id gives
            ' False.
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionDetails WHERE ID = ?", executionDetailsId) > 0
        End Function

        ''' The last non-conformity found.
        Shared Function GetAlert(questionId As Long) As String
            ' Searches this question's answers across every execution. VB's <> treats Nothing as
            ' "", so null and empty NonConfirmation values are both skipped, and ?. yields Nothing
            ' when no answer qualifies.
            Return GetExecutionDetailsdata(questionId, 0, 0, 0, 0, 0, 0).LastOrDefault(Function(d) d.NonConfirmation <> "")?.NonConfirmation
        End Function

        Function ValidateMultipleAnswerList(executionId As Long, executionDetailsId As Long, parent As Long) As List(Of BLCheckListExecutionDetails)
            ' Returns the other answers in the same execution whose configuration has ParentId =
            ' parent, which are the sibling answers of one question. The row executionDetailsId
            ' itself is excluded.
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.* FROM ChecklistExecutionDetails d JOIN CheckListConfig c ON c.ID = ID_PI_ChecklistConfiguration WHERE ID_PI_ChecklistExecution = ? AND d.ID <> ? AND ParentId = ?", executionId, executionDetailsId, parent)
        End Function

        ''' Questions: nodes without children.
        Function GetQuestionsCount(executionId As Long, checklistId As Long) As String
            ' Builds "answered/total". The left side counts this execution's answer rows, so two
            ' answers to one question count twice. The right side counts the checklist's
            ' configuration nodes that are no other node's ParentId. For example, 3 answer rows
            ' and 10 such nodes give "3/10".
            Return GetExecutionDetailsdata(0, 0, 0, executionId, 0, 0, 0).Count & "/" & DataHelper.Scalar("SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ID NOT IN (SELECT ParentId FROM CheckListConfig)", checklistId)
        End Function

        Function GetLastExecutedData(executionId As Long) As String
            ' Returns the configuration id of the last answer row, in the order returned, as a
            ' string. The result is Nothing when the execution has no answers.
            Return GetExecutionDetailsdata(0, 0, 0, executionId, 0, 0, 0).LastOrDefault()?.ID_PI_ChecklistConfiguration.ToString()
        End Function

        Function UpdateFormulaResult(executionDetailsId As Long, formulaResultsHeaderId As Long) As Boolean
            ' Links the answer to a formula results header; True only if the row exists.
            Return DataHelper.Execute("UPDATE ChecklistExecutionDetails SET ID_PI_FormulaResultsHeader = ? WHERE ID = ?", formulaResultsHeaderId, executionDetailsId) > 0
        End Function

        Shared Function GetRiskFactorForRelavantScale(scale As Integer) As List(Of BLCheckListExecutionDetails)
            ' Aliases map the RiskScale and RiskFactor columns onto this class's properties, so
            ' each item is one risk factor at the given scale rather than an answer row.
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT RiskFactorId AS ID_PI_tblMastRiskFactor, ScaleId AS Scale, Description AS RiskFactor, ScaleValue FROM RiskScale JOIN RiskFactor USING (RiskFactorId) WHERE ScaleId = ?", scale)
        End Function

        ''' Turns a negative answer into its question's positive one (the option marked IsPositive); returns the rows changed.
        Function ChangeResponseToPositive(clientId As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, executionDetailsId As Long) As Long
            ' Looks for p, an option with the same ParentId as the answered option a. It finds one
            ' only when a is not positive and p is; an answer that is already positive, or a
            ' question with no positive option, gives no row.
            Dim positive = DataHelper.Scalar("SELECT p.ID FROM ChecklistExecutionDetails d JOIN CheckListConfig a ON a.ID = ID_PI_ChecklistConfiguration JOIN CheckListConfig p USING (ParentId) WHERE d.ID = ? AND NOT a.IsPositive AND p.IsPositive", executionDetailsId)
            ' The trailing "? NOT NULL" binds positive a second time, so when no positive option
            ' was found nothing is updated and 0 is returned. Otherwise the answer is repointed to
            ' the positive option, its non-conformity is cleared and the technician is recorded as
            ' UserID.
            Return DataHelper.Execute("UPDATE ChecklistExecutionDetails SET ID_PI_ChecklistConfiguration = ?, NonConfirmation = NULL, UserID = ? WHERE ID = ? AND ? NOT NULL", positive, technicianId, executionDetailsId, positive)
        End Function

        ''' <summary>
        ''' These four are set only through aliases: Question and Answer by
        ''' GetCheckListExecutionReportProcessData, and the two counts by
        ''' CalculateRiskFactor_ScaleWise.
        ''' </summary>
        Property Question As String
        Property Answer As String
        Property SatisfiedCount As Integer
        Property NotSatisfiedCount As Integer

        Shared Function GetProjectDetailsForCheckListExecutionDetails(ProjectObjectId As Integer, TechnicoId As Integer, Serviceid As Integer) As List(Of BLCheckListExecutionDetails)
            ' The three arguments bind, in order, to the placeholders in
            ' BLCheckListExecution.OfObject, which is appended after the join. Rows come back in
            ' detail-id order.
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.* FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution" & BLCheckListExecution.OfObject & " ORDER BY d.ID", ProjectObjectId, TechnicoId, Serviceid)
        End Function

        ''' Per scale and risk factor: the answers that satisfy the requirement (positive) and those that do not.
        Function CalculateRiskFactor_ScaleWise(executionId As Long, projectServiceId As Long) As List(Of BLCheckListExecutionDetails)
            ' Groups answers by scale and risk factor. sum(a.IsPositive) counts the positive
            ' options and sum(NOT a.IsPositive) counts the rest. For example, scale 2 and factor 5
            ' with answers positive, positive, negative give SatisfiedCount 2 and
            ' NotSatisfiedCount 1. A projectServiceId of 0 skips the service check, and RiskFactor
            ' is null when no factor row matches.
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.Scale, d.ID_PI_tblMastRiskFactor, r.Description AS RiskFactor, sum(a.IsPositive) AS SatisfiedCount, sum(NOT a.IsPositive) AS NotSatisfiedCount FROM ChecklistExecutionDetails d " &
                "JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN RiskFactor r ON r.RiskFactorId = d.ID_PI_tblMastRiskFactor " &
                "WHERE e.ID = ? AND ? IN (0, e.ID_ProjectService) GROUP BY d.Scale, d.ID_PI_tblMastRiskFactor ORDER BY d.Scale", executionId, projectServiceId)
        End Function

        ''' Per checklist of the project's object (any object, where 0): its inspections, those executed and those completed.
        Function GetChecklistExecutionCounts(projectId As Long, projectObjectId As Long) As List(Of ChecklistExecutionStatus)
            ' Works from the schedules of establishments whose entityId is projectId.
            ' InspectionCount counts distinct schedules, ExecutedCount the distinct schedules with
            ' at least one execution, and CompletedCount those whose status is 'Completed'. For
            ' example, 4 schedules with 3 executed and 1 completed give 4, 3, 1. The LEFT JOINs
            ' keep schedules whose checklist or execution is missing.
            Return DataHelper.Query(Of ChecklistExecutionStatus)("SELECT s.checklistId, checklistName, count(DISTINCT scheduleId) AS InspectionCount, count(DISTINCT e.ID_CH_tblAgendamentor) AS ExecutedCount, count(DISTINCT CASE s.status WHEN 'Completed' THEN scheduleId END) AS CompletedCount " &
                "FROM Schedule s JOIN Establishment o USING (establishmentId) LEFT JOIN Checklist c ON c.checklistId = s.checklistId LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = scheduleId " &
                "WHERE o.entityId = ? AND ? IN (0, establishmentId) GROUP BY s.checklistId ORDER BY checklistName", projectId, projectObjectId)
        End Function

        ''' The execution's answers with their questions, in the checklist's order; the summary report only the negative ones.
        Function GetCheckListExecutionReportProcessData(executionId As Long, detailReport As Boolean) As List(Of BLCheckListExecutionDetails)
            ' When detailReport is True the condition always holds; when it is False only
            ' non-positive answers remain. Question is null for an option without a parent. Rows
            ' are ordered by question SortOrder, then option SortOrder, then detail id.
            Return DataHelper.Query(Of BLCheckListExecutionDetails)("SELECT d.*, a.Description AS Answer, q.Description AS Question FROM ChecklistExecutionDetails d JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration " &
                "LEFT JOIN CheckListConfig q ON q.ID = a.ParentId WHERE d.ID_PI_ChecklistExecution = ? AND (? OR NOT a.IsPositive) ORDER BY q.SortOrder, a.SortOrder, d.ID", executionId, detailReport)
        End Function

        Property RepeatQuestionId As String
        Property RepeatOrder As Integer
        Property RepeatLevelId As String
        Property RepeatLevelOrder As Integer
        Property IsDisagree As Boolean
        Property NumericStepper As Boolean
        Property AlternateText As String
        Property ID_InternalTable As Long
        Property FreeText As String
        Property ID_PI_ObjectSubCategory As Long
        Property ID_RepeatQuestionsGroup As Long
        ''' Ids of CascadingDropdown values, separated by commas.
        Property ID_CascadingDropDownValues As String
        Property ID_PI_InspectionAssets As Long
        Property IsOnline As Boolean

        Function GetExecutionDetailsdata(executionDetailsId As Long) As BLCheckListExecutionDetails
            ' Instance overload of the Shared seven-argument method. It reads one row by id
            ' straight from ChecklistExecutionDetails, without the join to ChecklistExecution.
            Return DataHelper.QueryFirst(Of BLCheckListExecutionDetails)("SELECT * FROM ChecklistExecutionDetails WHERE ID = ?", executionDetailsId)
        End Function

        ''' The descriptions of the answer's cascading values, comma-separated.
        Function GetCascadingValuesByExecutionID(executionDetailsId As Long) As String
            ' Wrapping both the stored list and each id in commas makes LIKE match whole ids only.
            ' For "3,15", the string ",3,15," matches '%,15,%' but not '%,5,%'. Descriptions are
            ' joined from a subquery sorted by id, and Convert.ToString turns a Nothing or DBNull
            ' result into "".
            Return Convert.ToString(DataHelper.Scalar("SELECT group_concat(Description, ',') FROM (SELECT c.Description FROM CascadingDropdown c JOIN ChecklistExecutionDetails d ON ',' || d.ID_CascadingDropDownValues || ',' LIKE '%,' || c.ID || ',%' WHERE d.ID = ? ORDER BY c.ID)", executionDetailsId))
        End Function

        Shared Function GetExecutionDetailsByScheduleID(scheduleId As Long) As List(Of BLCheckListExecutionDetails)
            ' The schedule is the only filter; the other six arguments are 0.
            Return GetExecutionDetailsdata(0, 0, 0, 0, scheduleId, 0, 0)
        End Function

        Shared Function GetExecutionDetails(scheduleIds As List(Of Long)) As List(Of ProjectsExecutionDetailsList)
            ' Runs one query per schedule id and keeps the input order. A repeated id yields a
            ' repeated entry, and an empty list gives an empty result.
            Return scheduleIds.Select(Function(scheduleId) New ProjectsExecutionDetailsList With {.ScheduleId = scheduleId, .ExecutionDetails = GetExecutionDetailsByScheduleID(scheduleId)}).ToList()
        End Function

        ''' The inspection's answers to the question.
        Shared Function GetExecutionObservationData(scheduleId As Integer, questionId As Long) As List(Of BLCheckListExecutionDetails)
            ' Filters by both the schedule and the answered configuration.
            Return GetExecutionDetailsdata(questionId, 0, 0, 0, scheduleId, 0, 0)
        End Function
    End Class
End Namespace
