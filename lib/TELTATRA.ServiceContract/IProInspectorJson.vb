Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Partial Public Interface IProInspectorJson
        ' ProInspectorIOSAsyncService.svc.vb
        <OperationContract()>
        Function UpdateNotification(NotificationId As Long) As Long
        ''' <summary>
        ''' Every operation in this contract uses a bare OperationContract, so none is one-way: each
        ''' call waits for a reply, and errors raised by the service reach the caller.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectChecklistSettingV3(ClientId As Integer, VerticalId As Long, UserID As Long) As List(Of PI.Entity.ObjectChecklistSettings)
        ''' <summary>
        ''' The operation name on the wire is the method name as spelled, so this one and
        ''' GetBusinessVerticalsByIDFeedbackModule below are separate operations even though their
        ''' arguments and return type match.
        ''' </summary>
        <OperationContract()>
        Function GetBusinessVerticalsByID(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
        <OperationContract()>
        Function GetBusinessVerticalsByIDFeedbackModule(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
        ''' <summary>
        ''' Returns a typed list, whereas GetDynamicAttributesValuesByObjectId below returns a
        ''' single String that the caller must parse itself.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicAttributesByObjectTypeId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectTypeId As Integer) As List(Of DynamicAttributeConfig)
        <OperationContract()>
        Function GetDynamicAttributesValuesByObjectId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As String
        ''' <summary>
        ''' Uses the same four keys as GetDynamicAttributesValuesByObjectId, so a caller can read
        ''' the values for an object with the same arguments it later passes here.
        ''' </summary>
        <OperationContract()>
        Function DeleteDynamicAttributes(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As Boolean
        ''' <summary>
        ''' lstAttributeValues is a List of CustomDictionary; Nothing and an empty list serialize
        ''' differently (nil versus an empty element), so the service can tell the two apart.
        ''' </summary>
        <OperationContract()>
        Function SaveDynamicAttributes(clientId As Integer, languageId As Integer, verticalId As Integer, ObjectId As Long, ObjectTypeId As Integer, LoginId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long
        ''' <summary>
        ''' Takes a whole ObjectValidity data contract; GetObjectValidityDate returns the same type,
        ''' so an object read there can be edited and sent back here.
        ''' </summary>
        <OperationContract()>
        Function CreateReInspection(ObjectValidity As PI.Entity.ObjectValidity) As Boolean
        <OperationContract()>
        Function GetAllValidityDateSetting(CheckListID As Integer) As List(Of PI.Entity.ValidityDateSetting)
        <OperationContract()>
        Function GetObjectValidityDate(ScheduleID As Integer) As ObjectValidity
        ''' <summary>
        ''' scheduleId and scheduleCode are ByRef Strings, unlike the Integer or Long schedule ids
        ''' used elsewhere; both return in the same reply as the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function SaveQuickSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, loData As PI.Entity.ProjectBasics, quickSchedule As QuickProcess, ByRef scheduleId As String, ByRef scheduleCode As String) As Boolean
        ''' <summary>
        ''' Returns its data as one String instead of typed objects, so the serializer checks
        ''' nothing about its shape; several other String-returning operations below follow the same
        ''' pattern.
        ''' </summary>
        <OperationContract()>
        Function GetAllProductObjectMapping(clientId As Integer, userId As Integer) As String
        ''' <summary>
        ''' pageSize and pageIndex go in by value; recordCount is ByRef, so the count the service
        ''' sets replaces the caller's variable, and the page itself is the String result.
        ''' </summary>
        <OperationContract()>
        Function GetTaskByListingByExecutionDetailsID(userId As Long, businessVerticalsId As Long, executionDetailsId As Long, searchText As String, verticalId As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' errorCode is a ByRef String that comes back next to the String result, so a caller reads
        ''' both from one reply.
        ''' </summary>
        <OperationContract()>
        Function GenerateV4Report(scheduleId As Integer, ByRef errorCode As String) As String
        ''' <summary>
        ''' InspectionResult is free text rather than an enum, so the contract itself places no
        ''' limit on the values a caller may send.
        ''' </summary>
        <OperationContract()>
        Function GetValiditySettingbySchedule(ScheduleId As Integer, CheckListId As Integer, InspectionResult As String) As PI.Entity.ValidityDateSetting
        ''' <summary>
        ''' The image travels as a base64 String, about a third larger than the raw bytes, and
        ''' counts against the message quota; WCF does not publish Optional defaults, so an omitted
        ''' signatureFor arrives as Nothing rather than an empty string.
        ''' </summary>
        <OperationContract()>
        Function UploadSignatureImageFile(AgendamentorId_CH_tblAgendamentor As Long, UserId As Integer, imageBase64String As String, Name As String, ActivityId As Long, Optional signatureFor As String = "") As Boolean
        ''' <summary>
        ''' jtSorting is an opaque String with no format fixed by the contract; recordCount returns
        ''' through ByRef together with the list.
        ''' </summary>
        <OperationContract()>
        Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of Documents)
        ''' <summary>
        ''' Returns the same AdvanceSchedule type that CreateAdvanceSchedule accepts, so the two
        ''' operations read and write one data contract.
        ''' </summary>
        <OperationContract()>
        Function GetAdvanceScheduleData(ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer, ScheduleId As Long) As AdvanceSchedule
        <OperationContract()>
        Function CreateAdvanceSchedule(AdvanceSchedule As AdvanceSchedule, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer) As Boolean
        ''' <summary>
        ''' Entity values and object values travel in two separate CustomDictionary lists;
        ''' invoiceObjectId is ByRef, so its incoming value is also sent, and the service's value
        ''' replaces it on return.
        ''' </summary>
        <OperationContract()>
        Function SaveInvoiceObjectAddress(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, scheduleId As Integer, objectId As Long, changeInvoiceAddress As Integer, lstInvoiceEntity As List(Of PI.Entity.CustomDictionary), lstInvoiceObject As List(Of PI.Entity.CustomDictionary), ByRef invoiceObjectId As Long) As Boolean
        ''' <summary>
        ''' recordCount here is Integer, not Long as in most paged operations, so a total above
        ''' Integer.MaxValue (2,147,483,647) cannot be returned.
        ''' </summary>
        <OperationContract()>
        Function GetAllPreviousInspectionsReport(userId As Integer, scheduleId As Integer, productId As Integer, checklistId As Integer, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetEmployeebalanceValue(EmployeeId As Integer) As BLCurrentAccountAmounts
        ''' <summary>
        ''' Returns the page as a String, with the total in the ByRef recordCount, in the same way
        ''' as GetTaskByListingByExecutionDetailsID.
        ''' </summary>
        <OperationContract()>
        Function GetEntityObjectsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectTypeId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ' ProInspectorJson.2.svc.vb
        <OperationContract()>
        Function EmailPreview(userId As Integer, templateCode As String, executionId As Long, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageId As Integer = 0) As EmailDataSource
        ''' <summary>
        ''' All arguments are required here; in EmailPreview above, the Optional client, vertical
        ''' and language ids default to 0, and since an omitted value over WCF also arrives as 0,
        ''' both paths give the same value.
        ''' </summary>
        <OperationContract()>
        Function ProjectReportEmailPreview(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, templateCode As String, pdfUrl As String, ByRef errorCode As String) As EmailDataSource
        ''' <summary>
        ''' mailFrom, mailTo and mailCC are single Strings, so the contract does not say how several
        ''' addresses are separated; errorCode returns through ByRef with the Boolean.
        ''' </summary>
        <OperationContract()>
        Function SendMailReport(userId As Integer, templateCode As String, executionId As Long, mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageID As Integer = 0) As Boolean
        ''' <summary>
        ''' scheduleId is a String here, whereas neighbouring operations take it as Integer or Long,
        ''' so a caller must send the number as text.
        ''' </summary>
        <OperationContract()>
        Function SendEmail(scheduleId As String, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean
        ''' <summary>
        ''' Takes the same recipient, subject and body arguments as SendEmail, but is keyed by
        ''' client, execution, vertical, language, login user and project ids instead of a schedule
        ''' id.
        ''' </summary>
        <OperationContract()>
        Function ProjectReportSendEmail(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function ObjectAlreadyInUse(projectObjectId As Long, establishmentId As Long) As Boolean
        <OperationContract()>
        Function GetUserEntities(userId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetDefaultValues(userId As Integer) As BLProjectDefaultValues
        ''' <summary>
        ''' Returns PI.Entity.DefaultSettings, a different type from the BLProjectDefaultValues that
        ''' GetDefaultValues returns, so code handling one result cannot be reused for the other.
        ''' </summary>
        <OperationContract()>
        Function GetDefaultValuesV3(clientId As Integer, userId As Integer, verticalId As Long, languageId As Integer, ComponentId As Integer) As PI.Entity.DefaultSettings
        ''' <summary>
        ''' errorCode is ByRef and comes back with the Boolean, so a False result can be read
        ''' alongside the code the service sets.
        ''' </summary>
        <OperationContract()>
        Function DeleteAgendamentorBasedOnCreatedId(AgendamentorId As Integer, LoginUserid As Integer, ByRef errorCode As String) As Boolean
        ''' <summary>
        ''' formatType is a bare Integer, not an enum, so the contract does not restrict it to known
        ''' formats; the String result and the ByRef errorCode arrive together.
        ''' </summary>
        <OperationContract()>
        Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String) As String
        <OperationContract()>
        Function SendReportToERP(clientID As Integer, userID As Integer, scheduleId As Integer, pdfURL As String, ByRef errorCode As String) As Boolean
        ''' <summary>
        ''' Seven ByRef values come back with the list in one reply: three counts, price,
        ''' observation, systemResult and inspectionDate; their incoming values are serialized into
        ''' the request as well.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date) As List(Of CriticalQuestion)
        <OperationContract()>
        Function GetInspectionStatistics(inspectionID As Long) As InspectionStatistics
        ''' <summary>
        ''' message is a ByRef String returned with the Boolean; newPrice is a Decimal, so no
        ''' rounding to Double takes place on the wire.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, ByRef message As String) As Boolean
        <OperationContract()>
        Function GetDataClientReports() As List(Of BLClientReportsConfiguration)
        <OperationContract()>
        Function ReportEmailTemplateList() As List(Of EmailDataSource)
        ''' <summary>
        ''' WCF derives the operation's action from the method name exactly as spelled, so renaming
        ''' this method changes the wire contract for every existing client.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateTransacrions(pTransaction As BLTransaction) As Long
        <OperationContract()>
        Function GetTransactionByEmployee(scheduleId As Long, employeeId As Long) As BLTransaction
        ''' <summary>
        ''' Besides the list, employeeBalanceValue returns a Decimal through ByRef; PIServiceTypeID
        ''' and FilterCondition are Strings, so their content is not checked by the serializer.
        ''' </summary>
        <OperationContract()>
        Function GetTransaction(employeeId As Long, tranactionTypeId As Long, TransactionFromDate As Date, TransactionToDate As Date, PIServiceTypeID As String, FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)
        <OperationContract()>
        Function GetInspectionResultType(checklistId As Integer) As String
        <OperationContract()>
        Function GetContact() As List(Of BLContacts)
        ''' <summary>
        ''' Longitude and Lattitude travel as Strings, so the contract enforces no numeric range or
        ''' decimal separator; errorCode returns through ByRef.
        ''' </summary>
        <OperationContract()>
        Function TrackDevice(UDID As String, UserId As Integer, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean
        ''' <summary>
        ''' Has the same seven ByRef outputs as GetInspectionResult plus errorCode, but returns
        ''' LookupData instead of CriticalQuestion and takes scheduleId as Integer instead of Long.
        ''' </summary>
        <OperationContract()>
        Function InspectionComplete(scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date, ByRef errorCode As String) As List(Of LookupData)
        ''' <summary>
        ''' Some Optional defaults here are neither 0 nor empty: statusCode is "IN" and
        ''' activityStatus is 1; WCF does not carry defaults, so a request that omits them delivers
        ''' Nothing and 0, and callers that rely on the declared values must send them.
        ''' </summary>
        <OperationContract()>
        Function InspectionCompleted(technicianId As Integer, scheduleId As Integer, startTime As Date, endTime As Date, ByRef errorCode As String, Optional ActivityType As String = "", Optional ClientID As Integer = 0, Optional activityID As Long = 0, Optional statusCode As String = "IN", Optional activityStatus As Integer = 1, Optional reviewall As Boolean = False, Optional ReviewAllActivity As Long = 0, Optional PinColorCode As String = "") As InspectionCompleteInfo
        ''' <summary>
        ''' Each Optional default here is Nothing, 0 or False, the same values WCF gives omitted
        ''' parameters, so leaving them out has the same effect as sending the defaults.
        ''' </summary>
        <OperationContract()>
        Function CommitInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, inspectionDate As Date, ByRef errorCode As String, Optional statusCode As String = Nothing, Optional activityID As Long = 0, Optional ReviewAll As Boolean = False, Optional ReviewAllactivityID As Long = 0, Optional InActiveReviewAll As Long = 0, Optional IsAuditReInsert As Boolean = False) As Boolean
        ''' <summary>
        ''' closeInspectionLifeCycle is a bare Integer, so any value of that range is accepted by
        ''' the contract.
        ''' </summary>
        <OperationContract()>
        Function CloseInspection(userId As Integer, scheduleId As Integer, closeInspectionLifeCycle As Integer) As Boolean
        <OperationContract()>
        Function GetDocuments(productId As Integer) As List(Of BLDocumentsList)
        ' ProInspectorJson.4.svc.vb
        <OperationContract()>
        Function GetMobileAccessLevelBasedOnUserId(UserID As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
        ''' <summary>
        ''' Both Optional defaults, 0 and Nothing, match what an omitted parameter deserializes to,
        ''' so callers may leave them out without changing the values received.
        ''' </summary>
        <OperationContract()>
        Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0, Optional Type As String = Nothing) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' Takes only the execution details id, while GetObservationImageDataByScheduleId below
        ''' selects by technician and schedule; both return BLCheckListExeImages.
        ''' </summary>
        <OperationContract()>
        Function GetObservationImageData(m_intChecklistExeDetailsId As Long) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function GetObservationImageDataByScheduleId(technicianId As Integer, scheduleId As Integer) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' The ? after pImageReferenceNo makes it Nullable(Of Int32), so a request may carry nil;
        ''' documentName is declared with an empty-string default, but when omitted it arrives as
        ''' Nothing, which differs from an empty string in a null check.
        ''' </summary>
        <OperationContract()>
        Function UploadInspectionImages(pChecklistExecutionDetails As Long, pImageName As String, pObservationText As String, imageBase64String As String, pLongitude As String, pLattitude As String, pImageReferenceNo? As Int32, Optional documentName As String = "", Optional pUploadDocTo As String = Nothing, Optional isResponseImage As Boolean = False) As String
        ''' <summary>
        ''' Shares the image, text and coordinate arguments of UploadInspectionImages but adds
        ''' ObservationID and RowNo as required values and has no Optional parameters.
        ''' </summary>
        <OperationContract()>
        Function UploadObservationImages(pChecklistExecutionDetails As Long, pImageName As String, pObservationText As String, imageBase64String As String, pLongitude As String, pLattitude As String, ObservationID As Integer, RowNo As Long) As String
        ''' <summary>
        ''' The whole attachment list is sent in one request and a list of the same type returns, so
        ''' the combined size of all attachments counts against the binding's quota.
        ''' </summary>
        <OperationContract()>
        Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' Here signatureFor is required and comes second, while UploadSignatureImageFile takes it
        ''' last as Optional, so the two operations order their arguments differently.
        ''' </summary>
        <OperationContract()>
        Function UploadSignatureImage(AgendamentorId_CH_tblAgendamentor As Long, signatureFor As String, imageBase64String As String) As Boolean
        ''' <summary>
        ''' strMessage and strTelephoneNo are ByRef, so the service can replace both before they
        ''' return; SMSMode is the enum nested in EmailDataSource and is serialized by member name.
        ''' </summary>
        <OperationContract()>
        Function SendSMS(ScheduleId As Long, ByRef strMessage As String, ByRef strTelephoneNo As String , SMSMode As EmailDataSource.EmailMode) As Boolean
        <OperationContract()>
        Function GetNotificationCount(UserID As Long, Deviceid As String) As Long
        ''' <summary>
        ''' UserID is Long and Deviceid a String, the same pair GetNotificationCount takes, so the
        ''' count and the list are requested with identical keys.
        ''' </summary>
        <OperationContract()>
        Function GetNotificationList(UserID As Long, Deviceid As String) As List(Of SendNotification)
        ''' <summary>
        ''' NotificationID and Status are Strings that the contract does not validate; the total
        ''' returns through recordCount, which is Integer here.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationList(UserID As Long, NotificationID As String, dateFrom As Date, dateTo As Date, Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of SendNotification)
        <OperationContract()>
        Function UpdateNotificationStatus(UserID As Long, ID_Notification As Long) As Boolean
        <OperationContract()>
        Function DeleteNotification(Id As Long) As Boolean
        ''' <summary>
        ''' Takes only a device id and returns a Long, with no user id in the request.
        ''' </summary>
        <OperationContract()>
        Function LogOutDevice(DeviceId As String) As Long
        <OperationContract()>
        Function CancelInspection(userID As Long, scheduleId As Long, reason As String, clientId As Integer) As Boolean
        ''' <summary>
        ''' Same shape as CancelInspection except the last argument, a technician id instead of a
        ''' client id; both are Integer, so calling the wrong one raises no type error.
        ''' </summary>
        <OperationContract()>
        Function CancelInspectionV3(userID As Long, scheduleId As Long, reason As String, technicoID As Integer) As Boolean
        ''' <summary>
        ''' The start and end are separate Date values passed by value; the contract does not
        ''' require the end to follow the start.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectionDate(technicianId As Integer, scheduleId As Integer, inspectionStartDate As Date, inspectionEndDate As Date) As Boolean
        <OperationContract()>
        Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal
        ''' <summary>
        ''' Price, VAT percentage and VAT-inclusive price are three independent Decimals; a relation
        ''' such as 100 at 23 giving 123 is not expressed in the contract.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionPrice(technicianId As Integer, scheduleId As Integer, inspectionPrice As Decimal, vatPercentage As Decimal, inspectionPriceWithVAT As Decimal) As Boolean
        <OperationContract()>
        Function ValidateVersion(appVersion As String, appType As String) As Boolean
        ''' <summary>
        ''' Takes deviceType where ValidateVersion takes appType, and returns a BLVersionManagement
        ''' object instead of a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetNewVersion(appVersion As String, deviceType As String) As BLVersionManagement
        ''' <summary>
        ''' formulaText is a ByRef String returned with the list; DynamicOnly is an Integer flag,
        ''' and executionDetailID defaults to 0, which is also what an omitted value delivers.
        ''' </summary>
        <OperationContract()>
        Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Long, DynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
        ''' <summary>
        ''' isScheduleDate is a Boolean selector sent alongside the fromDate and toDate range.
        ''' </summary>
        <OperationContract()>
        Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer) As BLPanelManagement
        <OperationContract()>
        Function GetChecklistManagementInfo(technicianId As Integer) As BLChecklistManagement
        <OperationContract()>
        Function UpdateDocumentPrintCount(ID_Schedule As Long) As Boolean
        <OperationContract()>
        Function GetOfflineEntities() As List(Of LookupWindow)
        ''' <summary>
        ''' Sends a list and receives a list of the same type, which arrives as new objects
        ''' deserialized from the reply rather than the caller's instances.
        ''' </summary>
        <OperationContract()>
        Function DeleteExecutionDetailsList(userId As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        <OperationContract()>
        Function DeleteExecutionDetails(pExecutionDetailsId As Long) As Boolean
        ''' <summary>
        ''' Returns the status as a bare Integer, while GetInspectionClosedStatus returns a Boolean
        ''' and also takes a userId.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionStatus(scheduleId As Long) As Integer
        <OperationContract()>
        Function GetInspectionClosedStatus(userId As Integer, scheduleId As Long) As Boolean
        <OperationContract()>
        Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function InspectionCompleteSettings(scheduleId As Integer) As List(Of BLInspectionCompleteSettings)
        ''' <summary>
        ''' Returns the same list type as GetMobileAccessLevelBasedOnUserId, but is keyed by client,
        ''' technician and an Integer uiType instead of a user id alone.
        ''' </summary>
        <OperationContract()>
        Function PI_AccessLevel(clientId As Integer, technicianId As Integer, uiType As Integer) As List(Of BL_WELMERIA_UI_AccessLevels)
        <OperationContract()>
        Function GetAllModules(technicianId As Integer) As List(Of BLModules)
        ''' <summary>
        ''' moduleCode is the BaseBusiness.Modules enum, serialized by member name, so only declared
        ''' members can be sent.
        ''' </summary>
        <OperationContract()>
        Function IsEnabledModules(moduleCode As BaseBusiness.Modules) As Boolean
        ''' <summary>
        ''' Same enum argument as IsEnabledModules with a clientId added in front.
        ''' </summary>
        <OperationContract()>
        Function IsEnabledModulesV3(clientId As Integer, moduleCode As BaseBusiness.Modules) As Boolean
        <OperationContract()>
        Function GetExternalUserLoginIdByObjectId(objectId As Long) As String
        <OperationContract()>
        Function GetUsers(EmployeeID As Integer) As List(Of BLEmployeeDetails)
        ' ProInspectorJSON.10.svc.vb
        <OperationContract()>
        Function GetCascadingDropdownValues(pMasterID As Integer) As List(Of CascadingDropdown)
        ''' <summary>
        ''' A Dictionary(Of Integer, String) result is serialized as a list of key and value
        ''' entries, and arrives as a new Dictionary on the client.
        ''' </summary>
        <OperationContract()>
        Function GetMSCARClientSearchType() As Dictionary(Of Integer, String)
        ''' <summary>
        ''' searchType is a bare Integer, so the contract does not restrict it to the keys that
        ''' GetMSCARClientSearchType returns.
        ''' </summary>
        <OperationContract()>
        Function GetMSCARClients(userId As Integer, searchText As String, searchType As Integer, clientId As Integer) As List(Of BLEntity)
        ''' <summary>
        ''' fieldType is a bare Integer and newValue a String, so the contract lets any field code
        ''' pair with any text.
        ''' </summary>
        <OperationContract()>
        Function ModifyClient(userId As Integer, fieldType As Integer, newValue As String, clientId As Integer, scheduleId As Long) As Boolean
        ''' <summary>
        ''' message is ByRef, so a textual result can accompany the Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetICarIntegrationAccess(accessType As Integer, clientId As Integer, ByRef message As String) As Boolean
        ''' <summary>
        ''' protocol, basePath, requestURl and queryString are all ByRef, so each is sent and may
        ''' come back replaced; only imageBase64String and fileName are inputs only.
        ''' </summary>
        <OperationContract()>
        Function UploadLPRImage(ByRef protocol As String, ByRef basePath As String, ByRef requestURl As String, ByRef queryString As String, imageBase64String As String, fileName As String) As Boolean
        ''' <summary>
        ''' messageKey returns through ByRef with the Long result; GetObjectAttributeValues below
        ''' returns the same BLPIObjectAttributes type.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateObjectAttributes(objAttributes As BLPIObjectAttributes, userID As Integer, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetObjectAttributeValues(objectID As Long) As BLPIObjectAttributes
        ''' <summary>
        ''' The password is an ordinary String in the message body, so its protection in transit
        ''' depends on the binding's transport or message security.
        ''' </summary>
        <OperationContract()>
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser
        ''' <summary>
        ''' startDate and endDate are Strings, not Date, so their format is agreed outside the
        ''' contract and is not checked by the serializer.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionsListForClientPortal(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, objectId As Long, statusId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetSyncTablesbyTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String, referenceId As Long) As BLFOSyncTables
        ''' <summary>
        ''' Same keys as GetSyncTablesbyTableCode without referenceId, returning a list instead of a
        ''' single BLFOSyncTables.
        ''' </summary>
        <OperationContract()>
        Function GetSyncTablesListByTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of BLFOSyncTables)
        <OperationContract()>
        Function GetDocumentDetails(clientId As Integer, filterCondition As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of Documents)
        ''' <summary>
        ''' isDownloaded is an Integer here but a Boolean in UpdateBulkofflineInspectionStatus, so
        ''' callers convert it differently for each.
        ''' </summary>
        <OperationContract()>
        Function UpdateofflineInspectionStatus(userId As Integer, scheduleId As Integer, isDownloaded As Integer) As Boolean
        ''' <summary>
        ''' scheduleId is a List(Of Integer) despite its singular name; Nothing and an empty list
        ''' serialize differently.
        ''' </summary>
        <OperationContract()>
        Function UpdateBulkofflineInspectionStatus(userId As Integer, scheduleId As List(Of Integer), isDownloaded As Boolean) As Boolean
        ''' <summary>
        ''' Returns a Long; GetIPadTheme below returns the same MobilityThemeConfiguration type but
        ''' keys it by ComponentId, which this operation does not take.
        ''' </summary>
        <OperationContract()>
        Function SaveIPadTheme(clientId As Integer, vertcalId As Long, objData As MobilityThemeConfiguration) As Long
        <OperationContract()>
        Function GetIPadTheme(clientId As Integer, verticalId As Long, ComponentId As Integer) As MobilityThemeConfiguration
        <OperationContract()>
        Function GetActivityTrackerList(userId As Integer, startDate As Date, scheduleId As Integer) As List(Of BLActivityTracker)
        ''' <summary>
        ''' breakTime is a String rather than a TimeSpan or Date, so its format is not enforced by
        ''' the contract.
        ''' </summary>
        <OperationContract()>
        Function UpdateActivityTrackerList(scheduleId As Integer, breakTime As String, breakDescription As String, lookupId As Long) As List(Of BLActivityTracker)
        <OperationContract()>
        Function GetObjectByCode(userId As Integer, code As String) As String
        ''' <summary>
        ''' Returns the page as a String and the total through ByRef recordCount, with date bounds
        ''' passed as Strings.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectInspectionHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllInspectionNonConformitiesHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, executionId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllObjectContacts(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' RecordCount returns through ByRef; jtSorting is an opaque String.
        ''' </summary>
        <OperationContract()>
        Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ProjectDocuments)
        <OperationContract()>
        Function GetProjectdocuments(id As Long) As ProjectDocuments
        ''' <summary>
        ''' Returns an Integer, while GetProjectdocuments and DeleteProjectdocuments take a Long id,
        ''' so an id above Integer.MaxValue could not be returned here.
        ''' </summary>
        <OperationContract()>
        Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer
        <OperationContract()>
        Function DeleteProjectdocuments(id As Long) As Boolean
        ''' <summary>
        ''' tableName is free text and the result a String, so neither side is shaped by the
        ''' contract.
        ''' </summary>
        <OperationContract()>
        Function GetPIData(clientId As Integer, verticalId As Integer, tableName As String) As String
        <OperationContract()>
        Function GetAllUsersinUserGroup(userId As Integer, UserGroupId As Long, ProductId As Long) As List(Of Lookup)
        ''' <summary>
        ''' Two ByRef Integers, recordCount and unRead, come back with the list; dateFrom and dateTo
        ''' are Strings here, whereas GetAllNotificationList takes them as Date.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationListV3(ClientId As Integer, VerticalId As Long, UserID As Long, dateFrom As String, dateTo As String, Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByRef unRead As Integer) As List(Of Notifications)
        ' ProInspectorJson.svc.vb
        <OperationContract()>
        Function GetValidEmployeeDetail(uname As String, password As String, deviceId As String, deviceFamily As String, appVersion As String, errorCode As String) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' RecordCount sits in the middle of the parameter list, so positional callers must place
        ''' it right after PageSize.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsWithPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String, productId As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        ''' <summary>
        ''' dateFrom and dateTo are declared DateTime; Date in Visual Basic is the same type, so
        ''' they match the Date parameters of the neighbouring operations.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsUsingObjectCode(userId As Integer, code As String, statusId As Integer, searchText As String, dateFrom As DateTime, dateTo As DateTime, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        ''' <summary>
        ''' userId is Int64 here while most operations take it as Integer; the closed and cancelled
        ''' flags are Integers rather than Booleans.
        ''' </summary>
        <OperationContract()>
        Function GetProjectListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Int64, strCommonFilter As String, fromDate As Date, toDate As Date, statusFieldId As Integer, productId As Integer, isShowClosedInspection As Integer, isShowCancledInspection As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As String
        ''' <summary>
        ''' IsShowClosedInspection is a Short here, while GetProjectListPagingData takes the same
        ''' kind of flag as Integer.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsWithPagingOnStatus(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String, IsShowClosedInspection As Short, ID_status As Integer, productId As Integer, AllInspection As Integer, projectId As Integer) As List(Of ScheduledProjects)
        ''' <summary>
        ''' RecordCount is ByRef and comes before productId and AllInspection, so positional callers
        ''' must keep that order.
        ''' </summary>
        <OperationContract()>
        Function GetGroupUsersScheduledListWithPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, searchText As String, IsShowClosedInspection As Short, inspectionStatusId As Integer, filterTechnicianId As Integer, ByRef RecordCount As Integer, productId As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetUnScheduledProjectsWithPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String) As List(Of ScheduledProjects)
        ''' <summary>
        ''' dataCount is the ByRef total; existingRecordCount is an input passed by value.
        ''' </summary>
        <OperationContract()>
        Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)
        <OperationContract()>
        Function GetChecklistConfigurations(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        ''' <summary>
        ''' Same parameters and return type as GetChecklistConfigurations, so only the operation
        ''' name tells the two apart on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistConfigurationsLite(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetQuestionAnswers_Paging(pCheckListID As Int64, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
        <OperationContract()>
        Function GetExecutionDetailsdata(executionDetailsId As Int64) As BLCheckListExecutionDetails
        <OperationContract()>
        Function GetCascadingValuesByExecutionID(executionDetailsId As Int64) As String
        <OperationContract()>
        Function GetExecutionDetailsList(p_intCheckListConfiqId As Int64, p_intCheckListID As Int64, p_intExecutionDetailsId As Int64, p_intExecutionId As Int64, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        ''' <summary>
        ''' pServiceID and pAgendamentorId are Double; whole numbers up to 2^53
        ''' (9,007,199,254,740,992) pass exactly, while larger ones lose precision;
        ''' pConfigurationScale and pExecutionScale return through ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetScaleValues(pServiceID As Double, pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String
        ''' <summary>
        ''' The rows and the execution detail id travel in one request; the Boolean is the only
        ''' result.
        ''' </summary>
        <OperationContract()>
        Function InsertTableData(listTableData As List(Of BLCheckListExeObservation), executionDetailId As Long) As Boolean
        <OperationContract()>
        Function GetTableColumns(checklistConfigurationId As Int64) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function GetTableData(IDCheckListExecutionDetails As Int64) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function DeleteTableData_row(executionDetailsId As Int64, rowNumber As Int64) As Boolean
        ''' <summary>
        ''' Same two Int64 arguments and Boolean result as DeleteTableData_row, so the operation
        ''' name alone selects between them.
        ''' </summary>
        <OperationContract()>
        Function DeleteTableDataByRow(executionDetailsId As Int64, rowNumber As Int64) As Boolean
        <OperationContract()>
        Function GetInspectionDetails(pScheduleID As Long) As List(Of BLInspectionData)
        <OperationContract()>
        Function GetExecutionDetailsByScheduleID(p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails)
        ''' <summary>
        ''' Takes a List(Of Long) of ids and returns one result list; Nothing and an empty list
        ''' serialize differently.
        ''' </summary>
        <OperationContract()>
        Function GetExecutionDetails(lst_AgendamentorID As List(Of Long)) As List(Of ProjectsExecutionDetailsList)
        ''' <summary>
        ''' Optional value-type parameters set to Nothing take their type's default, so Scale is 0D
        ''' and RepeatOrder, RepeatLevelOrder and ID_InternalTable are 0, the same values WCF gives
        ''' when they are omitted; checklistExecutionId and ErrorCode are ByRef Int64 outputs.
        ''' </summary>
        <OperationContract()>
        Function SaveExecution(scheduleID As Integer, userID As Integer, ID_PI_ChecklistConfiguration As Long, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, Longitude As String, Lattitude As String, isOnline As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional isDisagree As Boolean = False, Optional Scale As Decimal = Nothing, Optional NumericStepper As Boolean = False, Optional RepeatQuestionId As String = "", Optional RepeatOrder As Integer = Nothing, Optional alternateText As String = "", Optional ID_InternalTable As Long = Nothing, Optional FreeText As String = "", Optional RepeatLevelId As String = "", Optional RepeatLevelOrder As Integer = Nothing, Optional FormulaResultData As FormulaResultHeader = Nothing) As Int64
        <OperationContract()>
        Function SaveExecutionList(userID As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        ''' <summary>
        ''' Same signature as SaveExecutionList, so only the operation name distinguishes the two.
        ''' </summary>
        <OperationContract()>
        Function SaveExecutionDetailsList(userID As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        <OperationContract()>
        Function SaveReportAndDocumentDetails(userID As Integer, ID_PI_ChecklistConfiguration As Long, ID_PI_CHECKLISTEXECUTIONDETAILS As Long) As Long
        ''' <summary>
        ''' Takes only an execution details id, whereas SaveReportAndDocumentDetails also takes a
        ''' user id and a checklist configuration id.
        ''' </summary>
        <OperationContract()>
        Function DeleteReportAndDocumentDetails(pExecutionDetailsId As Long) As Boolean
        ''' <summary>
        ''' TagReferenceCount, checklistExecutionId and ErrorCode are ByRef; the Long Optionals
        ''' declared as Nothing default to 0, and ID_CascadingDropDownValues is a single String.
        ''' </summary>
        <OperationContract()>
        Function SaveExecutionV3(scheduleID As Integer, userID As Integer, ID_PI_ChecklistConfiguration As Long, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, Longitude As String, Lattitude As String, ByRef TagReferenceCount As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ID_PI_ObjectSubCategory As Long = Nothing, Optional ID_RepeatQuestionsGroup As Long = Nothing, Optional ID_CascadingDropDownValues As String = "", Optional ID_PI_InspectionAssets As Long = Nothing, Optional RepeatQuestionId As String = "", Optional RepeatOrder As Integer = Nothing) As Int64
        ''' <summary>
        ''' updateType is a bare Integer that the contract does not restrict.
        ''' </summary>
        <OperationContract()>
        Function UpdateStatusInformation(pId As Integer, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
        ''' <summary>
        ''' executionID is an Integer here, whereas other operations carry execution ids as Long.
        ''' </summary>
        <OperationContract()>
        Function EmailReport(userId As Integer, pUser As String, pToAddress As String, pSubject As String, reportURL As String, executionID As Integer, ByRef errorCode As String) As Boolean
        ' ProInspectorJson.3.svc.vb
        <OperationContract()>
        Function InspectionStatistics(technicianID As Integer, dateFrom As Date, dateTo As Date) As Dictionary(Of String, String)
        ''' <summary>
        ''' Returns a Dictionary(Of String, String), so keys and values are free text that the
        ''' client must look up by name.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionDetails(pData As BLInspectionData) As Dictionary(Of String, String)
        <OperationContract()>
        Function GetCustomerInfo(projectObjectId As Long) As BLCustomerInfo
        <OperationContract()>
        Function GetInspectionInfo(scheduleId As Long) As BLInspectionInfo
        ''' <summary>
        ''' checklistExecutionId is a ByRef Nullable(Of Long), so either side may send nil;
        ''' formulaResultValue is a ByRef Decimal returned with the BLCheckListConfig.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As System.Nullable(Of Long)) As BLCheckListConfig
        <OperationContract()>
        Function GetQuestionResponse(scheduleId As Integer, questionId As Long) As InspectionInformation
        ''' <summary>
        ''' errorCode is ByRef and returns alongside the LookupData list.
        ''' </summary>
        <OperationContract()>
        Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)
        ''' <summary>
        ''' Takes only the list of DefaultAnswers and no user or schedule id as separate arguments.
        ''' </summary>
        <OperationContract()>
        Function SaveDefaultAnswers(lstDefaultAnswers As List(Of DefaultAnswers)) As Boolean
        <OperationContract()>
        Function GetUserLicenseInfo(UserId As Integer) As BLLicenseInfo
        <OperationContract()>
        Function GetUserEquipmentsInfo(userId As Integer) As List(Of UserEquipmentsData)
        <OperationContract()>
        Function GetUserEquipmentsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, commonFilter As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' pParentID defaults to 0, which also matches what an omitted value delivers over WCF.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)
        ''' <summary>
        ''' recordCount is a ByRef Long; filterWhere is an opaque String.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpDataItemsPaging(technicianId As Integer, lookupType As Integer, parentId As Long, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)
        <OperationContract()>
        Function AddRecommendationForInspection(userId As Integer, executionID As Integer, recomendationID As Integer) As Integer
        ''' <summary>
        ''' mailTo, mailCC, documentId and errorCode are ByRef Strings returned together with the
        ''' BLTransaction.
        ''' </summary>
        <OperationContract()>
        Function GetCompleteInspectionParameter(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String) As BLTransaction
        ''' <summary>
        ''' Adds four ByRef outputs to GetCompleteInspectionParameter; IsDistributorEmailedDate is a
        ''' String rather than a Date.
        ''' </summary>
        <OperationContract()>
        Function GetCompleteInspectionParameterWithDistributor(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String, ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction
        ''' <summary>
        ''' Printing and email flags such as isTicketPrinting are Integers, not Booleans, so values
        ''' other than 0 and 1 pass the contract; messageKey and errorCode are ByRef.
        ''' </summary>
        <OperationContract()>
        Function PublishInspection(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        ''' <summary>
        ''' Same as PublishInspection plus two trailing arguments placed after the ByRef pair, so
        ''' positional callers must append them after errorCode.
        ''' </summary>
        <OperationContract()>
        Function PublishInspectionWithDistributor(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Integer, DistributorMailID As String) As BLCompleteInspection
        ''' <summary>
        ''' invoiceMailTo and invoiceMailCC follow the same single-String form as mailTo and mailCC,
        ''' with messageKey and errorCode returned through ByRef.
        ''' </summary>
        <OperationContract()>
        Function PublishInspectionResult(technicianId As Integer, scheduleId As Long, isTicketPrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, isDistributorpresent As Integer, distributorMailID As String, isInvoiceReceiptEmail As Integer, invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        <OperationContract()>
        Function RefreshInvoice(technicianId As Integer, scheduleId As Long) As Boolean
        ''' <summary>
        ''' isOnlineInvoice is an Integer flag like isInvoicePrinting; the result type matches
        ''' PublishInspection.
        ''' </summary>
        <OperationContract()>
        Function GenerateInvoice(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isInvoicePrinting As Integer, isOnlineInvoice As Integer, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        ''' <summary>
        ''' RecordCount is a ByRef Integer returned with the Translation list.
        ''' </summary>
        <OperationContract()>
        Function GetTranslations(verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        ''' <summary>
        ''' Adds clientId and a String ui_Type to the arguments of GetTranslations.
        ''' </summary>
        <OperationContract()>
        Function GetTranslationsByType(clientId As Integer, verticalId As Long, languageId As Long, ui_Type As String, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        ''' <summary>
        ''' recordCount is ByRef and placed before the filter arguments; isCredit is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpWindowInfo(lookupType As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterDescription As String, parentId As Long, isCredit As Boolean, objectTypeId As Long) As List(Of LookupWindow)
        <OperationContract()>
        Function GetLanguages() As List(Of PI.TranslationLayer.DataLayer.Tables.Language)
        <OperationContract()>
        Function GetVerticals() As List(Of PI.TranslationLayer.DataLayer.Tables.Vertical)
        ''' <summary>
        ''' errorCode is ByRef; the BLInvoiceAddress returned here is the type SaveInvoiceAddress
        ''' accepts.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceAddress(technicianId As Integer, scheduleId As Long, ByRef errorCode As String) As BLInvoiceAddress
        ''' <summary>
        ''' Returns a BLEstablishment rather than a BLInvoiceAddress, and takes no technician id.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentInvoiceAddress(scheduleId As Long) As BLEstablishment
        ''' <summary>
        ''' loInvoice is serialized as a whole object; the Long result and the ByRef errorCode come
        ''' back together.
        ''' </summary>
        <OperationContract()>
        Function SaveInvoiceAddress(technicianID As Integer, scheduleId As Long, loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Long
        ''' <summary>
        ''' ScheduleDate and starttime are separate Date values, each with its own date and time
        ''' parts; message is a ByRef String returned with the Long.
        ''' </summary>
        <OperationContract()>
        Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, price As Decimal, vatPercent As Decimal, ByRef message As String) As Long
        ''' <summary>
        ''' result is a String filter and recordCount a ByRef Integer.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionPendingList(technicianId As Integer, pageIndex As Integer, pageSize As Integer, InspectionFromDate As Date, InspectionToDate As Date, searchString As String, result As String, ByRef recordCount As Integer) As List(Of BLInspectionPendingList)
        ' ProInspectorJson.8.svc.vb
        <OperationContract()>
        Function GetLookUpObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ProjectID As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional objectTypeId As Integer = 0) As List(Of PI.Entity.ObjectLookup)
        ''' <summary>
        ''' Visual Basic requires Optional parameters to follow all required ones, so ByRef
        ''' recordCount comes before ObjectId, ObjectTypeId and ProductId; ProductId is a String
        ''' that defaults to empty but arrives as Nothing when omitted.
        ''' </summary>
        <OperationContract()>
        Function GetParentObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, EntityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, isShowParentObject As Integer, ByRef recordCount As Long, Optional ObjectId As Long = 0, Optional ObjectTypeId As Integer = 0, Optional ProductId As String = "") As List(Of PI.Entity.Establishment)
        <OperationContract()>
        Function GetLookUpDataItem(lookUpId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As Business.BLContacts
        ''' <summary>
        ''' InsertContact and UpdateContact take the same BLContacts type and both return a Long.
        ''' </summary>
        <OperationContract()>
        Function InsertContact(pEntityContactDetails As Business.BLContacts) As Long
        <OperationContract()>
        Function UpdateContact(pEntityContactDetails As Business.BLContacts) As Long
        ''' <summary>
        ''' Returns a single Contacts object, while GetContactListByParentId below takes the same
        ''' arguments and returns a list.
        ''' </summary>
        <OperationContract()>
        Function GetContactbyParentId(parentId As Long, contactType As String) As PI.Entity.Contacts
        <OperationContract()>
        Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts)
        ''' <summary>
        ''' clientId and verticalId come last here, unlike most operations, which put them first.
        ''' </summary>
        <OperationContract()>
        Function GetTaskWorflowExecution(TaskTypeId As Integer, ProductId As Integer, EntityId As Long, ScheduleId As Long, clientId As Integer, verticalId As Integer) As PI.Entity.TaskWorkflowExecution
        <OperationContract()>
        Function GetTaskWorflowExecutionByUserId(TaskId As Long, LoggedInUserId As Integer) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
        <OperationContract()>
        Function GetInspectionUser(scheduleId As Long) As List(Of PI.Entity.EntityProductUsersList)
        ''' <summary>
        ''' isDefault is a Boolean sent with the workflow activity and task ids.
        ''' </summary>
        <OperationContract()>
        Function GetTaskWorflowExecutionWorkflowID(workflowActivityId As Long, taskId As Long, isDefault As Boolean) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
        <OperationContract()>
        Function GetEntityProductUsersList(entityId As Long, productId As Integer) As List(Of PI.Entity.EntityProductUsersList)
        <OperationContract()>
        Function SaveContacts(objData As PI.Entity.Contacts) As Long
        <OperationContract()>
        Function GetAllEnterpriceProduct(clientId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' recordCount is a ByRef Integer placed before filterCondition.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPIServiceType(clientID As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetProductDataPaging(technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
        ''' <summary>
        ''' Same paging shape as GetProductDataPaging with clientId added in front.
        ''' </summary>
        <OperationContract()>
        Function GetAllProductByUserPaging(clientId As Integer, technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetCurrentLocation(EstablishmentID As Integer) As PI.Entity.Transfers
        ''' <summary>
        ''' Takes the Transfers type that GetCurrentLocation returns, so a value read there can be
        ''' sent back here.
        ''' </summary>
        <OperationContract()>
        Function SaveTransfer(objData As PI.Entity.Transfers) As Long
        <OperationContract()>
        Function GetAllTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        ''' <summary>
        ''' Same signature as GetAllTranslations, so the operation name alone selects between them.
        ''' </summary>
        <OperationContract()>
        Function GetAllIPadTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        ''' <summary>
        ''' UI_Type is a Long here, while other operations pass UI types as Integer or String.
        ''' </summary>
        <OperationContract()>
        Function GetDefaultPage(ClientID As Long, VerticalId As Long, EmployeeID As Long, UI_Type As Long) As PI.Entity.Shlok_UI
        ''' <summary>
        ''' reportOutputFormat defaults to "PDF", but WCF does not carry defaults, so a request that
        ''' omits it delivers Nothing rather than "PDF".
        ''' </summary>
        <OperationContract()>
        Function V3GenerateReport(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional reportOutputFormat As String = "PDF", Optional answerTypeIds As String = "") As String
        ''' <summary>
        ''' Both Optional Strings, "PDF" and "FO", arrive as Nothing when a request omits them.
        ''' </summary>
        <OperationContract()>
        Function V3GenerateProjectReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional reportOutputFormat As String = "PDF", Optional Domain As String = "FO") As String
        <OperationContract()>
        Function EntityDailyReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long) As String
        <OperationContract()>
        Function TaskNonConformityReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, taskId As Long) As String
        ''' <summary>
        ''' EstablishmentID sits between pageIndex and the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllScheduledWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        ''' <summary>
        ''' errorCode is a ByRef String returned with the String result.
        ''' </summary>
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
        ''' <summary>
        ''' strurl is a ByRef String returned with the Boolean.
        ''' </summary>
        <OperationContract()>
        Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean
        ''' <summary>
        ''' The signature names no target type; Level is a bare Integer, so choosing what to delete
        ''' rests on its value.
        ''' </summary>
        <OperationContract()>
        Function Delete(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, Level As Integer, ID As Integer, parentId As Integer, Optional attributesFamilyId As Long = 0) As Boolean
        ''' <summary>
        ''' Object values inside the dictionaries are serialized with their runtime type, which must
        ''' be one the serializer knows, such as a primitive or a declared known type.
        ''' </summary>
        <OperationContract()>
        Function GetBulkObjectbyIds(clientId As Integer, languageId As Integer, verticalId As Long, UserID As Integer, attFamily As Integer, IDs() As Long) As List(Of Dictionary(Of String, Object))
        ''' <summary>
        ''' IDs is an Integer array here but a Long array in GetBulkObjectbyIds.
        ''' </summary>
        <OperationContract()>
        Function GetBulkProjectbyIds(UserId As Integer, IDs() As Integer) As List(Of ProjectBasics)
        <OperationContract()>
        Function GetCustomEntityLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filtercondition As String, pagesize As Integer, pageindex As Integer, ByRef recordCount As Long) As List(Of EntityLookup)
        <OperationContract()>
        Function GetCustomObjectLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, projectId As Integer, filtercondition As String, pagesize As Integer, pageindex As Integer, ByRef recordCount As Long) As List(Of ObjectLookup)
        ''' <summary>
        ''' isIncludeTemplate is a Short rather than a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetAllCustomChecklist(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, isIncludeTemplate As Short, objectId As Long) As List(Of Checklist)
        <OperationContract()>
        Function GetParentObjectBySubObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer) As List(Of Establishment)
        <OperationContract()>
        Function GetProjectObjectsChecklists(userId As Integer, clientId As Integer, verticalId As Integer, ProjectId As Long) As List(Of Checklist)
        <OperationContract()>
        Function GetInspectionAssets(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer) As List(Of InspectionAssets)
        ''' <summary>
        ''' Same paging shape as the asset operations that follow: parentId and filterCondition
        ''' select, recordCount returns through ByRef.
        ''' </summary>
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
        ''' <summary>
        ''' langugaeId keeps its spelling; on the wire parameters are matched by name, so renaming
        ''' it changes the message a client must send.
        ''' </summary>
        <OperationContract()>
        Function SaveAssetCategory(clientId As Integer, langugaeId As Integer, verticalId As Integer, userId As Integer, objData As AssetCategory) As Integer
        <OperationContract()>
        Function SaveBrand(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As Brand) As Integer
        ''' <summary>
        ''' inspectionCompleteInfo is a ByRef data contract, so the whole object goes out in the
        ''' request and a new instance replaces the caller's on return; errorCode is also ByRef.
        ''' </summary>
        <OperationContract()>
        Function CompleteAssetsInspection(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Long, lstInspectionAssetIds As List(Of Long), ByRef inspectionCompleteInfo As InspectionCompleteInfo, ByRef errorCode As String) As List(Of AssetExecutionInfo)
        ''' <summary>
        ''' errorCode is ByRef; lstInspectionAssetIds is a List(Of Long) as in
        ''' CompleteAssetsInspection.
        ''' </summary>
        <OperationContract()>
        Function ValidateInspectionAssetDefaultAnswers(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, lstInspectionAssetIds As List(Of Long), ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo)
        <OperationContract()>
        Function GetProjectListDetails(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ProductID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' SaveCardDetails and GetCardDetails share the PTCardDetails type, which GetCardDetails
        ''' keys by DeviceID.
        ''' </summary>
        <OperationContract()>
        Function SaveCardDetails(objCardDetails As PTCardDetails) As Boolean
        <OperationContract()>
        Function GetCardDetails(DeviceID As String) As PTCardDetails
        ''' <summary>
        ''' A Sub operation without IsOneWay is still request-reply: the client waits for an empty
        ''' reply and still receives errors.
        ''' </summary>
        <OperationContract()>
        Sub GetPrintingDetails(DeviceID As String)
        <OperationContract()>
        Function SaveAddressPINDetails(Pin As String, DeviceID As String) As Boolean
        ''' <summary>
        ''' sendDate and periodicityLimitDate are Strings, so their format is not checked by the
        ''' serializer.
        ''' </summary>
        <OperationContract()>
        Function SendSMSNotification(PhoneNo As String, MessageText As String, sendDate As String, periodicityLimitDate As String) As Boolean
        <OperationContract()>
        Function GetSMSContent(ProductCode As Integer) As PI_EmailTemplates
        <OperationContract()>
        Function GetCAEbyEntityID(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, EntityID As Long) As String
        <OperationContract()>
        Function SendSMSToDestination(mailFrom As String, mailTo As String, mailCC As String, mailBcc As String, subject As String, SMSText As String) As Boolean
        ''' <summary>
        ''' Date and times travel as three Strings rather than Date values.
        ''' </summary>
        <OperationContract()>
        Function CloneInspectionDetails(ScheduleID As Long, ScheduleDate As String, ScheduleStartTime As String, ScheduleEndTime As String) As Boolean
        <OperationContract()>
        Function GenerateSPFTReprot(executionId As Long) As SPFTReportGeneration
        ' ProInspectorJson.5.svc.vb
        <OperationContract()>
        Function RemoveReInspection(userId As Integer, lstScheduleId As List(Of Integer)) As Boolean
        <OperationContract()>
        Function GetChecklistByProductId(userId As Integer, productId As Integer) As List(Of Business.BLServiceTypes)
        ''' <summary>
        ''' DeleteCheckListExecutionDetailsCriticalCombinationByRow below takes these same three ids
        ''' plus three more.
        ''' </summary>
        <OperationContract()>
        Function DeleteCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecutionDetailsCriticalCombinationByRow(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, passCutoffConfigurationId As Long, correctiveActionsGroupId As Integer, CorrectiveActionId As Integer) As Boolean
        <OperationContract()>
        Function GetAllCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of Business.BLCED_CriticalCombination)
        ''' <summary>
        ''' Saves a list of the same type that GetAllCheckListExecutionDetailsCriticalCombination
        ''' returns, using the same three keys.
        ''' </summary>
        <OperationContract()>
        Function SaveCheckListExecutionDetailsCriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, lstCriticalCombination As List(Of Business.BLCED_CriticalCombination)) As Boolean
        <OperationContract()>
        Function GetCriticalCombinationRecomandations(technicianId As Integer, executionId As Long) As List(Of Business.RiskFactorCustomTable)
        ''' <summary>
        ''' Scheduledate is a String; IsNeedScheduleDate defaults to False, the same value an
        ''' omitted argument delivers.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllRiskFactorScale() As List(Of Business.BLRiskFactor)
        ''' <summary>
        ''' The file arrives as a base64 String, about a third larger than its raw bytes, which
        ''' counts against the message quota.
        ''' </summary>
        <OperationContract()>
        Function UploadIpadDBFile(fileBase64String As String, fileName As String) As Integer
        <OperationContract()>
        Function GetProductDetails(technicianId As Integer, productId As Long) As Business.BLPIServiceTypes
        <OperationContract()>
        Function GetPIServcieType(PIServiceTypeId As Long) As List(Of Business.BLPIServiceTypes)
        ''' <summary>
        ''' GetConfigurationParameterList below takes only the first two ids and returns a list.
        ''' </summary>
        <OperationContract()>
        Function GetConfigurationParameters(clientId As Integer, technicianId As Integer, productId As Integer, checklistId As Integer) As Business.BLConfigurationParameters
        <OperationContract()>
        Function GetConfigurationParameterList(clientId As Integer, technicianId As Integer) As List(Of Business.BLConfigurationParameters)
        <OperationContract()>
        Function GetAllChecklistExecutionSignatures(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of Business.BLCED_Signatures)
        ''' <summary>
        ''' Takes the BLCED_Signatures type that GetAllChecklistExecutionSignatures returns.
        ''' </summary>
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
        ''' <summary>
        ''' scheduleIds is a ByRef List, so the caller's list is serialized out and, on return, the
        ''' variable holds a new list built from the reply; strReturnMessage is also ByRef.
        ''' </summary>
        <OperationContract()>
        Function CreateQuickSchedule(lstQuickSchedule As List(Of Business.QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean
        ''' <summary>
        ''' recordCount is a ByRef Integer placed before filterCondition.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPassCutoffConfiguration(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLPassCutoffConfiguration)
        <OperationContract()>
        Function GetAllPagingPassCutoffConfigurationDetails(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLPassCutoffConfigurationDetails)
        ''' <summary>
        ''' messageKey and fieldKey are ByRef Strings returned with the Long; UpdatePIEntity below
        ''' has the same shape.
        ''' </summary>
        <OperationContract()>
        Function InsertPIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function UpdatePIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function GetPIEntity(pEntityId As Long) As Business.BLEntity
        ''' <summary>
        ''' scheduledate is a String, and BrandId and ModelId are Long.
        ''' </summary>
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
        ''' <summary>
        ''' agendamentorIds is one String, not a list, so how several ids are joined is agreed
        ''' outside the contract; onHold is an Integer flag.
        ''' </summary>
        <OperationContract()>
        Function UpdateHoldCloneInspection(userId As Integer, agendamentorIds As String, onHold As Integer) As Boolean
        ''' <summary>
        ''' deviceTypeId defaults to 2 only for direct callers; over WCF an omitted value arrives as
        ''' 0.
        ''' </summary>
        <OperationContract()>
        Function ValidateLogin(username As String, password As String, Optional deviceTypeId As Integer = 2) As PI.Entity.UserDetails
        ' ProInspectorJson.6.svc.vb
        <OperationContract()>
        Function RegisterMPIN(uid As Integer, pin As String, deviceId As String, licenseKey As String) As SSORegisterMPINResponse
        ''' <summary>
        ''' Carries the same uid, pin, deviceId and licenseKey as RegisterMPIN, plus an ip String.
        ''' </summary>
        <OperationContract()>
        Function GetMPINUserDetails(uid As Integer, pin As String, deviceId As String, ip As String, licenseKey As String) As SSOGetMPINDetailsResponse
        ''' <summary>
        ''' deviceTypeId defaults to 2 and licenseKey to an empty string, but a request that omits
        ''' them delivers 0 and Nothing.
        ''' </summary>
        <OperationContract()>
        Function ValidateLoginToken(username As String, password As String, Optional deviceTypeId As Integer = 2, Optional licenseKey As String = "") As UserDetails
        <OperationContract()>
        Function IsForceChangedPassword(userId As Long) As Boolean
        <OperationContract()>
        Function IsForceChangePasswordContact(contactId As Long) As Boolean
        ''' <summary>
        ''' adminLogin is a Boolean that ReGeneratePassword below does not take; the result is a
        ''' String in both.
        ''' </summary>
        <OperationContract()>
        Function GeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, adminLogin As Boolean, Optional userName As String = "", Optional emailId As String = "") As String
        <OperationContract()>
        Function ReGeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, Optional userName As String = "", Optional emailId As String = "") As String
        ''' <summary>
        ''' pUserId has no As clause, so Visual Basic types it as Object; over WCF its runtime value
        ''' must be of a type the serializer recognises, such as a primitive.
        ''' </summary>
        <OperationContract()>
        Function GetPasswordExpiry(pUserId) As Boolean
        ''' <summary>
        ''' Its single parameter is also untyped, and therefore Object.
        ''' </summary>
        <OperationContract()>
        Function GetEnterprise(pUserId) As List(Of Lookup)
        ''' <summary>
        ''' pEnterpriseId is untyped as well, so it is an Object parameter.
        ''' </summary>
        <OperationContract()>
        Function GetVertical(pEnterpriseId) As List(Of Lookup)
        <OperationContract()>
        Function GetCurrentCulture(pClientID As Integer) As String
        <OperationContract()>
        Function GetEnterpriseInfo(pClientID As Integer) As PI.Entity.Enterprise
        ''' <summary>
        ''' ComponentId selects among settings, as it does in GetDefaultValuesV3 and GetIPadTheme.
        ''' </summary>
        <OperationContract()>
        Function GetEnterpriseSettings(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ComponentId As Integer) As EnterpriseSettings
        <OperationContract()>
        Function GetUsersDefaultProductChecklist(UserID As Integer) As List(Of UserSettings)
        ''' <summary>
        ''' attributesFamilyId and objectGroupID default to 0, the same value an omitted argument
        ''' delivers.
        ''' </summary>
        <OperationContract()>
        Function GetAttributeFamily(ClientID As Integer, languageId As Integer, VerticalID As Long, attFamily As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Integer = 0) As PI.Entity.AttributeFamily
        ' ProInspectorJson.7.svc.vb
        <OperationContract()>
        Function GetAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As PI.Entity.AttributeList
        ''' <summary>
        ''' taskType and productId replace the AttColumntype argument used by GetAttributeList.
        ''' </summary>
        <OperationContract()>
        Function GetTaskAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, taskType As Integer, productId As Integer, AttFamily As Integer) As PI.Entity.AttributeList
        <OperationContract()>
        Function GetAttributesStateByStatusId(userId As Long, taskWorkFlowDetailsId As Long, statusId As Long) As List(Of PI.Entity.TaskWorkFlowDetailsAttributesStatus)
        <OperationContract()>
        Function GetAttributeDetails(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.Attribute)
        ''' <summary>
        ''' lstAttributeValues is a CustomDictionary list; the two Optional ids default to 0.
        ''' </summary>
        <OperationContract()>
        Function SaveAttributeValues(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As Long
        <OperationContract()>
        Function GetAttributeValuesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, filterWhere As String, attFamily As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAttributeValuesbyId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As String
        ''' <summary>
        ''' Returns an Integer, while most delete operations return a Boolean.
        ''' </summary>
        <OperationContract()>
        Function DeleteAttributeValue(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0) As Integer
        <OperationContract()>
        Function GetAllInternalTablesByMasterID(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, parentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.InternalTables)
        <OperationContract()>
        Function GetInternalTableValuebyId(ID As Long) As PI.Entity.InternalTables
        ''' <summary>
        ''' ID and parentId are both Long; recordCount returns through ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetAllDynamicInternalTableValues(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, parentId As Long, ID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetMassUpdateAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer) As PI.Entity.AttributeList
        ''' <summary>
        ''' uiType is a String here, while PI_AccessLevel takes uiType as Integer; entityID defaults
        ''' to 0.
        ''' </summary>
        <OperationContract()>
        Function GetMobileDynamicMenus(technicianId As Integer, uiType As String, businessverticalsId As Long, Optional entityID As Long = 0) As List(Of TELTATRA.Business.BLMobileDynamicMenus)
        <OperationContract()>
        Function GetListSettings(clientId As Integer, languageId As Integer, verticalId As Integer, listCode As String, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.ListSettings)
        <OperationContract()>
        Function GetEntitybyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetAllEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' IsUserEntity is an Integer flag; orgHierarchyId defaults to 0 and comes after the ByRef
        ''' recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllEntityNew(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEntity As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional orgHierarchyId As Long = 0) As String
        ''' <summary>
        ''' recordCount is a ByRef Integer here, unlike GetAllEntity's Long.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookupEntity(clientId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function SaveEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, AttFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long
        ''' <summary>
        ''' Takes only client, vertical and id, with no user id.
        ''' </summary>
        <OperationContract()>
        Function DeleteEntity(clientId As Integer, verticalId As Integer, id As Long) As Boolean
        <OperationContract()>
        Function GetObjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, scheduleId As Integer) As Dictionary(Of String, Object)
        ''' <summary>
        ''' Returns a DataTable, which WCF serializes with its schema and which needs a TableName to
        ''' serialize; organisationId follows the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllObject(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEstablishment As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, organisationId As Long) As DataTable
        <OperationContract()>
        Function GetAllObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' The result is a five-item Tuple whose items carry only positional names, so clients rely
        ''' on order: a String, two dictionary lists, contacts and transfers.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectStaticDynamic(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, ObjectTypeId As Integer, StartDate As String, EndDate As String, objectGroupCode As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of PI.Entity.Contacts), List(Of PI.Entity.Transfers))
        ' Services.svc.vb
        <OperationContract()>
        Function GetAllLookupObject(entityId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' objectGroupID defaults to 0, matching what an omitted argument delivers; AttFamily comes
        ''' after the value list here.
        ''' </summary>
        <OperationContract()>
        Function SaveObject(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), AttFamily As Integer, Optional objectGroupID As Integer = 0) As Long
        <OperationContract()>
        Function GetProjectNewbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0) As Dictionary(Of String, Object)
        ''' <summary>
        ''' Returns the typed ProjectBasics, while GetProjectNewbyId returns a Dictionary(Of String,
        ''' Object).
        ''' </summary>
        <OperationContract()>
        Function GetProjectbyId(id As Long, clientId As Integer) As PI.Entity.ProjectBasics
        <OperationContract()>
        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        ''' <summary>
        ''' code is a ByRef String returned with the Integer result.
        ''' </summary>
        <OperationContract()>
        Function SaveProject(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, loData As PI.Entity.ProjectBasics, ByRef code As String) As Integer
        ''' <summary>
        ''' Same result and ByRef code as SaveProject, but the values travel as a CustomDictionary
        ''' list.
        ''' </summary>
        <OperationContract()>
        Function SaveProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), ByRef code As String, Optional attributesFamilyId As Long = 0) As Integer
        <OperationContract()>
        Function GetCancelProjectDetailsbyId(projectId As Long, clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer) As List(Of PI.Entity.CancelProjectDetails)
        ''' <summary>
        ''' objectID is an Integer here, though object ids are Long in most operations.
        ''' </summary>
        <OperationContract()>
        Function GetProjectObjectDetails(objectID As Integer) As List(Of ProjectObjectDetails)
        <OperationContract()>
        Function GetAllProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Integer , filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' ChecklistId and attributesFamilyId default to 0 and follow the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, projectId As Integer, ScheduleID As Integer , StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional ChecklistId As Integer = 0, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function SaveProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectObjects) As Integer
        ''' <summary>
        ''' Takes a Long id, while SaveProjectObject returns an Integer, so an id above
        ''' Integer.MaxValue could not be returned by the save.
        ''' </summary>
        <OperationContract()>
        Function DeleteProjectObject(id As Long) As Boolean
        <OperationContract()>
        Function SaveCloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, OldProjectid As Integer, NewProjectid As Integer, LoginUserId As Long) As Boolean
        <OperationContract()>
        Function GetProjectObjectSchedules(projectServiceID As Integer, currentScheduleId As Integer) As List(Of LookupData)
        ''' <summary>
        ''' scheduleDate, startTime and endTime are separate Dates; errorCode is ByRef and the
        ''' result is a List(Of Integer).
        ''' </summary>
        <OperationContract()>
        Function SaveMultipleProjectObject(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, projectID As Integer, checklistID As Integer, ID_PI_RequestType As Integer, scheduleDate As Date, startTime As Date, endTime As Date, loPOData As List(Of PI.Entity.ProjectObjects), ByRef errorCode As String) As List(Of Integer)
        <OperationContract()>
        Function SaveProjectService(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectServices) As Integer
        <OperationContract()>
        Function GetSchedulebyId(id As Long, clientId As Integer) As PI.Entity.Schedule
        ''' <summary>
        ''' code is a ByRef String returned with the Integer result, as in SaveProject.
        ''' </summary>
        <OperationContract()>
        Function SaveSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.Schedule, ByRef code As String) As Integer
        ''' <summary>
        ''' technicoId and loginUserId default to 0, the same value WCF delivers when they are
        ''' omitted.
        ''' </summary>
        <OperationContract()>
        Function UpdateScheduleTime(scheduleId As Integer, startTime As Date, endTime As Date, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean
        <OperationContract()>
        Function GetAllInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, IsShowClosedInspection As Short, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String
        ''' <summary>
        ''' attributesFamilyId defaults to 0 and follows the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllInspectionsListNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, InspectorID As Integer, EstablishmentID As Long, productId As Integer, ChecklistID As Integer, objectTypeId As Integer , StartDate As String, EndDate As String, IsShowClosedInspection As Short, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function GetUserGroupInspectionsList(clientId As Integer, verticalId As Integer, userId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetUsersByObjectId(clientId As Integer, objectid As Integer, filterCondition As String, pageSize As Integer , pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ObjectUsers)
        ''' <summary>
        ''' Returns an InspectionDetails, the type it receives; the returned value is a new object
        ''' from the reply, not the caller's loData.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionDetailsV3(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, loData As InspectionDetails) As InspectionDetails
        ''' <summary>
        ''' ValidityIntervalType is a String and ValidityInterval an Integer, so their combination
        ''' is not restricted by the contract.
        ''' </summary>
        <OperationContract()>
        Function UpdateEstablishmentValidityDate(userId As Integer, scheduleId As Long, ValidityDate As DateTime, ValidityIntervalType As String, ValidityInterval As Integer) As Long
        ''' <summary>
        ''' lookUpType is the Lookup.LookupTypes enum, serialized by member name; entityIds and
        ''' ProductID default to empty but arrive as Nothing when omitted.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As PI.Entity.Lookup.LookupTypes, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional entityIds As String = "", Optional ProductID As String = "") As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetProductTaskTypes(userId As Integer, productId As Long) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' isActive is a ByRef Integer returned with the String description.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpItemDescription(clientId As Integer, languageId As Integer, verticalId As Integer, lookUpType As PI.Entity.Lookup.LookupTypes, Id As Long, ByRef isActive As Integer) As String
    End Interface
End Namespace
