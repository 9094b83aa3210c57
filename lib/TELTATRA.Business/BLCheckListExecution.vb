Namespace TELTATRA.Business
    Public Class BLCheckListExecution
        ''' Numbered as the result the callers pass (3 approved, 2 partially approved, else reproved); stored in Schedule.InspectionResult as A, P or F.
        Public Enum InspectionResult
            Reprovado = 1
            AprovadoParcial = 2
            Aprovado = 3
            ''' <summary>
            ''' These aliases share the values above, so [False] is Reprovado (1) and
            ''' GloballyPositive is Aprovado (3). Each alias stores the same letter as its twin.
            ''' </summary>
            [False] = Reprovado
            GloballyNegative = AprovadoParcial
            GloballyPositive = Aprovado
        End Enum

        Property ID As Long
        ''' <summary>
        ''' This is the scheduleId of the inspection the execution belongs to, as every join in this
        ''' class uses it.
        ''' </summary>
        Property ID_CH_tblAgendamentor As Long
        Property ID_Project As Long
        ''' <summary>
        ''' SaveExecution sets this to the lowest scheduleId with the same object and checklist.
        ''' </summary>
        Property ID_ProjectService As Long
        Property ID_PI_Checklist As Long
        Property StartDate As Date?
        Property EndDate As Date?

        Function GetExecutiondata(questionId As Long, checklistId As Long, executionId As Long, projectId As Integer, projectServiceId As Integer, scheduleId As Integer) As List(Of BLCheckListExecution)
            ' Arguments fill the placeholders of BLCheckListExecutionDetails.Filter in this order,
            ' with the third fixed at 0. DISTINCT keeps each execution once, however many of its
            ' answers match.
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT DISTINCT e.*" & BLCheckListExecutionDetails.Filter, questionId, checklistId, 0, executionId, scheduleId, projectId, projectServiceId)
        End Function

        Function GetAgendamentorExecution(scheduleId As Long) As Integer
            ' Gives the lowest execution id of the inspection.
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(ID) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId))
        End Function

        Function GetAgendamentorChecklistExecution(objectId As Integer, checklistId As Integer) As List(Of BLCheckListExecution)
            ' Gives the executions of every inspection of that object and checklist.
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT e.* FROM ChecklistExecution e JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor WHERE establishmentId = ? AND checklistId = ?", objectId, checklistId)
        End Function

        ''' A project service is an object's checklist, known by its first inspection.
        Function GetprojectServiceId(objectId As Integer, checklistId As Integer) As Integer
            ' The lowest scheduleId of the pair stands for the project service, the same value
            ' SaveExecution stores as ID_ProjectService.
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(scheduleId) FROM Schedule WHERE establishmentId = ? AND checklistId = ?", objectId, checklistId))
        End Function

        ''' Error 1: inspection closed or question not in its checklist.
        Function SaveExecution(scheduleId As Integer, user As Integer, questionId As Long, scale As Integer, observations As String, risk As Long, action As String, formula As Long, ByRef errorCode As Long, Optional nonConformity As String = "", Optional longitude As String = "", Optional lattitude As String = "", Optional ByRef checklistExecutionId As Long = 0) As Long
            ' A row is found only where the inspection is not Completed and the question is in its
            ' checklist. IS NOT also lets a NULL status through. The LEFT JOIN brings in the
            ' inspection's existing execution where there is one.
            Dim execution = DataHelper.QueryFirst(Of BLCheckListExecution)("SELECT x.*, scheduleId AS ID_CH_tblAgendamentor, entityId AS ID_Project, (SELECT min(scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS ID_ProjectService, checklistId AS ID_PI_Checklist FROM Schedule s JOIN Establishment USING (establishmentId) JOIN CheckListConfig c ON c.ID_PI_Checklist = checklistId LEFT JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId WHERE scheduleId = ? AND c.ID = ? AND status IS NOT 'Completed'", scheduleId, questionId)
            errorCode = If(execution Is Nothing, 1, 0)
            If execution Is Nothing Then Return 0
            ' An existing start date is kept, so only the first answer starts the execution now.
            execution.StartDate = If(execution.StartDate, Date.Now)
            ' The execution is saved before the answer so the answer can point at its id. The id
            ' also goes back to the caller.
            checklistExecutionId = DataHelper.Save("ChecklistExecution", execution)
            ' The first stored answer to the question in this execution is reused. Otherwise a new
            ' answer is made, linked to both.
            Dim details = If(BLCheckListExecutionDetails.GetExecutionDetailsdata(questionId, 0, 0, checklistExecutionId, 0, 0, 0).FirstOrDefault(), New BLCheckListExecutionDetails With {.ID_PI_ChecklistExecution = checklistExecutionId, .ID_PI_ChecklistConfiguration = questionId})
            details.Scale = scale : details.Observations = observations : details.ID_PI_tblMastRiskFactor = risk : details.CorrectiveAction = action : details.ID_PI_FormulaResultsHeader = formula : details.NonConfirmation = nonConformity : details.UserID = user : details.Longitude = longitude : details.Lattitude = lattitude
            ' Every answer field passed is overwritten, and the result is the answer's id from
            ' Save.
            Return DataHelper.Save("ChecklistExecutionDetails", details)
        End Function

        Function UpdateChecklistExecutionEndDate(scheduleId As Integer, Optional endDate As Date? = Nothing, Optional checklistId As Long = 0, Optional onlyOpen As Boolean = False) As Boolean
            ' No endDate means now, and a checklistId of 0 covers every checklist. onlyOpen limits
            ' the update to executions with no end date yet. True where at least one row changed.
            Return DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = ? WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_PI_Checklist) AND (? = 0 OR EndDate IS NULL)", If(endDate, Date.Now), scheduleId, checklistId, onlyOpen) > 0
        End Function

        ''' The questions not answered yet; errorCode 4 where there is no such inspection.
        Function InspectionComplete(scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date, ByRef errorCode As String) As List(Of LookupData)
            ' Fills the ByRef counts, price, observation, result and date. A Nothing systemResult
            ' is then read as a missing inspection.
            Call New InspectionStatistics().GetInspectionResult(scheduleId, ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate)
            errorCode = If(systemResult Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            ' Questions that are another's parent are left out. ifnull turns NULL ParentIds into
            ' 0, because a single NULL in a NOT IN list makes the test never true and the query
            ' would return nothing. Questions answered in any execution of the inspection are then
            ' dropped.
            Return DataHelper.Query(Of LookupData)("SELECT ID AS Id, Description AS Name FROM CheckListConfig WHERE ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?) AND ID NOT IN (SELECT ifnull(ParentId, 0) FROM CheckListConfig) " &
                "AND ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) ORDER BY SortOrder", scheduleId, scheduleId)
        End Function

        ''' Ends the technician's executions of the inspection (of the client, 0: any); keepEndDate keeps an end date already set.
        ''' errorCode: 4 no execution ended, 5 ended with questions unanswered, else 0.
        Function InspectionCompleted(technicianId As Integer, scheduleId As Integer, startDate As Date?, endDate As Date?, ByRef errorCode As String, keepEndDate As Boolean, clientId As Integer) As InspectionCompleteInfo
            ' startDate Nothing keeps the stored start, and keepEndDate leaves an end already set.
            ' Only executions of an inspection assigned to technicianId count, so a call by
            ' another technician ends nothing.
            Dim ended = DataHelper.Execute("UPDATE ChecklistExecution SET StartDate = coalesce(?, StartDate), EndDate = CASE WHEN ? AND EndDate NOT NULL THEN EndDate ELSE ? END WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND inspectorId = ? AND ? IN (0, clientId))",
                                           startDate, keepEndDate, BaseBusiness.GetCurrentDateTime(endDate), scheduleId, technicianId, clientId)
            ' When there is no statistics row, an empty info is used.
            Dim info = If(InspectionStatistics.Read(Of InspectionCompleteInfo)(scheduleId), New InspectionCompleteInfo)
            ' Cloning is allowed unless the stored result is A (approved).
            info.IsAllowClone = info.Result <> "A"
            ' Code 4 takes precedence over 5. If nothing ended, the result is 4 even with
            ' questions unanswered. Example: 10 questions with 8 executed, once something ended,
            ' gives 5.
            errorCode = If(ended = 0, Business.ErrorCode.ErrorType.ObjectNotExists, If(info.ExecutedQuestionCount < info.QuestionCount, Business.ErrorCode.ErrorType.SuccessWithInvalidResultmessage, 0))
            Return info
        End Function

        ''' No date: now. errorCode 4 where there is no such inspection.
        Function CommitInspectionResult(technicianId As Integer, scheduleId As Integer, result As InspectionResult, observation As String, newPrice As Decimal, inspectionDate As Date, ByRef errorCode As String) As Boolean
            ' The letter is picked by position: 1 gives F, 2 gives P and 3 gives A. Any other
            ' value makes Substring throw before the update runs.
            CommitInspectionResult = DataHelper.Execute("UPDATE Schedule SET InspectionResult = ?, Observation = ?, price = ?, ApprovedDate = ?, UpdatedBy = ? WHERE scheduleId = ?",
                                                        "FPA".Substring(result - 1, 1), observation, newPrice, BaseBusiness.GetCurrentDateTime(inspectionDate), technicianId, scheduleId) > 0
            errorCode = If(CommitInspectionResult, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function

        ''' Closes an open inspection in the lifecycle state given; False where it is closed already or missing.
        Function CloseInspection(userId As Integer, scheduleId As Integer, closeInspectionLifeCycle As Integer) As Boolean
            ' IS NOT also treats a NULL status as open. Status, lifecycle, close date and user are
            ' set in one update.
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Completed', Lifecycle = ?, ClosedDate = ?, UpdatedBy = ? WHERE scheduleId = ? AND status IS NOT 'Completed'", closeInspectionLifeCycle, BaseBusiness.GetCurrentDateTime(), userId, scheduleId) > 0
        End Function

        Function UpdateStatusInAgendamento(scheduleId As Integer, statusId As Integer) As Boolean
            ' True where the inspection's row changed.
            Return DataHelper.Execute("UPDATE Schedule SET StatusID = ? WHERE scheduleId = ?", statusId, scheduleId) > 0
        End Function

        Shared Function DeleteAllExecutions(scheduleId As Long, projectServiceId As Long, projectId As Long, checklistId As Long) As Integer
            ' Answers go first because their subquery finds executions by inspection; removing the
            ' executions first would leave those answers unmatched. A 0 in any of the last three
            ' filters matches any value.
            For Each tableCondition In {"ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution", "ChecklistExecution WHERE ID"}
                ' The function keeps the last statement's count, so it returns the number of
                ' executions removed.
                DeleteAllExecutions = DataHelper.Execute("DELETE FROM " & tableCondition & " IN (SELECT ID FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_ProjectService) AND ? IN (0, ID_Project) AND ? IN (0, ID_PI_Checklist))", scheduleId, projectServiceId, projectId, checklistId)
            Next
        End Function

        Property ReportGenerationDate As Date?
        Property SpecificationManagement As Boolean

        ''' Joins e's inspection: of the object, by the technician (any, where 0), of the project service (any, where 0).
        Friend Const OfObject = " JOIN Schedule ON scheduleId = e.ID_CH_tblAgendamentor WHERE establishmentId = ? AND ? IN (0, inspectorId) AND ? IN (0, e.ID_ProjectService)"

        Function GetProjectDetails(ProjectObjectId As Integer, TechnicoId As Integer, Serviceid As Integer) As List(Of BLCheckListExecution)
            ' Ordered by execution id.
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT e.* FROM ChecklistExecution e" & OfObject & " ORDER BY e.ID", ProjectObjectId, TechnicoId, Serviceid)
        End Function

        ''' Removes the execution with its answers and their images.
        Function DeleteCheckListExecution(checklistExecutionId As Long) As Boolean
            ' Images go first, then answers, then the execution, since each subquery finds its
            ' rows through the ones deleted after it. The result tells only whether the execution
            ' row went.
            DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails IN (SELECT ID FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ?)", checklistExecutionId)
            DataHelper.Execute("DELETE FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ?", checklistExecutionId)
            Return DataHelper.Execute("DELETE FROM ChecklistExecution WHERE ID = ?", checklistExecutionId) > 0
        End Function

        Private Shared Function OfInspection(column As String, executionId As Long) As Object
            ' column is put into the SQL text as an expression, not passed as a parameter. The
            ' result is Nothing where the execution has no inspection.
            Return DataHelper.Scalar("SELECT " & column & " FROM Schedule JOIN ChecklistExecution ON ID_CH_tblAgendamentor = scheduleId WHERE ID = ?", executionId)
        End Function

        Function GetInspectionResult(executionId As Long) As String
            ' Convert.ToString turns a missing value into an empty string.
            Return Convert.ToString(OfInspection("InspectionResult", executionId))
        End Function

        ''' The inspection's date, else the execution's start; Date.MinValue where neither is known.
        Function GetInspectionDate(executionId As Long) As Date
            Return CDate(If(OfInspection("coalesce(scheduleDate, StartDate)", executionId), Date.MinValue))
        End Function

        Function UpdateReportGenerationDate(checklistExecutionId As Long, ReportGenerationDate As Date) As Boolean
            ' True where the execution exists.
            Return DataHelper.Execute("UPDATE ChecklistExecution SET ReportGenerationDate = ? WHERE ID = ?", ReportGenerationDate, checklistExecutionId) > 0
        End Function

        Shared Function UpdateSpecificationManagement(checklistExecutionId As Long, specificationValue As Boolean) As String
            ' Gives a message key rather than a flag.
            Return If(DataHelper.Execute("UPDATE ChecklistExecution SET SpecificationManagement = ? WHERE ID = ?", specificationValue, checklistExecutionId) > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        ''' Sets the start and end of the executions of the technician's inspection; False where the end comes first or none changed.
        Function UpdateInspectionDate(technicianId As Integer, scheduleId As Integer, inspectionStartDate As Date, inspectionEndDate As Date) As Boolean
            ' AndAlso skips the update when the end comes first; equal dates pass.
            Return inspectionEndDate >= inspectionStartDate AndAlso DataHelper.Execute("UPDATE ChecklistExecution SET StartDate = ?, EndDate = ? WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND inspectorId = ?)",
                                                                                       inspectionStartDate, inspectionEndDate, scheduleId, technicianId) > 0
        End Function

        ''' Saves the answer (one per question, repeat question and order, repeat level and order of the execution) with the formula result given; error 1: inspection completed or question not in its checklist.
        ''' tagReferenceCount gets the number of the execution's answers to the question.
        Function SaveExecution(scheduleId As Integer, userId As Integer, questionId As Long, scale As Decimal, observations As String, riskFactorId As Long, correctiveAction As String, ByRef errorCode As Long, formulaResultsHeaderId As Long, nonConformity As String, longitude As String, lattitude As String,
                               ByRef checklistExecutionId As Long, objectSubCategoryId As Long, repeatQuestionsGroupId As Long, cascadingDropDownValues As String, inspectionAssetsId As Long, isOnline As Boolean, ByRef tagReferenceCount As Integer,
                               repeatQuestionId As String, repeatOrder As Integer?, isDisagree As Boolean, numericStepper As Boolean, alternateText As String, internalTableId As Long, freeText As String, repeatLevelId As String, repeatLevelOrder As Integer, formulaResultData As FormulaResultHeader) As Long
            ' Works like the other overload but reads ScheduleView. It takes the same
            ' open-inspection and question-in-checklist test, and ID_ProjectService is the lowest
            ' inspection of the same object and checklist.
            Dim execution = DataHelper.QueryFirst(Of BLCheckListExecution)("SELECT x.*, scheduleId AS ID_CH_tblAgendamentor, entityId AS ID_Project, (SELECT min(p.scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS ID_ProjectService, checklistId AS ID_PI_Checklist " &
                "FROM ScheduleView s JOIN CheckListConfig c ON c.ID_PI_Checklist = checklistId LEFT JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId WHERE scheduleId = ? AND c.ID = ? AND status IS NOT 'Completed'", scheduleId, questionId)
            errorCode = If(execution Is Nothing, 1, 0)
            If execution Is Nothing Then Return 0
            execution.StartDate = If(execution.StartDate, Date.Now)
            ' The execution is saved first; its id keys the answer and goes back to the caller.
            checklistExecutionId = DataHelper.Save("ChecklistExecution", execution)
            ' A formula result passed in is saved first, and its new id replaces
            ' formulaResultsHeaderId.
            If formulaResultData IsNot Nothing Then formulaResultsHeaderId = DataHelper.Save("FormulaResultHeader", formulaResultData)
            ' A fresh answer holds every value passed. A Nothing repeat or level id is stored as
            ' an empty string, and a missing repeat order as 0.
            Dim answer As New BLCheckListExecutionDetails With {.ID_PI_ChecklistExecution = checklistExecutionId, .ID_PI_ChecklistConfiguration = questionId, .RepeatQuestionId = If(repeatQuestionId, ""), .RepeatOrder = repeatOrder.GetValueOrDefault(), .RepeatLevelId = If(repeatLevelId, ""), .RepeatLevelOrder = repeatLevelOrder,
                .Scale = scale, .Observations = observations, .ID_PI_tblMastRiskFactor = riskFactorId, .CorrectiveAction = correctiveAction, .ID_PI_FormulaResultsHeader = formulaResultsHeaderId, .NonConfirmation = nonConformity, .UserID = userId, .Longitude = longitude, .Lattitude = lattitude,
                .ID_PI_ObjectSubCategory = objectSubCategoryId, .ID_RepeatQuestionsGroup = repeatQuestionsGroupId, .ID_CascadingDropDownValues = cascadingDropDownValues, .ID_PI_InspectionAssets = inspectionAssetsId, .IsOnline = isOnline,
                .IsDisagree = isDisagree, .NumericStepper = numericStepper, .AlternateText = alternateText, .ID_InternalTable = internalTableId, .FreeText = freeText}
            ' Looks for the stored answer with the same execution, question, repeat question,
            ' order, level and level order. NULLs are read as '' or 0 to match the values set
            ' above. Where none matches, the id stays 0 and Save adds a row.
            answer.ID = Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND ID_PI_ChecklistConfiguration = ? AND ifnull(RepeatQuestionId, '') = ? AND ifnull(RepeatOrder, 0) = ? AND ifnull(RepeatLevelId, '') = ? AND ifnull(RepeatLevelOrder, 0) = ?",
                checklistExecutionId, questionId, answer.RepeatQuestionId, answer.RepeatOrder, answer.RepeatLevelId, repeatLevelOrder))
            ' The matched answer is overwritten as a whole with the values passed.
            SaveExecution = DataHelper.Save("ChecklistExecutionDetails", answer)
            ' Counts every answer to the question in the execution across all repeats. A question
            ' repeated at orders 1, 2 and 3 gives 3.
            tagReferenceCount = Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND ID_PI_ChecklistConfiguration = ?", checklistExecutionId, questionId))
        End Function

        ''' Nothing where the question is not in the inspection's checklist.
        Function GetInspectionInfo(scheduleId As Integer, questionId As Long) As InspectionInformation
            ' The LEFT JOINs keep the row when nothing is answered yet, leaving the answer fields
            ' empty. Ordering by d.ID DESC takes the latest answer where several exist.
            Return DataHelper.QueryFirst(Of InspectionInformation)("SELECT s.scheduleId AS ScheduleId, c.ID AS QuestionId, c.Description AS Question, e.ID AS ChecklistExecutionId, d.ID AS ChecklistExecutionDetailsId, d.Scale, d.Observations, d.NonConfirmation, d.CorrectiveAction, d.UserID " &
                "FROM Schedule s JOIN CheckListConfig c ON c.ID_PI_Checklist = s.checklistId LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID AND d.ID_PI_ChecklistConfiguration = c.ID " &
                "WHERE s.scheduleId = ? AND c.ID = ? ORDER BY d.ID DESC", scheduleId, questionId)
        End Function

        ''' The questions of the inspection's checklist that have a default answer (IsDefault) and are not answered yet; errorCode 4 where there is no such inspection.
        Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)
            ' The query below runs either way and returns nothing for a missing inspection.
            errorCode = If(DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ?", scheduleId) Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            Return DataHelper.Query(Of LookupData)("SELECT ID AS Id, Description AS Name FROM CheckListConfig WHERE IsDefault AND ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?) " &
                "AND ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) ORDER BY SortOrder", scheduleId, scheduleId)
        End Function

        ''' The default answers of the inspection's checklist; errorCode 4 where there is no such inspection.
        Function GetDefaultAnswer(scheduleId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef errorCode As String, ByRef recordCount As Long) As List(Of LookupDataList)
            ' The Integer local takes the total from PageFrom and is then copied into the Long
            ' recordCount.
            Dim count As Integer
            errorCode = If(DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ?", scheduleId) Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            ' Each default answer comes with its parent question where it has one, paged from
            ' jtStartIndex and sorted by jtSorting.
            GetDefaultAnswer = DataHelper.PageFrom(Of LookupDataList)("SELECT a.ID AS Id, a.Description AS Name, q.ID AS ParentId, q.Description AS ParentName FROM CheckListConfig a LEFT JOIN CheckListConfig q ON q.ID = a.ParentId " &
                "WHERE a.IsDefault = 1 AND a.ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?)", jtStartIndex, jtPageSize, count, jtSorting, scheduleId)
            recordCount = count
        End Function

        ''' A clone (an inspection made from another) is opened to be executed; errorCode 4 where the inspection is no clone.
        Function UpdateCloneInspectionStatus(scheduleId As Integer, ByRef errorCode As String) As Boolean
            ' Only a schedule with a parentScheduleId counts as a clone. Whatever status it had is
            ' replaced by Opened.
            UpdateCloneInspectionStatus = DataHelper.Execute("UPDATE Schedule SET status = 'Opened' WHERE scheduleId = ? AND parentScheduleId IS NOT NULL", scheduleId) > 0
            errorCode = If(UpdateCloneInspectionStatus, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function

        ''' Nothing where the project (0: any) has no such inspection.
        Function GetInspectionBlockedInforamtion(inspectorId As Integer, scheduleId As Integer, projectId As Integer) As InspectionBlockedInforamtion
            ' BlockedBy is whoever locked the inspection other than the inspector, else whoever
            ' downloaded it other than the inspector, else 0. For inspector 3, LockedBy 7 gives 7.
            ' LockedBy 3 with a download by 9 gives 9. The name shown is the employee name, else
            ' the user name.
            Return DataHelper.QueryFirst(Of InspectionBlockedInforamtion)("SELECT b.*, BlockedBy <> 0 AS IsBlocked, ifnull(EmployeeName, UserName) AS BlockedByName FROM (SELECT scheduleId, CASE WHEN ifnull(LockedBy, 0) NOT IN (0, ?) THEN LockedBy " &
                "WHEN IsDownloaded AND ifnull(DownloadedBy, 0) NOT IN (0, ?) THEN DownloadedBy ELSE 0 END AS BlockedBy FROM ScheduleView WHERE scheduleId = ? AND ? IN (0, entityId)) b LEFT JOIN Users ON UserId = BlockedBy", inspectorId, inspectorId, scheduleId, projectId)
        End Function

        ''' The inspection's answers: positive (answer marked IsPositive), negative (a non-conformity recorded) and the other ones; returns them all.
        Shared Function GetPositiveNegativeCount(pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer
            ' total() gives 0 rather than NULL over no rows, so the counts start at 0. A positive
            ' answer never counts as negative.
            Dim counts = DataHelper.QueryFirst(Of BLStatistics)("SELECT count(d.ID) AS AnswerCount, total(a.IsPositive) AS PositiveCount, total(NOT a.IsPositive AND ifnull(d.NonConfirmation, '') <> '') AS NegativeCount FROM ChecklistExecutionDetails d " &
                "JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration WHERE e.ID_CH_tblAgendamentor = ?", pAgendamentorId)
            pPositiveCount = counts.PositiveCount
            pNegativeCount = counts.NegativeCount
            ' Example: 10 answers with 6 positive and 3 negative give 1 general.
            pGeneral = counts.AnswerCount - counts.PositiveCount - counts.NegativeCount
            Return counts.AnswerCount
        End Function

        ''' The questions (active, without sub-questions) of the inspection's checklist still unanswered; where none is, the inspection is Completed and its executions end.
        Function CompleteInspection(scheduleId As Integer, ByRef message As String) As List(Of LookupData)
            ' An answer in any execution of the inspection counts as answered. Inactive questions
            ' and questions with sub-questions are never listed.
            CompleteInspection = DataHelper.Query(Of LookupData)("SELECT q.ID AS Id, q.Description AS Name FROM Schedule s JOIN CheckListConfig q ON q.ID_PI_Checklist = s.checklistId WHERE s.scheduleId = ? AND q.IsActive " &
                "AND NOT EXISTS (SELECT 1 FROM CheckListConfig c WHERE c.ParentId = q.ID) AND q.ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution WHERE e.ID_CH_tblAgendamentor = s.scheduleId) ORDER BY q.SortOrder, q.ID", scheduleId)
            ' Nothing is changed while questions remain unanswered.
            If CompleteInspection.Count > 0 Then message = "QuestionsNotAnswered" : Return CompleteInspection
            ' The status becomes Completed whatever it was before. RecordNotFound comes back only
            ' where the inspection row is missing.
            message = If(DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE scheduleId = ?", scheduleId) = 0, "RecordNotFound", "InspectionCompleted")
            ' onlyOpen ends only executions still open and keeps end dates already set. The
            ' function then returns the empty list.
            UpdateChecklistExecutionEndDate(scheduleId, Nothing, 0, True)
        End Function
    End Class
End Namespace
