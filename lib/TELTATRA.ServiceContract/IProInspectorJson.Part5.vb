Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IProInspectorJson
        ' ProInspectorJson.5.svc.vb
        <OperationContract()>
        Function RemoveReInspection(userId As Integer, lstScheduleId As List(Of Integer)) As Boolean
        <OperationContract()>
        Function GetChecklistByProductId(userId As Integer, productId As Integer) As List(Of Business.BLServiceTypes)
        <OperationContract()>
        Function DeleteCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecutionDetailsCriticalCombinationByRow(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, passCutoffConfigurationId As Long, correctiveActionsGroupId As Integer, CorrectiveActionId As Integer) As Boolean
        <OperationContract()>
        Function GetAllCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of Business.BLCED_CriticalCombination)
        <OperationContract()>
        Function SaveCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, lstCriticalCombination As List(Of Business.BLCED_CriticalCombination)) As Boolean
        <OperationContract()>
        Function GetCriticalCombinationRecomandations(technicianId As Integer, executionId As Long) As List(Of Business.RiskFactorCustomTable)
        <OperationContract()>
        Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllRiskFactorScale() As List(Of Business.BLRiskFactor)
        <OperationContract()>
        Function UploadIpadDBFile(fileBase64String As String, fileName As String) As Integer
        <OperationContract()>
        Function GetProductDetails(technicianId As Integer, productId As Long) As Business.BLPIServiceTypes
        <OperationContract()>
        Function GetPIServcieType(PIServiceTypeId As Long) As List(Of Business.BLPIServiceTypes)
        <OperationContract()>
        Function GetConfigurationParameters(clientId As Integer, technicianId As Integer, productId As Integer, checklistId As Integer) As Business.BLConfigurationParameters
        <OperationContract()>
        Function GetConfigurationParameterList(clientId As Integer, technicianId As Integer) As List(Of Business.BLConfigurationParameters)
        <OperationContract()>
        Function GetAllChecklistExecutionSignatures(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of Business.BLCED_Signatures)
        <OperationContract()>
        Function SaveAllChecklistExecutionSignatures(technicianId As Integer, lstData As List(Of Business.BLCED_Signatures)) As Boolean
        <OperationContract()>
        Function GetExecutionRecommendation(executionID As Integer) As List(Of Business.BLExecutionRecommendation)
        <OperationContract()>
        Function DeleteExecutionRecommendation(Id_ExecutionRecommendation As Long) As Boolean
        <OperationContract()>
        Function GetProjectDocument(technicianId As Integer, projectDocumentID As Long) As List(Of Business.BLProjectDocuments)
        <OperationContract()>
        Function GetAllProjectDocumentsByScheduleID(technicianId As Integer, ScheduleId As Integer) As List(Of Business.BLProjectDocuments)
        <OperationContract()>
        Function GetRiskFactorForRelavantScale(p_intScaleid As Integer) As List(Of Business.BLCheckListExecutionDetails)
        <OperationContract()>
        Function CreateQuickSchedule(lstQuickSchedule As List(Of Business.QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean
        <OperationContract()>
        Function GetPagingPassCutoffConfiguration(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLPassCutoffConfiguration)
        <OperationContract()>
        Function GetAllPagingPassCutoffConfigurationDetails(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLPassCutoffConfigurationDetails)
        <OperationContract()>
        Function InsertPIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function UpdatePIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function GetPIEntity(pEntityId As Long) As Business.BLEntity
        <OperationContract()>
        Function GetChecklistIdFromChecklistManagement(productId As Integer, BrandId As Long, ModelId As Long, inspectorId As Long, scheduledate As String) As Integer
        <OperationContract()>
        Function GetAllResultDescriptionbyUserId(userId As Integer) As List(Of Business.BLPIResultDescription)
        <OperationContract()>
        Function GetInspectionBlockedInforamtion(inspectorId As Integer, scheduleId As Integer, projectId As Integer) As Business.InspectionBlockedInforamtion
        <OperationContract()>
        Function IsActiveUser(userId As Integer) As Boolean
        <OperationContract()>
        Function GetInspectionInfoByScheduleId(scheduleId As Integer) As Business.InspectionInfo
        <OperationContract()>
        Function UpdateHoldCloneInspection(userId As Integer, agendamentorIds As String, onHold As Integer) As Boolean
        <OperationContract()>
        Function ValidateLogin(username As String, password As String, Optional deviceTypeId As Integer = 2) As PI.Entity.UserDetails
        ' ProInspectorJson.6.svc.vb
        <OperationContract()>
        Function RegisterMPIN(uid As Integer, pin As String, deviceId As String, licenseKey As String) As SSORegisterMPINResponse
        <OperationContract()>
        Function GetMPINUserDetails(uid As Integer, pin As String, deviceId As String, ip As String, licenseKey As String) As SSOGetMPINDetailsResponse
        <OperationContract()>
        Function ValidateLoginToken(username As String, password As String, Optional deviceTypeId As Integer = 2, Optional licenseKey As String = "") As UserDetails
        <OperationContract()>
        Function IsForceChangedPassword(userId As Long) As Boolean
        <OperationContract()>
        Function IsForceChangePasswordContact(contactId As Long) As Boolean
        <OperationContract()>
        Function GeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, adminLogin As Boolean, Optional userName As String = "", Optional emailId As String = "") As String
        <OperationContract()>
        Function ReGeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, Optional userName As String = "", Optional emailId As String = "") As String
        <OperationContract()>
        Function GetPasswordExpiry(pUserId) As Boolean
        <OperationContract()>
        Function GetEnterprise(pUserId) As List(Of Lookup)
        <OperationContract()>
        Function GetVertical(pEnterpriseId) As List(Of Lookup)
        <OperationContract()>
        Function GetCurrentCulture(pClientID As Integer) As String
        <OperationContract()>
        Function GetEnterpriseInfo(pClientID As Integer) As PI.Entity.Enterprise
        <OperationContract()>
        Function GetEnterpriseSettings(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ComponentId As Integer) As EnterpriseSettings
        <OperationContract()>
        Function GetUsersDefaultProductChecklist(UserID As Integer) As List(Of UserSettings)
        <OperationContract()>
        Function GetAttributeFamily(ClientID As Integer, languageId As Integer, VerticalID As Long, attFamily As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Integer = 0) As PI.Entity.AttributeFamily
        ' ProInspectorJson.7.svc.vb
        <OperationContract()>
        Function GetAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As PI.Entity.AttributeList
        <OperationContract()>
        Function GetTaskAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, taskType As Integer, productId As Integer, AttFamily As Integer) As PI.Entity.AttributeList
        <OperationContract()>
        Function GetAttributesStateByStatusId(userId As Long, taskWorkFlowDetailsId As Long, statusId As Long) As List(Of PI.Entity.TaskWorkFlowDetailsAttributesStatus)
        <OperationContract()>
        Function GetAttributeDetails(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.Attribute)
        <OperationContract()>
        Function SaveAttributeValues(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As Long
        <OperationContract()>
        Function GetAttributeValuesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, filterWhere As String, attFamily As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAttributeValuesbyId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As String
        <OperationContract()>
        Function DeleteAttributeValue(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0) As Integer
        <OperationContract()>
        Function GetAllInternalTablesByMasterID(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, parentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.InternalTables)
        <OperationContract()>
        Function GetInternalTableValuebyId(ID As Long) As PI.Entity.InternalTables
        <OperationContract()>
        Function GetAllDynamicInternalTableValues(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, parentId As Long, ID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetMassUpdateAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer) As PI.Entity.AttributeList
        <OperationContract()>
        Function GetMobileDynamicMenus(technicianId As Integer, uiType As String, businessverticalsId As Long, Optional entityID As Long = 0) As List(Of TELTATRA.Business.BLMobileDynamicMenus)
        <OperationContract()>
        Function GetListSettings(clientId As Integer, languageId As Integer, verticalId As Integer, listCode As String, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.ListSettings)
        <OperationContract()>
        Function GetEntitybyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetAllEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllEntityNew(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEntity As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional orgHierarchyId As Long = 0) As String
        <OperationContract()>
        Function GetAllLookupEntity(clientId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function SaveEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, AttFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long
        <OperationContract()>
        Function DeleteEntity(clientId As Integer, verticalId As Integer, id As Long) As Boolean
        <OperationContract()>
        Function GetObjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, scheduleId As Integer) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetAllObject(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEstablishment As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, organisationId As Long) As DataTable
        <OperationContract()>
        Function GetAllObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllObjectStaticDynamic(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, ObjectTypeId As Integer, StartDate As String, EndDate As String, objectGroupCode As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of PI.Entity.Contacts), List(Of PI.Entity.Transfers))
        ' Services.svc.vb
        <OperationContract()>
        Function GetAllLookupObject(entityId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function SaveObject(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), AttFamily As Integer, Optional objectGroupID As Integer = 0) As Long
        <OperationContract()>
        Function GetProjectNewbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetProjectbyId(id As Long, clientId As Integer) As PI.Entity.ProjectBasics
        <OperationContract()>
        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function SaveProject(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, loData As PI.Entity.ProjectBasics, ByRef code As String) As Integer
        <OperationContract()>
        Function SaveProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), ByRef code As String, Optional attributesFamilyId As Long = 0) As Integer
        <OperationContract()>
        Function GetCancelProjectDetailsbyId(projectId As Long, clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer) As List(Of PI.Entity.CancelProjectDetails)
        <OperationContract()>
        Function GetProjectObjectDetails(objectID As Integer) As List(Of ProjectObjectDetails)
        <OperationContract()>
        Function GetAllProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Integer , filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllProjectObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, projectId As Integer, ScheduleID As Integer , StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional ChecklistId As Integer = 0, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function SaveProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectObjects) As Integer
        <OperationContract()>
        Function DeleteProjectObject(id As Long) As Boolean
        <OperationContract()>
        Function SaveCloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, OldProjectid As Integer, NewProjectid As Integer, LoginUserId As Long) As Boolean
        <OperationContract()>
        Function GetProjectObjectSchedules(projectServiceID As Integer, currentScheduleId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function SaveMultipleProjectObject(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, projectID As Integer, checklistID As Integer, ID_PI_RequestType As Integer, scheduleDate As Date, startTime As Date, endTime As Date, loPOData As List(Of PI.Entity.ProjectObjects), ByRef errorCode As String) As List(Of Integer)
        <OperationContract()>
        Function SaveProjectService(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectServices) As Integer
        <OperationContract()>
        Function GetSchedulebyId(id As Long, clientId As Integer) As PI.Entity.Schedule
        <OperationContract()>
        Function SaveSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.Schedule, ByRef code As String) As Integer
        <OperationContract()>
        Function UpdateScheduleTime(scheduleId As Integer, startTime As Date, endTime As Date, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean
        <OperationContract()>
        Function GetAllInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, IsShowClosedInspection As Short, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllInspectionsListNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, InspectorID As Integer, EstablishmentID As Long, productId As Integer, ChecklistID As Integer, objectTypeId As Integer , StartDate As String, EndDate As String, IsShowClosedInspection As Short, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function GetUserGroupInspectionsList(clientId As Integer, verticalId As Integer, userId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetUsersByObjectId(clientId As Integer, objectid As Integer, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ObjectUsers)
        <OperationContract()>
        Function SaveInspectionDetailsV3(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, loData As InspectionDetails) As InspectionDetails
        <OperationContract()>
        Function UpdateEstablishmentValidityDate(userId As Integer, scheduleId As Long, ValidityDate As DateTime, ValidityIntervalType As String, ValidityInterval As Integer) As Long
        <OperationContract()>
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As PI.Entity.Lookup.LookupTypes, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional entityIds As String = "", Optional ProductID As String = "") As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetProductTaskTypes(userId As Integer, productId As Long) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetLookUpItemDescription(clientId As Integer, languageId As Integer, verticalId As Integer, lookUpType As PI.Entity.Lookup.LookupTypes, Id As Long, ByRef isActive As Integer) As String
    End Interface
End Namespace
