Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' The interface is marked as a WCF service contract, so only members that carry
    ''' OperationContract can be called, and each one is exposed under its own method name because
    ''' none here sets Name. Renaming a method or any of its parameters renames the matching
    ''' operation or XML message element, and existing clients then stop matching.
    ''' </summary>
    <ServiceContract()>
    Public Interface IProInspectorJsonV1
        ''' <summary>
        ''' The last three parameters are Optional with zero defaults. WCF metadata carries no
        ''' default values, so the defaults apply only to VB callers compiled against this
        ''' interface. Generated proxies see six ordinary parameters, and an omitted value arrives
        ''' as 0, which the service cannot tell apart from an explicit 0.
        ''' </summary>
        <OperationContract()>
        Function GetActivities(userID As Integer, entityId As Long, checklistID As Integer, Optional activityId As Long = 0, Optional ProjectId As Integer = 0, Optional IsAudit As Integer = 0) As PI.Entity.GetActivitiesResult
        ''' <summary>
        ''' entityId, StartDate and EndDate travel as String, while most other operations take
        ''' entity ids as Long and dates as Date. The contract fixes no text format for them, so
        ''' caller and service must agree on one outside this signature.
        ''' </summary>
        <OperationContract()>
        Function GetGenericReportExportToPDFFO(ClientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, productId As Long, entityId As String, checklistId As Long, StartDate As String, EndDate As String) As String
        ''' <summary>
        ''' The paging arguments come pageSize first and pageIndex second, the reverse of most
        ''' IPropertyInspector operations, so positional callers must follow this order. recordCount
        ''' is ByRef: the caller's value is sent, and whatever the service leaves in it comes back
        ''' in the reply.
        ''' </summary>
        <OperationContract()>
        Function GetProjectReviewLevel(verticalId As Integer, clientId As Integer, projectId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' This uses the same size-then-index paging order as GetProjectReviewLevel, with
        ''' recordCount returned through the reply. Unlike most neighbours it returns a typed
        ''' NotificationList rather than a String, so the client receives a deserialized object.
        ''' </summary>
        <OperationContract()>
        Function GetNotificationDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As NotificationList
        ''' <summary>
        ''' Six parameters are ByRef: recordCount, enableflag, status and the three Optional filters
        ''' at the end. Each is an in/out message part, so the service can read the caller's
        ''' commonFilter, taskstatus and IsHold and send changed values back. When omitted, the two
        ''' strings default to empty and IsHold defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleDetails(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String, Optional ByRef commonFilter As String = "", Optional ByRef taskstatus As String = "", Optional ByRef IsHold As Integer = 0) As String
        ''' <summary>
        ''' ProductIds is a single String standing for several products. The contract fixes no
        ''' separator, so the caller must format it the way the service expects. The paging order is
        ''' again pageSize before pageIndex.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ProductIds As String, ByRef recordCount As Long) As Documentlist
        ''' <summary>
        ''' This takes only a user id, so the Long it returns depends on no page, filter or client
        ''' id.
        ''' </summary>
        <OperationContract()>
        Function GetNotificationBadgeCount(userID As Integer) As Long
        ''' <summary>
        ''' The operation keeps the spelling DeleteSchdule on the wire, so clients must call it by
        ''' that exact name. It takes an agendamentorId even though the name speaks of a schedule.
        ''' </summary>
        <OperationContract()>
        Function DeleteSchdule(agendamentorId As Integer) As Boolean
        ''' <summary>
        ''' The call yields three values at once: the Boolean result plus IsChecklistExecuted and
        ''' ErrorMessage, both ByRef. Callers must read the ByRef values from the reply, and with a
        ''' generated proxy they are out or ref arguments.
        ''' </summary>
        <OperationContract()>
        Function UpdateSubAgendamentorStatus(agendamentorId As Integer, clientId As Integer, VerticalId As Integer, LanguageId As Integer, ByRef IsChecklistExecuted As Boolean, ByRef ErrorMessage As String) As Boolean
        ''' <summary>
        ''' The return type is the same PI.Entity.GetActivitiesResult that GetActivities returns, so
        ''' a client can handle both replies with one result type.
        ''' </summary>
        <OperationContract()>
        Function GetBPMDefinitionByID(userID As Integer, id_BPMDefinition As Long) As PI.Entity.GetActivitiesResult
        ''' <summary>
        ''' The whole BPMActivitiesExecution graph is serialized into the request. Any member added
        ''' to that type must be serializable, or the call fails before it reaches the service.
        ''' </summary>
        <OperationContract()>
        Function SaveUserActivity(activityDetails As PI.Entity.BPMActivitiesExecution) As Long
        ''' <summary>
        ''' RescheduleDate is a nullable Date that defaults to Nothing. Callers may send nil, and
        ''' the service gets a Date? with no value rather than a sentinel date. status travels as
        ''' free text, not as an enum.
        ''' </summary>
        <OperationContract()>
        Function ScheduleApprovalAudit(projectId As Integer, userId As Integer, observation As String, status As String, clientID As Integer, Optional RescheduleDate As Date? = Nothing) As Long
        ''' <summary>
        ''' IPropertyInspector also declares an UpdateProjectStatus, but with one parameter and a
        ''' Long result. The two sit in separate contracts, so their names do not collide.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectStatus(projectId As Integer, userId As Integer) As Integer
        ''' <summary>
        ''' The execution id is a Long while UserID and ClientID are Integer, so a user or client id
        ''' above 2147483647 cannot be passed.
        ''' </summary>
        <OperationContract()>
        Function CancelActivity(ActivityExecutionID As Long, UserID As Integer, ClientID As Integer) As Long
        ''' <summary>
        ''' The notification status is a free String, so the contract does not limit which values a
        ''' client may send.
        ''' </summary>
        <OperationContract()>
        Function SaveNotificationStatus(notificationID As Long, status As String, userID As Integer) As Long
        ''' <summary>
        ''' The three trailing Optional strings default to an empty string, not Nothing. Coordinates
        ''' travel as text in Longitude_X and Lattitude_Y. Both parentAgendamentorId and
        ''' AgendamentorId are required Integers.
        ''' </summary>
        <OperationContract()>
        Function SavesubAgendamentor(clientId As Integer, parentAgendamentorId As Integer, activityID As Long, userID As Integer, description As String, AgendamentorId As Integer, Optional Longitude_X As String = "", Optional Lattitude_Y As String = "", Optional PinColorCode As String = "") As Integer
        ''' <summary>
        ''' The device is keyed only by IMEINumber, the same string SaveUserToken receives. Token
        ''' rows can therefore be matched by the device value alone, without an employee id.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserDeviceToken(IMEINumber As String) As Long
        ''' <summary>
        ''' inspectionFilters is typed PI.Business.BaseFilters, written with its full namespace
        ''' since it belongs to neither imported namespace. The ByRef recordCount comes before the
        ''' filters, and the Optional attributesFamilyId (default 0) comes last.
        ''' </summary>
        <OperationContract()>
        Function GetInspections(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As PI.Business.BaseFilters, Optional attributesFamilyId As Long = 0) As String
        ''' <summary>
        ''' The Optional bpmActivityID defaults to 0. Proxy clients must pass it explicitly because
        ''' WCF metadata does not carry the default.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionDetailsById(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectionID As Long, Optional bpmActivityID As Long = 0) As String
        ''' <summary>
        ''' The parameter list matches GetInspections except that there is no trailing
        ''' attributesFamilyId, so a call cannot be forwarded between the two without dropping that
        ''' argument.
        ''' </summary>
        <OperationContract()>
        Function GetMyInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As PI.Business.BaseFilters) As String
        ''' <summary>
        ''' The parameter list is identical to GetInspections, including the Optional
        ''' attributesFamilyId. IPropertyInspector has a GetDashboardDetails with a different
        ''' signature and a typed result, in a separate contract.
        ''' </summary>
        <OperationContract()>
        Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As PI.Business.BaseFilters, Optional attributesFamilyId As Long = 0) As String
        ''' <summary>
        ''' The parameter list matches GetMyInspectionsList exactly, with filters after the ByRef
        ''' recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, inspectionFilters As PI.Business.BaseFilters) As String
        ''' <summary>
        ''' projectID is a Long here, while GetAuditScheduleDetails and UpdateProjectStatus take
        ''' project ids as Integer. Ids above 2147483647 work only in this operation.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' This pairs with DeleteUserDeviceToken: the same IMEINumber string identifies the device
        ''' row that the delete removes later.
        ''' </summary>
        <OperationContract()>
        Function SaveUserToken(employeeId As Integer, userDeviceToken As String, deviceFamily As String, IMEINumber As String) As Long
        ''' <summary>
        ''' The whole BPMScheduleDetails object is serialized in, and an Integer comes back. The
        ''' type's members define what the request carries.
        ''' </summary>
        <OperationContract()>
        Function SaveInspections(scheduleDetails As BPMScheduleDetails) As Integer
        ''' <summary>
        ''' Here inspectionFilters comes before pageSize and pageIndex, which is the reverse of
        ''' GetInspections. Positional callers must follow this signature and not copy argument
        ''' order from the sibling operations.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionDetailsBulkApproval(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, inspectionFilters As PI.Business.BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' The argument order matches GetInspectionDetailsBulkApproval without establishmentID:
        ''' filters, then size, index and the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, inspectionFilters As PI.Business.BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' A list of BPMscheduleIDs travels with a single inspectionDate, observation and
        ''' statusCode for the whole list. signature is Optional and defaults to an empty string, so
        ''' omitting it sends "" rather than nil.
        ''' </summary>
        <OperationContract()>
        Function AcceptRejectBulkApproval(userId As Integer, activityDetails As List(Of BPMscheduleIDs), inspectionDate As DateTime, observation As String, statusCode As String, Optional signature As String = "") As Boolean
        ''' <summary>
        ''' Only the ReviewList and the UserID are passed, so the contract carries no per-item
        ''' result back, just one Integer.
        ''' </summary>
        <OperationContract()>
        Function AcceptAllActivities(scheduleDetails As ReviewList, UserID As Integer) As Integer
        ''' <summary>
        ''' ReviewAllActivityID and ActivityID are Long while UserID is Integer, which matches the
        ''' id widths used elsewhere in this contract.
        ''' </summary>
        <OperationContract()>
        Function InsertReviewAll(ReviewAllActivityID As Long, UserID As Integer, ActivityID As Long) As Long
        ''' <summary>
        ''' The image travels inline as a base64 string, which is about four thirds the size of the
        ''' raw bytes: a 1,048,576-byte image becomes 1,398,104 characters. The binding's
        ''' maxReceivedMessageSize and reader quotas must allow strings that long, or the request is
        ''' rejected.
        ''' </summary>
        <OperationContract()>
        Function UploadBPMActivitySignatureImages(userId As Integer, activityExecutionId As Long, imageBase64String As String) As Boolean
        ''' <summary>
        ''' projectID and checklistID are Integer while executionID is Long. The result is a typed
        ''' list, not a String.
        ''' </summary>
        <OperationContract()>
        Function GetExecutionDetailsHistory(projectID As Integer, executionID As Long, checklistID As Integer) As List(Of PI.Entity.ExecutionDetailsLog)
        ''' <summary>
        ''' filterCondition is sent as one String, and paging again runs size before index, with
        ''' recordCount returned through the reply.
        ''' </summary>
        <OperationContract()>
        Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As String
        ''' <summary>
        ''' Only clientId is taken, so the result cannot vary by user, unlike GetUserChecklistLookUp
        ''' just above.
        ''' </summary>
        <OperationContract()>
        Function GetUserEntityProductLookUp(clientId As Integer) As String
        ''' <summary>
        ''' tableCode is a free String, so the contract does not limit which table codes a client
        ''' may ask for.
        ''' </summary>
        <OperationContract()>
        Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of FOSyncTable)
        ''' <summary>
        ''' parentId is a String here to carry several parents, whereas GetAllLookUpItems in
        ''' IPropertyInspector takes a Long parentId plus an optional parentsIDs string. lookUpType
        ''' is an enum, and only values defined in Lookup.LookupTypes can be serialized.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup)
        <OperationContract()>
        Function GetWorkflowActivityComments(ProjectID As Long) As BPMcommentslist
        ''' <summary>
        ''' Both parameters are Long, and the Optional taskWorkFlowId defaults to 0 for VB callers
        ''' that call through this interface.
        ''' </summary>
        <OperationContract()>
        Function GetTaskWorkflowDetailsByUserId(userId As Long, Optional taskWorkFlowId As Long = 0) As List(Of TaskWorkFlow)
        ''' <summary>
        ''' The signature mirrors GetTaskWorkflowDetailsByUserId but returns attribute-status rows.
        ''' The Optional id parameter is spelled taskWorkflowId here, and that spelling is the
        ''' element name on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetWorkFlowDetailsAttributesStatus(userId As Long, Optional taskWorkflowId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus)
        ''' <summary>
        ''' This returns a Long count and takes entityID as Integer, whereas the list operations
        ''' take entity ids as Long.
        ''' </summary>
        <OperationContract()>
        Function GetMyInspectionsListCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long
        ''' <summary>
        ''' reason is free text, and the Boolean result is the only outcome sent back.
        ''' </summary>
        <OperationContract()>
        Function SaveCancelProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, reason As String) As Boolean
        ''' <summary>
        ''' The signature matches SaveCancelProject except for reason, so a client can read cancel
        ''' details with the same identifiers it used to cancel.
        ''' </summary>
        <OperationContract()>
        Function GetCancelInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long) As List(Of CancelProjectDetails)
        <OperationContract()>
        Function GetAuditScheduleDetails(projectId As Integer) As PI.Entity.ProjectBasics
        ''' <summary>
        ''' Registration takes the name, mobile, email and language and returns an Integer. No
        ''' password is passed here, unlike SaveRegistrationUsers.
        ''' </summary>
        <OperationContract()>
        Function UserRegistration(userName As String, mobileNumber As String, emailId As String, LanguageId As Integer) As Integer
        ''' <summary>
        ''' errorCode is ByRef, so the caller gets an error code string next to the Long result.
        ''' </summary>
        <OperationContract()>
        Function SaveRegistrationUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long
        ''' <summary>
        ''' The lookup is keyed by Email together with a GUID sent as a String. AccountActivation
        ''' also takes its GUID as a String, while ResendMailVerification takes a real Guid.
        ''' </summary>
        <OperationContract()>
        Function GetUserRegistrationDetails(Email As String, GUID As String) As UserRegistration
        ''' <summary>
        ''' UniqueGuid is a System.Guid value, and password is ByRef, so the reply can send a
        ''' password value back to the caller.
        ''' </summary>
        <OperationContract()>
        Function ResendMailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, UniqueGuid As Guid, ByRef password As String) As Boolean
        ''' <summary>
        ''' The GUID arrives as a String, so its text form must parse on the service side. The Long
        ''' result is the only output.
        ''' </summary>
        <OperationContract()>
        Function AccountActivation(UniqueGuid As String) As Long
        ''' <summary>
        ''' profileImage is a String inside the message, so its size counts against the binding's
        ''' message and string-length quotas like any other inline payload.
        ''' </summary>
        <OperationContract()>
        Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, profileImage As String, ClientId As Integer) As ProfileDetails
        ''' <summary>
        ''' EmployeeId is Integer here but Long in SaveUserProfile, so profiles for ids above
        ''' 2147483647 can be saved yet not read through this operation.
        ''' </summary>
        <OperationContract()>
        Function GetUserProfile(EmployeeId As Integer) As ProfileDetails
        ''' <summary>
        ''' The check reports through both an Integer result and a ByRef errorCode.
        ''' </summary>
        <OperationContract()>
        Function CheckRegistrationMailExists(email As String, ByRef errorCode As String) As Integer
        ''' <summary>
        ''' The shape matches CheckRegistrationMailExists: an email in, an Integer plus a ByRef
        ''' errorCode out.
        ''' </summary>
        <OperationContract()>
        Function CheckRegistrationMailVerified(email As String, ByRef errorCode As String) As Integer
        <OperationContract()>
        Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean
        ''' <summary>
        ''' The method keeps the spelling GetAdditonalSignatures on the wire, and it mixes Integer
        ''' ids with Long execution ids.
        ''' </summary>
        <OperationContract()>
        Function GetAdditonalSignatures(UserId As Integer, ServiceTypeId As Integer, ExecutionId As Long, ActivityExecutionId As Long) As String
        ''' <summary>
        ''' rescheduleDate is a nullable Date but not Optional, so every caller must pass it,
        ''' possibly as Nothing. errorMessage is ByRef and comes back next to the Boolean.
        ''' </summary>
        <OperationContract()>
        Function SendForScheduleAcceptance(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, acceptanceState As Integer, observation As String, rescheduleDate As Date?, ByRef errorMessage As String) As Boolean
        ''' <summary>
        ''' The six identifiers are all required. ScheduleId and ActivityId are Long, and the rest
        ''' are Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCompleteScreenParameters(UserId As Integer, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, ScheduleId As Long, ActivityId As Long) As String
        ''' <summary>
        ''' ProductId and EntityId are nullable, so either may arrive as nil, and the service
        ''' receives a value-less Integer? or Long?.
        ''' </summary>
        <OperationContract()>
        Function InsertEntityProduct(UserId As Integer, ProductId As Integer?, EntityId As Long?) As Long
        ''' <summary>
        ''' ActivityId is Optional with default 0 and typed Integer, whereas most activity ids in
        ''' this contract are Long.
        ''' </summary>
        <OperationContract()>
        Function GetLayoutActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, Optional ActivityId As Integer = 0) As LayoutActivitesList
        ''' <summary>
        ''' Paging here puts PageSize before PageIndex and ends with a ByRef RecordCount. Domain is
        ''' a plain String argument sent after the paging pair.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionLayoutActivityDetails(ClientId As Integer, VerticalId As Long, UserId As Integer, ProjectId As Long, EntityId As Integer, ChecklistId As Integer, FilterCondition As String, PageSize As Integer, PageIndex As Integer, Domain As String, ByRef RecordCount As Long) As ProjectLayoutScheduleList
        ''' <summary>
        ''' The layout image travels as base64 text, so the size growth and quota limits noted for
        ''' the signature upload apply here too.
        ''' </summary>
        <OperationContract()>
        Function UploadBPMActvityLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean
        ''' <summary>
        ''' Two executions are identified together with their sort orders: an S pair and a D pair of
        ''' execution id and sort order. All four Long values must be sent in one call.
        ''' </summary>
        <OperationContract()>
        Function UpdateBPMActivityExecutionSortOrder(UserId As Integer, SBPMExecutionId As Long, SSortOrder As Long, DBPMExecutionId As Long, DSortOrder As Long) As Boolean
        ''' <summary>
        ''' Only the execution id is needed, and the Boolean is the only reply.
        ''' </summary>
        <OperationContract()>
        Function DeleteCloneActivity(BPMExecutionId As Long) As Boolean
        ''' <summary>
        ''' All six ids are required, and BPMExecutionId is Integer here although other operations
        ''' type execution ids as Long.
        ''' </summary>
        <OperationContract()>
        Function GetLayoutCloneActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, ActivityId As Integer, BPMExecutionId As Integer) As LayoutActivitesList
        <OperationContract()>
        Function DeleteLayout(UserId As Integer, BPMExecutionId As Long) As Boolean
        ''' <summary>
        ''' This uses the same size-then-index paging with a ByRef RecordCount, keyed by one
        ''' execution id.
        ''' </summary>
        <OperationContract()>
        Function GetBPMActivitiesExecutionBOM(BPMExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As String
        <OperationContract()>
        Function DeleteBPMActivitiesExecutionBOM(BPMexecutionId As Long) As Boolean
        ''' <summary>
        ''' The list of ChecklistExecutionDetailsBOM rows is serialized in one request, so a very
        ''' long list is limited by the binding's message size quota.
        ''' </summary>
        <OperationContract()>
        Function InsertChecklistExecutionDetailsBOM(UserId As Integer, ChecklistExecutionDetailsBOM As List(Of ChecklistExecutionDetailsBOM)) As Boolean
        <OperationContract()>
        Function DeleteChecklistExecutionDetailsBOM(Id As Long) As Boolean
        ''' <summary>
        ''' FilterCondition is a free String, and the result is a typed list rather than serialized
        ''' text.
        ''' </summary>
        <OperationContract()>
        Function GetEntityUserDetails(EntityId As Long, FilterCondition As String) As List(Of EntityProductUsers)
        <OperationContract()>
        Function UpdateEntityUserDetails(EntityId As Long, EmployeeId As Integer, UserId As Integer) As Boolean
        ''' <summary>
        ''' FilePath and SourceFile are strings naming files, not file contents. MsgUpload is ByRef
        ''' and carries a message back next to the Boolean.
        ''' </summary>
        <OperationContract()>
        Function ImportActivityExecutionBOM(UserId As Integer, BPMExecutionId As Long, FilePath As String, SourceFile As String, ByRef MsgUpload As String) As Boolean
        ''' <summary>
        ''' Paging follows the size-then-index order, and the rows come back as typed PI.Entity
        ''' objects.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistExecutionDetailsBOM(ScheduleId As Long, ChecklistExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistExecutionDetailsBOM)
        <OperationContract()>
        Function UpdateBPMActivityExecutionBOMFile(UserId As Integer, BPMExecutionId As Long, SourceFile As String) As Boolean
        ''' <summary>
        ''' ProjectId is Long and ClientId Integer. The String result is the only output.
        ''' </summary>
        <OperationContract()>
        Function DownloadBOMFile(ProjectId As Long, ClientId As Integer) As String
        ''' <summary>
        ''' Status and Comments are free text, and one Boolean reports the outcome.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectPublishStatus(UserId As Integer, ProjectId As Long, Status As String, Comments As String) As Boolean
        <OperationContract()>
        Function GetProjectPublishComments(ProjectId As Long) As List(Of PI_ProjectPublishStatusLog)
        ''' <summary>
        ''' strMessage is ByRef, so a text message comes back alongside the typed
        ''' EstablishmentService result. The p-prefixed parameter names are the element names on the
        ''' wire.
        ''' </summary>
        <OperationContract()>
        Function GetObjectAddressNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService
        ''' <summary>
        ''' The signature matches UploadBPMActvityLayoutImage, with the image again inline as
        ''' base64.
        ''' </summary>
        <OperationContract()>
        Function UploadBPMActvityOutputLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean
        ''' <summary>
        ''' Bookmark is a free String, so the contract does not limit which bookmarks may be asked
        ''' for.
        ''' </summary>
        <OperationContract()>
        Function GetAttachmentforBookmark(ProjectId As Long, Bookmark As String) As List(Of LayoutFile)
        ''' <summary>
        ''' The operation returns a String and takes only the project and the user.
        ''' </summary>
        <OperationContract()>
        Function SendEmailNotifyProjectCreate(ProjectId As Long, UserId As Integer) As String
    End Interface
End Namespace
