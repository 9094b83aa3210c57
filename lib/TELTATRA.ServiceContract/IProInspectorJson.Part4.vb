Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IProInspectorJson
        ' ProInspectorJson.8.svc.vb
        <OperationContract()>
        Function GetLookUpObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ProjectID As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional objectTypeId As Integer = 0) As List(Of PI.Entity.ObjectLookup)
        <OperationContract()>
        Function GetParentObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, EntityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, isShowParentObject As Integer, ByRef recordCount As Long, Optional ObjectId As Long = 0, Optional ObjectTypeId As Integer = 0, Optional ProductId As String = "") As List(Of PI.Entity.Establishment)
        <OperationContract()>
        Function GetLookUpDataItem(lookUpId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As Business.BLContacts
        <OperationContract()>
        Function InsertContact(pEntityContactDetails As Business.BLContacts) As Long
        <OperationContract()>
        Function UpdateContact(pEntityContactDetails As Business.BLContacts) As Long
        <OperationContract()>
        Function GetContactbyParentId(parentId As Long, contactType As String) As PI.Entity.Contacts
        <OperationContract()>
        Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts)
        <OperationContract()>
        Function GetTaskWorflowExecution(TaskTypeId As Integer, ProductId As Integer, EntityId As Long, ScheduleId As Long, clientId As Integer, verticalId As Integer) As PI.Entity.TaskWorkflowExecution
        <OperationContract()>
        Function GetTaskWorflowExecutionByUserId(TaskId As Long, LoggedInUserId As Integer) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
        <OperationContract()>
        Function GetInspectionUser(scheduleId As Long) As List(Of PI.Entity.EntityProductUsersList)
        <OperationContract()>
        Function GetTaskWorflowExecutionWorkflowID(workflowActivityId As Long, taskId As Long, isDefault As Boolean) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
        <OperationContract()>
        Function GetEntityProductUsersList(entityId As Long, productId As Integer) As List(Of PI.Entity.EntityProductUsersList)
        <OperationContract()>
        Function SaveContacts(objData As PI.Entity.Contacts) As Long
        <OperationContract()>
        Function GetAllEnterpriceProduct(clientId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetPagingPIServiceType(clientID As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetProductDataPaging(technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetAllProductByUserPaging(clientId As Integer, technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetCurrentLocation(EstablishmentID As Integer) As PI.Entity.Transfers
        <OperationContract()>
        Function SaveTransfer(objData As PI.Entity.Transfers) As Long
        <OperationContract()>
        Function GetAllTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        <OperationContract()>
        Function GetAllIPadTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        <OperationContract()>
        Function GetDefaultPage(ClientID As Long, VerticalId As Long, EmployeeID As Long, UI_Type As Long) As PI.Entity.Shlok_UI
        <OperationContract()>
        Function V3GenerateReport(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional reportOutputFormat As String = "PDF", Optional answerTypeIds As String = "") As String
        <OperationContract()>
        Function V3GenerateProjectReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional reportOutputFormat As String = "PDF", Optional Domain As String = "FO") As String
        <OperationContract()>
        Function EntityDailyReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long) As String
        <OperationContract()>
        Function TaskNonConformityReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, taskId As Long) As String
        <OperationContract()>
        Function GetAllWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllScheduledWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetACTReport(UserID As Integer, ClientID As Integer, LanguageID As Integer, VerticalID As Integer, scheduleId As Integer, ChecklistExecutionID As Long, reportTemplateId As Integer, ByRef errorCode As String) As String
        ' ProInspectorJson.9.svc.vb
        <OperationContract()>
        Function GetReportFormats() As List(Of BLReportFormat)
        <OperationContract()>
        Function GetReportTemplates(intProductID As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetReportTemplatesByScheduleID(scheduleID As Long) As List(Of LookupData)
        <OperationContract()>
        Function GetTemplateVersions(ReportTemplateId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean
        <OperationContract()>
        Function Delete(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, Level As Integer, ID As Integer, parentId As Integer, Optional attributesFamilyId As Long = 0) As Boolean
        <OperationContract()>
        Function GetBulkObjectbyIds(clientId As Integer, languageId As Integer, verticalId As Long, UserID As Integer, attFamily As Integer, IDs() As Long) As List(Of Dictionary(Of String, Object))
        <OperationContract()>
        Function GetBulkProjectbyIds(UserId As Integer, IDs() As Integer) As List(Of ProjectBasics)
        <OperationContract()>
        Function GetCustomEntityLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filtercondition As String, pagesize As Integer, pageindex As Integer, ByRef recordCount As Long) As List(Of EntityLookup)
        <OperationContract()>
        Function GetCustomObjectLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, projectId As Integer, filtercondition As String, pagesize As Integer, pageindex As Integer, ByRef recordCount As Long) As List(Of ObjectLookup)
        <OperationContract()>
        Function GetAllCustomChecklist(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, isIncludeTemplate As Short, objectId As Long) As List(Of Checklist)
        <OperationContract()>
        Function GetParentObjectBySubObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer) As List(Of Establishment)
        <OperationContract()>
        Function GetProjectObjectsChecklists(userId As Integer, clientId As Integer, verticalId As Integer, ProjectId As Long) As List(Of Checklist)
        <OperationContract()>
        Function GetInspectionAssets(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer) As List(Of InspectionAssets)
        <OperationContract()>
        Function GetAllAssetCategoryEntitiesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategoryEntities)
        <OperationContract()>
        Function GetAllAssetCategoryContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategory)
        <OperationContract()>
        Function GetAllAssetBrandContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Brand)
        <OperationContract()>
        Function GetAllAssetMasterPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetMaster)
        <OperationContract()>
        Function GetAllContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ContractAssets)
        <OperationContract()>
        Function SaveInspectionAsset(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, loData As InspectionAssets) As Long
        <OperationContract()>
        Function GetAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function SaveAssets(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
        <OperationContract()>
        Function SaveAssetCategory(clientId As Integer, langugaeId As Integer, verticalId As Integer, userId As Integer, objData As AssetCategory) As Integer
        <OperationContract()>
        Function SaveBrand(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As Brand) As Integer
        <OperationContract()>
        Function CompleteAssetsInspection(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Long, lstInspectionAssetIds As List(Of Long), ByRef inspectionCompleteInfo As InspectionCompleteInfo, ByRef errorCode As String) As List(Of AssetExecutionInfo)
        <OperationContract()>
        Function ValidateInspectionAssetDefaultAnswers(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, lstInspectionAssetIds As List(Of Long), ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo)
        <OperationContract()>
        Function GetProjectListDetails(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ProductID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function SaveCardDetails(objCardDetails As PTCardDetails) As Boolean
        <OperationContract()>
        Function GetCardDetails(DeviceID As String) As PTCardDetails
        <OperationContract()>
        Sub GetPrintingDetails(DeviceID As String)
        <OperationContract()>
        Function SaveAddressPINDetails(Pin As String, DeviceID As String) As Boolean
        <OperationContract()>
        Function SendSMSNotification(PhoneNo As String, MessageText As String, sendDate As String, periodicityLimitDate As String) As Boolean
        <OperationContract()>
        Function GetSMSContent(ProductCode As Integer) As PI_EmailTemplates
        <OperationContract()>
        Function GetCAEbyEntityID(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, EntityID As Long) As String
        <OperationContract()>
        Function SendSMSToDestination(mailFrom As String, mailTo As String, mailCC As String, mailBcc As String, subject As String, SMSText As String) As Boolean
        <OperationContract()>
        Function CloneInspectionDetails(ScheduleID As Long, ScheduleDate As String, ScheduleStartTime As String, ScheduleEndTime As String) As Boolean
        <OperationContract()>
        Function GenerateSPFTReprot(executionId As Long) As SPFTReportGeneration
    End Interface
End Namespace
