Namespace TELTATRA.Business
    Public Class BLCheckListExecution
        ''' Numbered as the result the callers pass (3 approved, 2 partially approved, else reproved); stored in Schedule.InspectionResult as A, P or F.
        Public Enum InspectionResult
            Reprovado = 1
            AprovadoParcial = 2
            Aprovado = 3
            [False] = Reprovado
            GloballyNegative = AprovadoParcial
            GloballyPositive = Aprovado
        End Enum

        Property ID As Long
        Property ID_CH_tblAgendamentor As Long
        Property ID_Project As Long
        Property ID_ProjectService As Long
        Property ID_PI_Checklist As Long
        Property StartDate As Date?
        Property EndDate As Date?

        Function GetExecutiondata(questionId As Long, checklistId As Long, executionId As Long, projectId As Integer, projectServiceId As Integer, scheduleId As Integer) As List(Of BLCheckListExecution)
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT DISTINCT e.*" & BLCheckListExecutionDetails.Filter, questionId, checklistId, 0, executionId, scheduleId, projectId, projectServiceId)
        End Function

        Function GetAgendamentorExecution(scheduleId As Long) As Integer
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(ID) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId))
        End Function

        Function GetAgendamentorChecklistExecution(objectId As Integer, checklistId As Integer) As List(Of BLCheckListExecution)
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT e.* FROM ChecklistExecution e JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor WHERE establishmentId = ? AND checklistId = ?", objectId, checklistId)
        End Function

        ''' A project service is an object's checklist, known by its first inspection.
        Function GetprojectServiceId(objectId As Integer, checklistId As Integer) As Integer
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(scheduleId) FROM Schedule WHERE establishmentId = ? AND checklistId = ?", objectId, checklistId))
        End Function

        ''' Error 1: inspection closed or question not in its checklist.
        Function SaveExecution(scheduleId As Integer, user As Integer, questionId As Long, scale As Integer, observations As String, risk As Long, action As String, formula As Long, ByRef errorCode As Long, Optional nonConformity As String = "", Optional longitude As String = "", Optional lattitude As String = "", Optional ByRef checklistExecutionId As Long = 0) As Long
            Dim execution = DataHelper.QueryFirst(Of BLCheckListExecution)("SELECT x.*, scheduleId AS ID_CH_tblAgendamentor, entityId AS ID_Project, (SELECT min(scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS ID_ProjectService, checklistId AS ID_PI_Checklist FROM Schedule s JOIN Establishment USING (establishmentId) JOIN CheckListConfig c ON c.ID_PI_Checklist = checklistId LEFT JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId WHERE scheduleId = ? AND c.ID = ? AND status IS NOT 'Completed'", scheduleId, questionId)
            errorCode = If(execution Is Nothing, 1, 0)
            If execution Is Nothing Then Return 0
            execution.StartDate = If(execution.StartDate, Date.Now)
            checklistExecutionId = DataHelper.Save("ChecklistExecution", execution)
            Dim details = If(BLCheckListExecutionDetails.GetExecutionDetailsdata(questionId, 0, 0, checklistExecutionId, 0, 0, 0).FirstOrDefault(), New BLCheckListExecutionDetails With {.ID_PI_ChecklistExecution = checklistExecutionId, .ID_PI_ChecklistConfiguration = questionId})
            details.Scale = scale : details.Observations = observations : details.ID_PI_tblMastRiskFactor = risk : details.CorrectiveAction = action : details.ID_PI_FormulaResultsHeader = formula : details.NonConfirmation = nonConformity : details.UserID = user : details.Longitude = longitude : details.Lattitude = lattitude
            Return DataHelper.Save("ChecklistExecutionDetails", details)
        End Function

        Function UpdateChecklistExecutionEndDate(scheduleId As Integer, Optional endDate As Date? = Nothing, Optional checklistId As Long = 0, Optional onlyOpen As Boolean = False) As Boolean
            Return DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = ? WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_PI_Checklist) AND (? = 0 OR EndDate IS NULL)", If(endDate, Date.Now), scheduleId, checklistId, onlyOpen) > 0
        End Function

        ''' The questions not answered yet; errorCode 4 where there is no such inspection.
        Function InspectionComplete(scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date, ByRef errorCode As String) As List(Of LookupData)
            Call New InspectionStatistics().GetInspectionResult(scheduleId, ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate)
            errorCode = If(systemResult Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            Return DataHelper.Query(Of LookupData)("SELECT ID AS Id, Description AS Name FROM CheckListConfig WHERE ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?) AND ID NOT IN (SELECT ifnull(ParentId, 0) FROM CheckListConfig) " &
                "AND ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) ORDER BY SortOrder", scheduleId, scheduleId)
        End Function

        ''' Ends the technician's executions of the inspection (of the client, 0: any); keepEndDate keeps an end date already set.
        ''' errorCode: 4 no execution ended, 5 ended with questions unanswered, else 0.
        Function InspectionCompleted(technicianId As Integer, scheduleId As Integer, startDate As Date?, endDate As Date?, ByRef errorCode As String, keepEndDate As Boolean, clientId As Integer) As InspectionCompleteInfo
            Dim ended = DataHelper.Execute("UPDATE ChecklistExecution SET StartDate = coalesce(?, StartDate), EndDate = CASE WHEN ? AND EndDate NOT NULL THEN EndDate ELSE ? END WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND inspectorId = ? AND ? IN (0, clientId))",
                                           startDate, keepEndDate, BaseBusiness.GetCurrentDateTime(endDate), scheduleId, technicianId, clientId)
            Dim info = If(InspectionStatistics.Read(Of InspectionCompleteInfo)(scheduleId), New InspectionCompleteInfo)
            info.IsAllowClone = info.Result <> "A"
            errorCode = If(ended = 0, Business.ErrorCode.ErrorType.ObjectNotExists, If(info.ExecutedQuestionCount < info.QuestionCount, Business.ErrorCode.ErrorType.SuccessWithInvalidResultmessage, 0))
            Return info
        End Function

        ''' No date: now. errorCode 4 where there is no such inspection.
        Function CommitInspectionResult(technicianId As Integer, scheduleId As Integer, result As InspectionResult, observation As String, newPrice As Decimal, inspectionDate As Date, ByRef errorCode As String) As Boolean
            CommitInspectionResult = DataHelper.Execute("UPDATE Schedule SET InspectionResult = ?, Observation = ?, price = ?, ApprovedDate = ?, UpdatedBy = ? WHERE scheduleId = ?",
                                                        "FPA".Substring(result - 1, 1), observation, newPrice, BaseBusiness.GetCurrentDateTime(inspectionDate), technicianId, scheduleId) > 0
            errorCode = If(CommitInspectionResult, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function

        ''' Closes an open inspection in the lifecycle state given; False where it is closed already or missing.
        Function CloseInspection(userId As Integer, scheduleId As Integer, closeInspectionLifeCycle As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Completed', Lifecycle = ?, ClosedDate = ?, UpdatedBy = ? WHERE scheduleId = ? AND status IS NOT 'Completed'", closeInspectionLifeCycle, BaseBusiness.GetCurrentDateTime(), userId, scheduleId) > 0
        End Function

        Function UpdateStatusInAgendamento(scheduleId As Integer, statusId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET StatusID = ? WHERE scheduleId = ?", statusId, scheduleId) > 0
        End Function

        Shared Function DeleteAllExecutions(scheduleId As Long, projectServiceId As Long, projectId As Long, checklistId As Long) As Integer
            For Each tableCondition In {"ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution", "ChecklistExecution WHERE ID"}
                DeleteAllExecutions = DataHelper.Execute("DELETE FROM " & tableCondition & " IN (SELECT ID FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_ProjectService) AND ? IN (0, ID_Project) AND ? IN (0, ID_PI_Checklist))", scheduleId, projectServiceId, projectId, checklistId)
            Next
        End Function

        Property ReportGenerationDate As Date?
        Property SpecificationManagement As Boolean

        ''' Joins e's inspection: of the object, by the technician (any, where 0), of the project service (any, where 0).
        Friend Const OfObject = " JOIN Schedule ON scheduleId = e.ID_CH_tblAgendamentor WHERE establishmentId = ? AND ? IN (0, inspectorId) AND ? IN (0, e.ID_ProjectService)"

        Function GetProjectDetails(ProjectObjectId As Integer, TechnicoId As Integer, Serviceid As Integer) As List(Of BLCheckListExecution)
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT e.* FROM ChecklistExecution e" & OfObject & " ORDER BY e.ID", ProjectObjectId, TechnicoId, Serviceid)
        End Function

        ''' Removes the execution with its answers and their images.
        Function DeleteCheckListExecution(checklistExecutionId As Long) As Boolean
            DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails IN (SELECT ID FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ?)", checklistExecutionId)
            DataHelper.Execute("DELETE FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ?", checklistExecutionId)
            Return DataHelper.Execute("DELETE FROM ChecklistExecution WHERE ID = ?", checklistExecutionId) > 0
        End Function

        Private Shared Function OfInspection(column As String, executionId As Long) As Object
            Return DataHelper.Scalar("SELECT " & column & " FROM Schedule JOIN ChecklistExecution ON ID_CH_tblAgendamentor = scheduleId WHERE ID = ?", executionId)
        End Function

        Function GetInspectionResult(executionId As Long) As String
            Return Convert.ToString(OfInspection("InspectionResult", executionId))
        End Function

        ''' The inspection's date, else the execution's start; Date.MinValue where neither is known.
        Function GetInspectionDate(executionId As Long) As Date
            Return CDate(If(OfInspection("coalesce(scheduleDate, StartDate)", executionId), Date.MinValue))
        End Function

        Function UpdateReportGenerationDate(checklistExecutionId As Long, ReportGenerationDate As Date) As Boolean
            Return DataHelper.Execute("UPDATE ChecklistExecution SET ReportGenerationDate = ? WHERE ID = ?", ReportGenerationDate, checklistExecutionId) > 0
        End Function

        Shared Function UpdateSpecificationManagement(checklistExecutionId As Long, specificationValue As Boolean) As String
            Return If(DataHelper.Execute("UPDATE ChecklistExecution SET SpecificationManagement = ? WHERE ID = ?", specificationValue, checklistExecutionId) > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function
    End Class
End Namespace
