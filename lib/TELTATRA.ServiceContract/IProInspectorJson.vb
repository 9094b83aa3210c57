Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Partial Public Interface IProInspectorJson
        ' ProInspectorIOSAsyncService.svc.vb
        <OperationContract()>
        Function UpdateNotification(NotificationId As Long) As Long
        <OperationContract()>
        Function GetAllObjectChecklistSettingV3(ClientId As Integer, VerticalId As Long, UserID As Long) As List(Of PI.Entity.ObjectChecklistSettings)
        <OperationContract()>
        Function GetBusinessVerticalsByID(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
        <OperationContract()>
        Function GetBusinessVerticalsByIDFeedbackModule(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
        <OperationContract()>
        Function GetDynamicAttributesByObjectTypeId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectTypeId As Integer) As List(Of DynamicAttributeConfig)
        <OperationContract()>
        Function GetDynamicAttributesValuesByObjectId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As String
        <OperationContract()>
        Function DeleteDynamicAttributes(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As Boolean
        <OperationContract()>
        Function SaveDynamicAttributes(clientId As Integer, languageId As Integer, verticalId As Integer, ObjectId As Long, ObjectTypeId As Integer, LoginId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long
        <OperationContract()>
        Function CreateReInspection(ObjectValidity As PI.Entity.ObjectValidity) As Boolean
        <OperationContract()>
        Function GetAllValidityDateSetting(CheckListID As Integer) As List(Of PI.Entity.ValidityDateSetting)
        <OperationContract()>
        Function GetObjectValidityDate(ScheduleID As Integer) As ObjectValidity
        <OperationContract()>
        Function SaveQuickSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, loData As PI.Entity.ProjectBasics, quickSchedule As QuickProcess, ByRef scheduleId As String, ByRef scheduleCode As String) As Boolean
        <OperationContract()>
        Function GetAllProductObjectMapping(clientId As Integer, userId As Integer) As String
        <OperationContract()>
        Function GetTaskByListingByExecutionDetailsID(userId As Long, businessVerticalsId As Long, executionDetailsId As Long, searchText As String, verticalId As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GenerateV4Report(scheduleId As Integer, ByRef errorCode As String) As String
        <OperationContract()>
        Function GetValiditySettingbySchedule(ScheduleId As Integer, CheckListId As Integer, InspectionResult As String) As PI.Entity.ValidityDateSetting
        <OperationContract()>
        Function UploadSignatureImageFile(AgendamentorId_CH_tblAgendamentor As Long, UserId As Integer, imageBase64String As String, Name As String, ActivityId As Long, Optional signatureFor As String = "") As Boolean
        <OperationContract()>
        Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of Documents)
        <OperationContract()>
        Function GetAdvanceScheduleData(ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer, ScheduleId As Long) As AdvanceSchedule
        <OperationContract()>
        Function CreateAdvanceSchedule(AdvanceSchedule As AdvanceSchedule, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer) As Boolean
        <OperationContract()>
        Function SaveInvoiceObjectAddress(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, scheduleId As Integer, objectId As Long, changeInvoiceAddress As Integer, lstInvoiceEntity As List(Of PI.Entity.CustomDictionary), lstInvoiceObject As List(Of PI.Entity.CustomDictionary), ByRef invoiceObjectId As Long) As Boolean
        <OperationContract()>
        Function GetAllPreviousInspectionsReport(userId As Integer, scheduleId As Integer, productId As Integer, checklistId As Integer, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetEmployeebalanceValue(EmployeeId As Integer) As BLCurrentAccountAmounts
        <OperationContract()>
        Function GetEntityObjectsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectTypeId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ' ProInspectorJson.2.svc.vb
        <OperationContract()>
        Function EmailPreview(userId As Integer, templateCode As String, executionId As Long, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageId As Integer = 0) As EmailDataSource
        <OperationContract()>
        Function ProjectReportEmailPreview(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, templateCode As String, pdfUrl As String, ByRef errorCode As String) As EmailDataSource
        <OperationContract()>
        Function SendMailReport(userId As Integer, templateCode As String, executionId As Long, mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageID As Integer = 0) As Boolean
        <OperationContract()>
        Function SendEmail(scheduleId As String, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function ProjectReportSendEmail(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function ObjectAlreadyInUse(projectObjectId As Long, establishmentId As Long) As Boolean
        <OperationContract()>
        Function GetUserEntities(userId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetDefaultValues(userId As Integer) As BLProjectDefaultValues
        <OperationContract()>
        Function GetDefaultValuesV3(clientId As Integer, userId As Integer, verticalId As Long, languageId As Integer, ComponentId As Integer) As PI.Entity.DefaultSettings
        <OperationContract()>
        Function DeleteAgendamentorBasedOnCreatedId(AgendamentorId As Integer, LoginUserid As Integer, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String) As String
        <OperationContract()>
        Function SendReportToERP(clientID As Integer, userID As Integer, scheduleId As Integer, pdfURL As String, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date) As List(Of CriticalQuestion)
        <OperationContract()>
        Function GetInspectionStatistics(inspectionID As Long) As InspectionStatistics
        <OperationContract()>
        Function UpdateInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, ByRef message As String) As Boolean
        <OperationContract()>
        Function GetDataClientReports() As List(Of BLClientReportsConfiguration)
        <OperationContract()>
        Function ReportEmailTemplateList() As List(Of EmailDataSource)
        <OperationContract()>
        Function SaveOrUpdateTransacrions(pTransaction As BLTransaction) As Long
        <OperationContract()>
        Function GetTransactionByEmployee(scheduleId As Long, employeeId As Long) As BLTransaction
        <OperationContract()>
        Function GetTransaction(employeeId As Long, tranactionTypeId As Long, TransactionFromDate As Date, TransactionToDate As Date, PIServiceTypeID As String, FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)
        <OperationContract()>
        Function GetInspectionResultType(checklistId As Integer) As String
        <OperationContract()>
        Function GetContact() As List(Of BLContacts)
        <OperationContract()>
        Function TrackDevice(UDID As String, UserId As Integer, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function InspectionComplete(scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date, ByRef errorCode As String) As List(Of LookupData)
        <OperationContract()>
        Function InspectionCompleted(technicianId As Integer, scheduleId As Integer, startTime As Date, endTime As Date, ByRef errorCode As String, Optional ActivityType As String = "", Optional ClientID As Integer = 0, Optional activityID As Long = 0, Optional statusCode As String = "IN", Optional activityStatus As Integer = 1, Optional reviewall As Boolean = False, Optional ReviewAllActivity As Long = 0, Optional PinColorCode As String = "") As InspectionCompleteInfo
        <OperationContract()>
        Function CommitInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, inspectionDate As Date, ByRef errorCode As String, Optional statusCode As String = Nothing, Optional activityID As Long = 0, Optional ReviewAll As Boolean = False, Optional ReviewAllactivityID As Long = 0, Optional InActiveReviewAll As Long = 0, Optional IsAuditReInsert As Boolean = False) As Boolean
        <OperationContract()>
        Function CloseInspection(userId As Integer, scheduleId As Integer, closeInspectionLifeCycle As Integer) As Boolean
        <OperationContract()>
        Function GetDocuments(productId As Integer) As List(Of BLDocumentsList)
        ' ProInspectorJson.4.svc.vb
        <OperationContract()>
        Function GetMobileAccessLevelBasedOnUserId(UserID As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
        <OperationContract()>
        Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0, Optional Type As String = Nothing) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function GetObservationImageData(m_intChecklistExeDetailsId As Long) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function GetObservationImageDataByScheduleId(technicianId As Integer, scheduleId As Integer) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function UploadInspectionImages(pChecklistExecutionDetails As Long, pImageName As String, pObservationText As String, imageBase64String As String, pLongitude As String, pLattitude As String, pImageReferenceNo? As Int32, Optional documentName As String = "", Optional pUploadDocTo As String = Nothing, Optional isResponseImage As Boolean = False) As String
        <OperationContract()>
        Function UploadObservationImages(pChecklistExecutionDetails As Long, pImageName As String, pObservationText As String, imageBase64String As String, pLongitude As String, pLattitude As String, ObservationID As Integer, RowNo As Long) As String
        <OperationContract()>
        Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function UploadSignatureImage(AgendamentorId_CH_tblAgendamentor As Long, signatureFor As String, imageBase64String As String) As Boolean
        <OperationContract()>
        Function SendSMS(ScheduleId As Long, ByRef strMessage As String, ByRef strTelephoneNo As String , SMSMode As EmailDataSource.EmailMode) As Boolean
        <OperationContract()>
        Function GetNotificationCount(UserID As Long, Deviceid As String) As Long
        <OperationContract()>
        Function GetNotificationList(UserID As Long, Deviceid As String) As List(Of SendNotification)
        <OperationContract()>
        Function GetAllNotificationList(UserID As Long, NotificationID As String, dateFrom As Date, dateTo As Date, Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of SendNotification)
        <OperationContract()>
        Function UpdateNotificationStatus(UserID As Long, ID_Notification As Long) As Boolean
        <OperationContract()>
        Function DeleteNotification(Id As Long) As Boolean
        <OperationContract()>
        Function LogOutDevice(DeviceId As String) As Long
        <OperationContract()>
        Function CancelInspection(userID As Long, scheduleId As Long, reason As String, clientId As Integer) As Boolean
        <OperationContract()>
        Function CancelInspectionV3(userID As Long, scheduleId As Long, reason As String, technicoID As Integer) As Boolean
        <OperationContract()>
        Function UpdateInspectionDate(technicianId As Integer, scheduleId As Integer, inspectionStartDate As Date, inspectionEndDate As Date) As Boolean
        <OperationContract()>
        Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal
        <OperationContract()>
        Function SaveInspectionPrice(technicianId As Integer, scheduleId As Integer, inspectionPrice As Decimal, vatPercentage As Decimal, inspectionPriceWithVAT As Decimal) As Boolean
        <OperationContract()>
        Function ValidateVersion(appVersion As String, appType As String) As Boolean
        <OperationContract()>
        Function GetNewVersion(appVersion As String, deviceType As String) As BLVersionManagement
        <OperationContract()>
        Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Long, DynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer) As BLPanelManagement
        <OperationContract()>
        Function GetChecklistManagementInfo(technicianId As Integer) As BLChecklistManagement
        <OperationContract()>
        Function UpdateDocumentPrintCount(ID_Schedule As Long) As Boolean
        <OperationContract()>
        Function GetOfflineEntities() As List(Of LookupWindow)
        <OperationContract()>
        Function DeleteExecutionDetailsList(userId As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        <OperationContract()>
        Function DeleteExecutionDetails(pExecutionDetailsId As Long) As Boolean
        <OperationContract()>
        Function GetInspectionStatus(scheduleId As Long) As Integer
        <OperationContract()>
        Function GetInspectionClosedStatus(userId As Integer, scheduleId As Long) As Boolean
        <OperationContract()>
        Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function InspectionCompleteSettings(scheduleId As Integer) As List(Of BLInspectionCompleteSettings)
        <OperationContract()>
        Function PI_AccessLevel(clientId As Integer, technicianId As Integer, uiType As Integer) As List(Of BL_WELMERIA_UI_AccessLevels)
        <OperationContract()>
        Function GetAllModules(technicianId As Integer) As List(Of BLModules)
        <OperationContract()>
        Function IsEnabledModules(moduleCode As BaseBusiness.Modules) As Boolean
        <OperationContract()>
        Function IsEnabledModulesV3(clientId As Integer, moduleCode As BaseBusiness.Modules) As Boolean
        <OperationContract()>
        Function GetExternalUserLoginIdByObjectId(objectId As Long) As String
        <OperationContract()>
        Function GetUsers(EmployeeID As Integer) As List(Of BLEmployeeDetails)
        ' ProInspectorJSON.10.svc.vb
        <OperationContract()>
        Function GetCascadingDropdownValues(pMasterID As Integer) As List(Of CascadingDropdown)
        <OperationContract()>
        Function GetMSCARClientSearchType() As Dictionary(Of Integer, String)
        <OperationContract()>
        Function GetMSCARClients(userId As Integer, searchText As String, searchType As Integer, clientId As Integer) As List(Of BLEntity)
        <OperationContract()>
        Function ModifyClient(userId As Integer, fieldType As Integer, newValue As String, clientId As Integer, scheduleId As Long) As Boolean
        <OperationContract()>
        Function GetICarIntegrationAccess(accessType As Integer, clientId As Integer, ByRef message As String) As Boolean
        <OperationContract()>
        Function UploadLPRImage(ByRef protocol As String, ByRef basePath As String, ByRef requestURl As String, ByRef queryString As String, imageBase64String As String, fileName As String) As Boolean
        <OperationContract()>
        Function SaveOrUpdateObjectAttributes(objAttributes As BLPIObjectAttributes, userID As Integer, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetObjectAttributeValues(objectID As Long) As BLPIObjectAttributes
        <OperationContract()>
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser
        <OperationContract()>
        Function GetInspectionsListForClientPortal(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, objectId As Long, statusId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetSyncTablesbyTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String, referenceId As Long) As BLFOSyncTables
        <OperationContract()>
        Function GetSyncTablesListByTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of BLFOSyncTables)
        <OperationContract()>
        Function GetDocumentDetails(clientId As Integer, filterCondition As String, startIndex As Integer, pageSize As Integer, sorting As String, recordCount As Long) As List(Of Documents)
        <OperationContract()>
        Function UpdateofflineInspectionStatus(userId As Integer, scheduleId As Integer, isDownloaded As Integer) As Boolean
        <OperationContract()>
        Function UpdateBulkofflineInspectionStatus(userId As Integer, scheduleId As List(Of Integer), isDownloaded As Boolean) As Boolean
        <OperationContract()>
        Function SaveIPadTheme(clientId As Integer, vertcalId As Long, objData As MobilityThemeConfiguration) As Long
        <OperationContract()>
        Function GetIPadTheme(clientId As Integer, verticalId As Long, ComponentId As Integer) As MobilityThemeConfiguration
        <OperationContract()>
        Function GetActivityTrackerList(userId As Integer, startDate As Date, scheduleId As Integer) As List(Of BLActivityTracker)
        <OperationContract()>
        Function UpdateActivityTrackerList(scheduleId As Integer, breakTime As String, breakDescription As String, lookupId As Long) As List(Of BLActivityTracker)
        <OperationContract()>
        Function GetObjectByCode(userId As Integer, code As String) As String
        <OperationContract()>
        Function GetAllObjectInspectionHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllInspectionNonConformitiesHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, executionId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllObjectContacts(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ProjectDocuments)
        <OperationContract()>
        Function GetProjectdocuments(id As Long) As ProjectDocuments
        <OperationContract()>
        Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer
        <OperationContract()>
        Function DeleteProjectdocuments(id As Long) As Boolean
        <OperationContract()>
        Function GetPIData(clientId As Integer, verticalId As Integer, tableName As String) As String
        <OperationContract()>
        Function GetAllUsersinUserGroup(userId As Integer, UserGroupId As Long, ProductId As Long) As List(Of Lookup)
        <OperationContract()>
        Function GetAllNotificationListV3(ClientId As Integer, VerticalId As Long, UserID As Long, dateFrom As String, dateTo As String, Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByRef unRead As Integer) As List(Of Notifications)
    End Interface
End Namespace
