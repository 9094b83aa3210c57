Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        Inherits IOBeServices, ICoreBusinessService
        ' PropertyInspector.14.svc.vb
        <OperationContract()>
        Function GetBMConfigurationValues() As PI.Entity.BMConfiguration
        <OperationContract()>
        Function SaveBMConfigurationValues(objData As PI.Entity.BMConfiguration) As Integer
        <OperationContract()>
        Function CheckProductDependencyRecords(PIServiceTypeId As Long, internalTableType As String) As Boolean
        <OperationContract()>
        Function DeleteProductRecords(PIServiceTypeId As Long, internalTableType As String) As Boolean
        <OperationContract()>
        Function DeleteProduct(clientId As Integer, verticalId As Integer, languageId As Integer, id As Long) As Boolean
        <OperationContract()>
        Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
        <OperationContract()>
        Function SaveDocument(clientId As Integer, languageId As Integer, verticalId As Integer, objModel As PI.Entity.Documents) As PI.Entity.Documents
        <OperationContract()>
        Function EditDocument(ID As String) As PI.Entity.Documents
        <OperationContract(Name:="DeleteDocument2")>
        Function DeleteDocument(id As Guid) As Boolean
        <OperationContract()>
        Function GetDocNoManagerPaging(clientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentNumberManagement)
        <OperationContract()>
        Function GetDocNoManager(ID As Integer) As PI.Entity.DocumentNumberManagement
        <OperationContract()>
        Function SaveDocNoManager(objData As PI.Entity.DocumentNumberManagement, productIds() As Integer) As Integer
        <OperationContract()>
        Function DeleteDocNoManager(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllDocumentTypes(clientID As Integer) As List(Of String)
        <OperationContract()>
        Function GetDocumentTypeProductsBasedOnClientID(clientID As Integer, loginUserId As Integer, DocumentType As String, year As Integer?, Id As Long) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function CheckDocumentTypeExistBasedOnClientID(clientId As Integer, DocumentType As String, year As Integer, Id As Long) As Integer
        <OperationContract()>
        Function InsertSectionWorkshop(EmployeeId As Integer, clientAddressId As Integer, sectionValue As String, sectionDescription As String) As Boolean
        <OperationContract()>
        Function GetObjectInspectionHistoryPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, InspectionDate As Date, InspectionTime As Date, ReportDate As Date, CertificateDate As Date, ValidityDate As Date, CreatedDate As Date, DateLastReminder As Date, ToRemindDate As Date, InspectionStatus As String, InspectionResult As String, establishmentid As Long) As List(Of BLObjectInspectionHistory)
        <OperationContract()>
        Function GetAssociatedEntitiesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, startDate As Date, establishmentid As Long) As List(Of BLAssociatedEntities)
        <OperationContract()>
        Sub CreateObjectAssociatedEntities(entities As BLAssociatedEntities)
        <OperationContract()>
        Function GetObjectAssociatedEntities(id As Long) As BLAssociatedEntities
        <OperationContract()>
        Function UpdateObjectAssociatedEntities(entities As BLAssociatedEntities) As Long
        <OperationContract()>
        Function DeleteObjectAssociatedEntities(id As Long) As Long
        <OperationContract()>
        Function CheckAlreadyExists(entities As BLAssociatedEntities) As Boolean
        <OperationContract()>
        Function SaveJobSchedule(entity As BLJobs_Schedule, ByRef messageKey As String) As Long
        <OperationContract(), ServiceKnownType(GetType(QueryableList(Of BLJobs_Schedule))), KnownTypesBehavior>
        Function GetAllActiveSchedule() As IQueryable(Of BLJobs_Schedule)
        <OperationContract()>
        Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, startDate As Date, endDate As Date, startTime As Date, communicationType As String) As List(Of BLJobs_Schedule)
        <OperationContract()>
        Function GetSchedule_Duplication(scheduleName As String) As Integer
        <OperationContract()>
        Function GetFilterSchedule(scheduleName As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLJobs_Schedule)
        <OperationContract()>
        Function GetDuplicationCriteria(scheduleDuplication As BLJobs_Schedule) As BLJobs_Schedule
        <OperationContract()>
        Function GetModifyScheduleDetails(scheduleId As Long) As BLJobs_Schedule
        <OperationContract()>
        Function DeleteSchedule(schedule As Long) As Long
        <OperationContract(Name:="GetJobSchedulePagingData2")>
        Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, scheduletxt As String, fromDate As DateTime, toDate As DateTime, JobStartTime As DateTime, JobEndTime As DateTime) As List(Of BLJobs_Completed)
        <OperationContract()>
        Function GetPagingScheduleNamePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLJobs_Completed)
        <OperationContract()>
        Function GetJobHistoryMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, JobCompletedId As Integer, sDate As Integer, fromdate As DateTime, toDate As DateTime, inspectionDate As DateTime, CommunicationDate As DateTime, schduleDate As DateTime, ValidityDate As DateTime) As List(Of BLJobs_History)
        <OperationContract()>
        Function GetJobHistorySubPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, agendamentId As Long?, establishmentID As Long?, inspectionDate As DateTime, CommunicationDate As DateTime, schduleDate As DateTime, ValidityDate As DateTime) As List(Of BLJobs_History)
        <OperationContract()>
        Function GetInspectionCommunication(agendamentorId As Integer) As List(Of BLInspectionCommunication)
        <OperationContract()>
        Function InsertInspectionCommunication(jobCompletedId As Long, mailTypeId As Integer, inspections As List(Of BLInspectionCommunication)) As Boolean
        <OperationContract()>
        Function InsertJobsCompleted(jobsCompleted As BLJobs_Completed) As Long
        <OperationContract()>
        Function InsertObjectJobsCompleted(jobsCompleted As BLJobs_Completed) As Long
        <OperationContract()>
        Function GetPendingInspectionsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, GridFilter As String, loJobs As BLJobs_Completed, selectedDateType As String, addressFilter As String, mailNotSent As Boolean, printNotPrinted As Boolean, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, scheduleDateFilter As Date?, inspectionDateFilter As Date?, validityDateFilter As Date?, InspectionClosedDate As Date?, paperOrEmail As String) As List(Of BLJobs_Pending)
        <OperationContract()>
        Function GetCompletedListErrorlog(completedId As Long) As List(Of BLJobs_CompletedLog)
        <OperationContract()>
        Function GetInspectionCommunicationErrorlog(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, scheduleId As Long) As List(Of BLInspectionCommunicationLog)
        ' PropertyInspector.20.svc.vb
        <OperationContract()>
        Function GetTransparancyId(transparancyId As Long) As Business.BLTransparancyData
        <OperationContract()>
        Function SaveOrUpdateTransparancyData(userName As BLTransparancyData, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteTransparancyUserId(userId As Long) As Long
        <OperationContract()>
        Function GetTranspranacyDataForExcel() As List(Of BLTransparancyData)
        <OperationContract()>
        Function GetProjectBarChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        <OperationContract()>
        Function GetProjectBubbleChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        <OperationContract()>
        Function GetProjectExecutionReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataSet
        <OperationContract()>
        Function GetProjectTaskReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        <OperationContract()>
        Function SavePeriodicInspection(objData As PeriodicInspection) As Long
        <OperationContract()>
        Function SaveChangeLogs(objData As PI.Entity.ChangeLog) As Long
        <OperationContract()>
        Function GetAllChangeLogPaging(clientId As Integer, search As String, tableName As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ChangeLog)
        <OperationContract()>
        Function GetAllTransparencyDataPaging(ClientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.TransparencyData)
        <OperationContract()>
        Function GetTransparencyDatabyID(ID As Integer) As PI.Entity.TransparencyData
        <OperationContract()>
        Function SaveTransparencyData(objData As PI.Entity.TransparencyData) As Integer
        <OperationContract()>
        Function DeleteTransparencyData(ID As Integer) As Boolean
        <OperationContract()>
        Function GetConsentDataPaging(ObjectId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ConsentData)
        <OperationContract()>
        Function GetAllOrgHierarchyPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function CheckDuplicationForOrgHierarchy(clientID As Integer, orgName As String, orgId As Integer, ByRef orgCode As String, businessVerticalId As Long) As Tuple(Of Integer, String)
        <OperationContract()>
        Function CheckParentDuplication(clientID As Integer, orgId As Integer, businessVerticalId As Long) As Boolean
        <OperationContract()>
        Function SaveOrgHierarchy(objData As PI.Entity.OrgHierarchy, clientId As Integer, verticalId As Integer, languageId As Integer, businessVerticalId As Long) As Long
        <OperationContract()>
        Function GetAllBPMDefinition(clientId As Integer) As List(Of PI.Entity.BPMDefintion)
        <OperationContract()>
        Function CheckProductAsMenu(UserId As Integer, VerticalId As Integer, LanguageId As Integer, ClientId As Integer, BusinessverticalsID As Long, AttributeFamilyId As Long?, PIServiceTypeId As Integer, Description As String, MenuCode As String, Optional menuImagePath As String = "") As String
        <OperationContract()>
        Function UpdateClientBasics(ClientBasics As Business.BLClients) As String
        <OperationContract()>
        Function GetEnterpriseAPI(ClientId As Integer) As List(Of PI.Entity.EnterpriseAPI)
        <OperationContract()>
        Function GetEnterpriseValues(EnterpriseId As Integer) As PI.Entity.EnterpriseAPI
        <OperationContract()>
        Function UpdateEnterpriseApi(Enterprise As PI.Entity.EnterpriseAPI) As String
        <OperationContract()>
        Function GetAllEntity(UserId As Integer) As List(Of PI.Entity.Entity)
        <OperationContract()>
        Function GetIdForOrgHierarchy(clientID As Integer, orgName As String, businessVerticalId As Long) As Long
        <OperationContract()>
        Function GetOrgIdForEntity(clientID As Integer, entityId As Integer) As Long
        <OperationContract()>
        Function GetAllNotificationDefinitionPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function CheckDuplicationForNotificationDefinition(clientID As Integer, notificationName As String, notificationId As Integer, ByRef notificationCode As String) As Tuple(Of Integer, String)
        <OperationContract()>
        Function CreateAndUpdateAdminTemplate(moduleId As Integer, moduleName As String, html As String, groupReportsType As String) As Boolean
        <OperationContract()>
        Function GetAdminTemplate(loadType As String, moduleId As Integer, moduleName As String, groupReportsType As String) As List(Of PI.Entity.AdminTemplate)
        <OperationContract()>
        Function UpdateChartCategory(chartId As String, width As Integer, xPos As Integer, yPos As Integer) As Boolean
        <OperationContract()>
        Function GetAllOrgHierarchyList(clientId As Integer, businessVerticalId As Long) As List(Of PI.Entity.OrgHierarchy)
        <OperationContract()>
        Function GetAllEscalationWorkFlow(clientId As Integer) As List(Of PI.Entity.EscalationWorkFlow)
        <OperationContract()>
        Function GetAllTaskWorkFlow(clientId As Integer) As List(Of PI.Entity.TaskWorkFlow)
        <OperationContract()>
        Function GetTaskId(checklistExecutionDetailId As Long) As PI.Entity.TaskWorkFlow
        <OperationContract()>
        Function GetTaskType(answerId As Long) As Integer
        <OperationContract()>
        Function SaveImportObject(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, EntityID As Long, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        <OperationContract()>
        Function DeleteSupervisorRecord(ID As Integer, EntityID As Long) As Boolean
        <OperationContract()>
        Function SaveSupervisorMapping(ObjData As PI.Entity.ImmediateSupervisors) As Integer
        <OperationContract(), ServiceKnownType(GetType(List(Of PI.Entity.Lookup))), KnownTypesBehavior>
        Function GetMultipleEntityUsers(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, iD_PI_Entity As Integer, immediateSupervisorID As Integer) As Object
        <OperationContract()>
        Function GetSupervisorMappingPaging(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, iD_PI_Entity As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ImmediateSupervisors)
        <OperationContract()>
        Function GetAdditionalSignatureList(ServiceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.PI_CheckListAdditonalSignature)
        <OperationContract()>
        Function GetAdditionalSignature(Id As Long, ServiceTypeId As Integer) As PI.Entity.PI_CheckListAdditonalSignature
        <OperationContract()>
        Function CheckPI_CheckListAdditonalSignature(Id As Long, Code As String, ServiceTypeId As Integer, ByRef ErrorMessage As String) As Boolean
    End Interface
End Namespace
