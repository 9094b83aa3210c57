Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        <OperationContract()>
        Function GetAllBookMark_WithDescription(p_Description As String) As List(Of TELTATRA.Business.BLBookMarkMaster)
        <OperationContract()>
        Function CheckBookmarkMapping(p_BookMarkId As Long) As Boolean
        <OperationContract()>
        Function CloseAgendamentorStatusForPI(p_AgendamentorID As System.Nullable(Of Integer), pTechnicoId As Long) As Integer
        <OperationContract()>
        Function ProjectIsOpenedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean
        <OperationContract()>
        Function AllServicesCompletedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean
        <OperationContract()>
        Function GetCorrectiveActionsdata(CorrectiveActionsId As Long) As List(Of TELTATRA.Business.BLCorrectiveActions)
        <OperationContract()>
        Function UpdateSpecificationManagement(p_ChecklistExecutionId As Long, p_SpecificationValue As Boolean) As String
        <OperationContract()>
        Function UpdatePrintOrMailSentDate(executionId As Long, loginUserId As Integer, type As Short) As Boolean
        <OperationContract()>
        Function SaveChecklistExecutionLoging(ByRef pData As TELTATRA.Business.BLChecklistExecutionLoging) As Long
        <OperationContract()>
        Function GetChildConfiqurationList(pintServiceConfiqid As Long) As List(Of TELTATRA.Business.BLCheckListConfig)
        <OperationContract()>
        Function ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId As Integer) As Boolean
        <OperationContract()>
        Function GetInitalParent(p_intChildId As Long) As Long
        <OperationContract()>
        Function GetObservationsConfiq() As List(Of TELTATRA.Business.BLObservation)
        <OperationContract()>
        Function UpdateChecklistPreAttachedImages(pChecklistConfigID As Long, ImageName As String) As Boolean
        <OperationContract()>
        Function DeleteChecklistPreAttachedImages(pChecklistConfigID As Long) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecution(p_ChecklistExecutionId As Long) As Boolean
        <OperationContract()>
        Function GetProjectDetails(ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As List(Of TELTATRA.Business.BLCheckListExecution)
        <OperationContract()>
        Function UpdateReportGenerationDate(p_ChecklistExecutionId As Long, ReportGenerationDate As Date) As Boolean
        <OperationContract()>
        Function GetInspectionResult(executionId As Long) As String
        <OperationContract()>
        Function GetInspectionDate(executionId As Long) As Date
        <OperationContract()>
        Function GetProjectDetailsForCheckListExecutionDetails(ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        <OperationContract()>
        Function CalculateRiskFactor_ScaleWise(p_intExecutionId As Long, p_ProjectServiceId As Long) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetChecklistsExecutionCounts(projectId As Long, projectObjectId As Long) As List(Of TELTATRA.Business.ChecklistExecutionStatus)
        <OperationContract()>
        Function CheckListConfigurationBookMarkExistChecking(p_checkListId As Long, questionId As Long, p_CheckListConfigId As Long, p_Bookmark As String) As Boolean
        <OperationContract()>
        Function CheckListExecutionDetailsReportGeneration(p_intExecutionId As Long, booDetailReport As Boolean) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String
        <OperationContract()>
        Function CheckCompanyInfoExist(p_intChecklistId As Long) As Boolean
        <OperationContract()>
        Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intChecklistExecutionid As Long) As Long
        <OperationContract()>
        Function GetReportStatusForTypeofReport(pTypeofReport As String) As List(Of TELTATRA.Business.BLReportStatus)
        <OperationContract()>
        Function GetProjectRelatorioViewAsLevel(ProjectId As Integer, ReportId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetProjectRelatorioViewForGrid(ProjectId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorioView)
        <OperationContract()>
        Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String
        <OperationContract()>
        Function GetRelatorioData(RelatorioId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetRelatorioDataForApproval(RelatorioId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function InsertAllProjectRelatorio(ProjectRelatorioEntity As List(Of TELTATRA.Business.BLProjectRelatorio)) As String
        <OperationContract()>
        Function CheckDuplicationForProjectReportName(pProjectid As Integer, pReportName As String, pProjectRelatorioId As Integer, pRelatorioIdList As List(Of Integer)) As Integer
        <OperationContract()>
        Function UpdateAllProjectRelatorio(ProjectRelatorioEntity As List(Of TELTATRA.Business.BLProjectRelatorio)) As String
        <OperationContract()>
        Function GetTemplateMappingItemforRelatorio(pTemplateId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function DeleteAllProjectRelatorio(ProjectRelatorioId As List(Of Integer)) As String
        <OperationContract()>
        Function GetRelatorioName(ProjectId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function UpdateProjectRelatorioStatus(pProjectRelatorioId As Integer, pProjectRelatorioStatusId As Integer) As Integer
        <OperationContract()>
        Function GetAllProjectRelatorioTemplates(ProjectId As Integer) As List(Of TELTATRA.Business.BLRelatorioTemplate)
        <OperationContract()>
        Function GetPhotosForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLPhotoManagement)
        <OperationContract()>
        Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of TELTATRA.Business.BLPhotoManagement)
        <OperationContract()>
        Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of TELTATRA.Business.BLPhotoManagement)
        <OperationContract()>
        Function GetProjectServicesForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        <OperationContract()>
        Function GetMaintRelatorioId(ProjectObjectid As Integer) As Integer
        <OperationContract()>
        Function GetEmployeeInProjectService(pProjectId As Integer, pProjectObjectId As Integer) As List(Of TELTATRA.Business.BLEmployeeBasics)
        <OperationContract()>
        Function GetProjectObjectDocumentsForReport(pProjectObjectId As Integer) As List(Of TELTATRA.Business.BLProjectDocuments)
        <OperationContract()>
        Function CheckSubReportStatus(pRelatorioId As Integer) As Boolean
        <OperationContract(), ServiceKnownType(GetType(List(Of Integer))), KnownTypesBehavior>
        Function GetProjectServiceIds(pProjectIds As List(Of Integer)) As Object
        <OperationContract()>
        Function UpdateReportActualdeleveryDate(pRelatorioId As Integer, pActualdeleveryDate As Date) As Boolean
        <OperationContract()>
        Function GetRelatorioInfoByProjectId(projectId As Integer) As List(Of TELTATRA.Business.BLRelatorioInfo)
        <OperationContract()>
        Function GetProjectRelatorioId(pProjectId As Integer, pProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function GetSubReportPrezoLimit(RelatorioSubTemplateId As Integer, ProjectObjectId As Integer) As Date
        <OperationContract()>
        Function GetRelatorioDeadlineDate(pProjectObjectID As Integer) As Date
        <OperationContract()>
        Function GetProjectAgendamento() As List(Of TELTATRA.Business.BLProjectObjects)
        <OperationContract()>
        Function GetTechnicos() As List(Of TELTATRA.Business.BLEmployeeBasics)
        <OperationContract()>
        Function GetRegionTechnicos(RegionIds As String) As List(Of TELTATRA.Business.BLEmployeeBasics)
        <OperationContract()>
        Function GetProjectObjectTree(ProjectIds As String) As List(Of TELTATRA.Business.BLProjectObjectTree)
        <OperationContract()>
        Function GetAgendamentorTiming(Month As Integer, Year As Integer) As List(Of TELTATRA.Business.BLAgendamentorTimings)
        <OperationContract()>
        Function GetAgendamentorObjects(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function GetAgendamentorObjectsPagingData(Month As Integer, Year As Integer, TechnicoId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function GetAgendamentorServices(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function UpdateAgendamentorStatus(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer
        <OperationContract()>
        Function ProjectIsOpened(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function AllServicesCompleted(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function CloseLITEProject(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer
        <OperationContract()>
        Function FilterProjects(ClientName As String, ProjectName As String, GestorDeCommercialId As Integer) As List(Of Integer)
        <OperationContract()>
        Function GetAllAgendamentors() As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllAgendamentorReferenceNumber() As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAgendamentorTimingsReport(pAgendamentor As Integer) As List(Of TELTATRA.Business.BLAgendamentorTimings)
        <OperationContract()>
        Function GetAllAgendamentorForVerification() As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function getServiceDetails(ProjectObjectId As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        <OperationContract()>
        Function DeleteAgendamentor(ProjectObjectId As Integer, ScheduleDate As Date, LoginUser As Integer) As Boolean
        <OperationContract()>
        Function CheckAgendamentorProjectObjectStatus(pProjectObjectId As Integer, pScheduleDate As Date) As Boolean
        <OperationContract()>
        Function InsertAgendamentorNew(PropAgendamentors As TELTATRA.Business.BLAgendamentor, ByRef message As String, ByRef p_ProjectServiceID As Integer) As Integer
        <OperationContract()>
        Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As DateTime, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function getStartDate(technicoId As Integer, ScheduleDate As Date, Carga As Double) As List(Of TELTATRA.Business.BLAgendamentorSchedule)
        <OperationContract()>
        Function getStartDatePaging(p_Agendamentorid As Integer, technicoId As Integer, ScheduleDate As Date, Carga As Double, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, p_Projectid As Integer, p_ProjectObjectId As Long, p_ChecklistId As Long, ByRef P_AlreadyRecordExist As Boolean, p_EditMode As Boolean, ByRef P_AlreadyRecordExistForDiffTech As Boolean) As List(Of TELTATRA.Business.BLAgendamentorSchedule)
        <OperationContract()>
        Function SaveAgendamentor(pAgendamentorTiming As List(Of TELTATRA.Business.BLAgendamentorSchedule), pAgendamentorId As Integer, pTechnicoId As Integer, pLoginUserid As Integer) As Boolean
        <OperationContract()>
        Function DeleteAgendamentorTimingsNew(pAgendamentorId As Object) As Boolean
        <OperationContract()>
        Function DeleteAgendamentorNew(pAgendamentorId As Integer, pLoginUser As Integer, Optional plstAgendamentorTiming As List(Of TELTATRA.Business.BLAgendamentorTimings) = Nothing) As Boolean
        <OperationContract()>
        Function DeleteAgendamentorService(pAgendamentorid As Integer) As Boolean
        <OperationContract()>
        Function DeAllocateAgendamentorInfo(pAgendamentorid As Integer) As Boolean
        <OperationContract()>
        Function GetTechnicoSchedule(ProjectObjectId As Long) As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllProjectObjectWithCheckList(Optional SearchText As String = Nothing, Optional TechnicoId As Integer = Nothing) As List(Of TELTATRA.Business.BLGerarRelatorio)
        <OperationContract()>
        Function GetProjectScheduleDetails(scheduleId As Integer) As Business.ProjectObjectDetails
        <OperationContract()>
        Function ValidReOpenSchedule(pScheduleId As Long, ByRef messageKey As String) As Boolean
        <OperationContract()>
        Function DeleteInspections(loginUserId As Integer, projectId As Integer, projectObjectId As Integer, scheduleId As Integer, ByRef isDeleted As Boolean) As Boolean
        <OperationContract()>
        Function ValidNewScheduleCreation(pScheduleId As Long, ByRef messageAlert As String, ByRef messageConfirm As String) As Boolean
        <OperationContract()>
        Function GetAllAgendamentorStaus(AgendamentorStatusId As Integer) As List(Of TELTATRA.Business.BLAgendamentorStatus)
        <OperationContract()>
        Function SaveAgendamentorStatus(AgendamentorStatusId As Integer, Description As String) As Integer
        <OperationContract()>
        Function GetPagingAgendamentorStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of TELTATRA.Business.BLAgendamentorStatus)
        <OperationContract()>
        Function GetPEStatus() As List(Of BLPEStatus)
        <OperationContract()>
        Function GetDashboardDetails(isScheduleDate As Boolean, technicianId As Integer, dateFrom As Date, dateTo As Date, productId As Integer, workshopId As Long, delegationAddressId As Long) As BLDashboardDetails
        <OperationContract()>
        Function GetAllZona() As List(Of TELTATRA.Business.BLZona)
        <OperationContract()>
        Function GetLookupItems(description As String, lookupTypes As BLLookupItems.LookupTypes, Optional id As Long = Long.MaxValue) As List(Of TELTATRA.Business.BLLookupItems)
        <OperationContract()>
        Function DynamicProp() As BLDynamicControls
        <OperationContract()>
        Function DynamicPropList() As List(Of BLDynamicControls)
        <OperationContract()>
        Function DeleteFormsUnselectedControls() As Boolean
        <OperationContract()>
        Function GetStoreddbControlsName(ContainerName As String) As List(Of BLDynamicControls)
        <OperationContract()>
        Function IsexistIndatabase(ContainerName As String, ControlType As String, ControlName As String) As Boolean
        <OperationContract()>
        Function UpdateDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
        <OperationContract()>
        Function InsertDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
        <OperationContract()>
        Function GetProject() As List(Of TELTATRA.Business.BLQuantityRelease)
        <OperationContract()>
        Function GetClassificationList() As List(Of TELTATRA.Business.BLClassification)
        <OperationContract()>
        Function WriteLog(StrMessage As String) As Object
        <OperationContract()>
        Function InsertAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of TELTATRA.Business.BLSubTemplateMapping)) As String
        <OperationContract()>
        Function UpdateAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of TELTATRA.Business.BLSubTemplateMapping)) As String
        <OperationContract()>
        Function GetSubTemplateMappingItem(pTemplateId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetSubTemplateServices(pSubTemplateid As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        <OperationContract()>
        Function GetPEHistory(PEid As Integer) As List(Of BLPEhistory)
        <OperationContract()>
        Function GetProjectsByTechnicoAndComerical(filter As Business.CHReports.ProjectsByTechnicoAndComerical) As List(Of Business.CHReports.ProjectsByTechnicoAndComerical)
        <OperationContract()>
        Function GetPEsByTechnicoAndComerical(filter As PEsByTechnicoAndComericalFilter) As List(Of Business.CHReports.PEsByTechnicoAndComerical)
    End Interface
End Namespace
