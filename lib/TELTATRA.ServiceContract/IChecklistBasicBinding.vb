Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' No Name or Namespace is set, so the contract takes the interface's name and WCF's default
    ''' namespace. Renaming the interface, an operation or a parameter changes the messages that
    ''' existing clients send.
    ''' </summary>
    <ServiceContract()>
    Public Interface IChecklistBasicBinding
        ''' <summary>
        ''' Takes and returns nothing, yet stays request-reply, since IsOneWay is not set.
        ''' </summary>
        <OperationContract()>
        Sub DoWork()
        ''' <summary>
        ''' The list form; the next operation returns a single employee plus access levels.
        ''' </summary>
        <OperationContract()>
        Function GetValidEmployeeDetail(uname As String, password As String, enterpriseId As Integer) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' AccessLevel is ByRef, so WCF sends it in the request and returns its new value in the
        ''' reply. Every ByRef parameter in this contract follows that pattern.
        ''' </summary>
        <OperationContract()>
        Function GetValidEmployeeDetailAccessLevel(uname As String, password As String, enterpriseId As Integer, ByRef AccessLevel As BL_WELMERIA_UI_AccessLevels) As BLEmployeeBasics
        ''' <summary>
        ''' formulaText comes back in the reply; executionDetailID is Optional, with 0 as its
        ''' default.
        ''' </summary>
        <OperationContract()>
        Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Long, DynamicOnly As Boolean, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
        ''' <summary>
        ''' formulaResultValue and checklistExecutionId, which may be Nothing, come back with the
        ''' reply beside the returned BLCheckListConfig.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
        ''' <summary>
        ''' Technicoid is a Long; this operation and the next both return CHLiteProjects.
        ''' </summary>
        <OperationContract()>
        Function GetProjectNameForPI(Technicoid As Long) As List(Of CHLiteProjects)
        ''' <summary>
        ''' Adds pProjectId to the technician id that GetProjectNameForPI takes.
        ''' </summary>
        <OperationContract()>
        Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Long, pProjectId As Integer) As List(Of CHLiteProjects)
        ''' <summary>
        ''' Operation names keep their spelling, as in Confiqurations, because they are the names on
        ''' the wire.
        ''' </summary>
        <OperationContract()>
        Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pCurrentId As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetExecutionData(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionId As Long, p_intProjectID As Integer, p_intProjectServiceID As Integer, p_intAgendamentorId As Integer) As List(Of BLCheckListExecution)
        ''' <summary>
        ''' The ids come in a different order from GetExecutionData's, with the schedule id before
        ''' the project ids, so argument order cannot be reused.
        ''' </summary>
        <OperationContract()>
        Function GetExecutionDetailsdata(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionDetailsId As Long, p_intExecutionId As Long, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        ''' <summary>
        ''' Scheduledate is text, not a Date; IsNeedScheduleDate is Optional and False by default.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of BLAgendamentor)
        ''' <summary>
        ''' ScheduleDate is sent as text; message and ProjectServiceId come back ByRef with the
        ''' reply.
        ''' </summary>
        <OperationContract()>
        Function InsertAgendamentorNew(ByRef message As String, ProjectID As Integer, ProjectObjectID As Integer, ByRef ProjectServiceId As Integer, ScheduleDate As String, ReferenceNumber As String, UserId As Integer) As Integer
        <OperationContract()>
        Function GetCheckListConfigurationQuestionForIPad(pCheckListId As Long, pAgendaMendorId As Integer) As List(Of BLSimpleExecution)
        <OperationContract()>
        Function GetQuestions(pChecklistId As Long) As List(Of ChecklistQuestions)
        <OperationContract()>
        Function GetAnswers(pScheduleId As Long, pQuestionId As Long) As List(Of ChecklistAnswers)
        <OperationContract()>
        Function GetAgendamentorChecklistExecution(p_ProjectObjectId As Integer, p_Checklistid As Integer) As List(Of BLCheckListExecution)
        <OperationContract()>
        Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Integer) As Boolean
        ''' <summary>
        ''' ErrorCode returns with the reply next to the Long result.
        ''' </summary>
        <OperationContract()>
        Function SaveExecution(AgendamentorID_CH_tblAgendamentor As Integer, UserID As Integer, ID_PI_ChecklistConfiguration As Long, Scale As Integer, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long) As Long
        ''' <summary>
        ''' The coordinate form of SaveExecution: Longitude and Lattitude travel as text, and
        ''' checklistExecutionId also comes back ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveExecutionWithCoordinates(AgendamentorID_CH_tblAgendamentor As Integer, UserID As Integer, ID_PI_ChecklistConfiguration As Long, Scale As Integer, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, Longitude As String, Lattitude As String, ByRef checklistExecutionId As Long) As Long
        <OperationContract()>
        Function LITE_DeleteExecutionDetailsIPad(pProjectServiceID As Long, pProjectID As Long, pChecklistId As Long, pUserId As Long, pAgendamentorID As Long, pPI_ChecklistConfiguration As Long, pProjectObjectID As Long, pParentId As Long) As Long
        <OperationContract()>
        Function DeleteExecutionDetails(pExecutionDetailsId As Long) As Boolean
        ''' <summary>
        ''' m_intImageId is Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' pGeneratePDF and pFormatType are passed next to the report type text; the result is a
        ''' String.
        ''' </summary>
        <OperationContract()>
        Function GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID As Long, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String
        ''' <summary>
        ''' Three counts come back ByRef beside the Integer result.
        ''' </summary>
        <OperationContract()>
        Function GetPositiveNegativeCount(pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer
        ''' <summary>
        ''' Both ids are typed Double; the two scales come back ByRef, with the text result beside
        ''' them.
        ''' </summary>
        <OperationContract()>
        Function GetScaleValues(pServiceID As Double, pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String
        ''' <summary>
        ''' ErrorCode, an Integer here, returns with the reply.
        ''' </summary>
        <OperationContract()>
        Function InsertTblReportGeneration(pAgendamentorId As Integer, pTechniqId As Integer, pRelatorioTemplateId As Integer, pFileName As String, ByRef ErrorCode As Integer) As Integer
        ''' <summary>
        ''' Takes InsertTblReportGeneration's inputs plus a template version id and the report
        ''' options of GenerateDocumentFileForTemplateCheckListExecution; ErrorCode returns ByRef
        ''' beside the String result.
        ''' </summary>
        <OperationContract()>
        Function ReportGeneration(pAgendamentorId As Integer, pTechniqId As Integer, pRelatorioTemplateId As Integer, pRelatorioTemplateVersionId As Integer, pFileName As String, ByRef ErrorCode As Integer, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String
        ''' <summary>
        ''' The image arrives as a byte array in the message, with its coordinates as text, as in
        ''' SaveExecutionWithCoordinates.
        ''' </summary>
        <OperationContract()>
        Function InsertChecklistImages_Ipad(pChecklistExecutionDetails As Long, pImageName As String, pObservationText As String, fileBytes As Byte(), pLongitude As String, pLattitude As String) As String
        <OperationContract()>
        Function UploadSignature(AgendamentorId_CH_tblAgendamentor As Long, signatureImage As Byte()) As Boolean
        ''' <summary>
        ''' Takes the same inputs as UploadSignature plus a signatureFor text.
        ''' </summary>
        <OperationContract()>
        Function UploadSignatureImage(AgendamentorId_CH_tblAgendamentor As Long, signatureImage As Byte(), signatureFor As String) As Boolean
        ''' <summary>
        ''' Both dates are sent as text; ErrorCode comes back ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pType As Integer, pFromDate As String, pToDate As String, ByRef ErrorCode As Integer) As List(Of CHReports.ReportSchedule)
        ''' <summary>
        ''' Returns BLCheckListExecutionDetails rows for one Integer scale id.
        ''' </summary>
        <OperationContract()>
        Function GetRiskFactorForRelavantScale(p_intScaleid As Integer) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetCheckListExecutionObservationData(p_ID_CheckListExecutionDetails As Long, p_intObservationID As Long) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function GetObservationColumnsForExecution(m_intChecklistConfiqId As Integer) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function DeleteCheckListExecutionObservation(m_intCheckListExecution As Long, m_intObservationID As Long) As Boolean
        ''' <summary>
        ''' The observations go as one list; m_intChecklistExecutionId is Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function InsertCheckListExecutionObservationDetails(p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional m_intChecklistExecutionId As Long = 0) As Boolean
        ''' <summary>
        ''' Coordinates here are Double, unlike the String coordinates of
        ''' SaveExecutionWithCoordinates.
        ''' </summary>
        <OperationContract()>
        Function UpdateObjectLocation(pObjectId As Long, pLattitude As Double, pLongitude As Double) As Integer
        ''' <summary>
        ''' Shares the project, object and checklist ids of GetScheduleReport, adds a question id,
        ''' and returns the same CHReports.ReportSchedule type.
        ''' </summary>
        <OperationContract()>
        Function GetCommentsFromExecutionForQuestion(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pQuestionId As Long) As List(Of CHReports.ReportSchedule)
        ''' <summary>
        ''' fileType is a plain Integer; the whole file travels in the request.
        ''' </summary>
        <OperationContract()>
        Function UploadFile(fileBytes As Byte(), fileName As String, fileType As Integer) As Integer
        ''' <summary>
        ''' fileName is ByRef, so the reply can carry a different name back with the bytes and
        ''' ErrorCode.
        ''' </summary>
        <OperationContract()>
        Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte()
        ''' <summary>
        ''' searchText is the only filter.
        ''' </summary>
        <OperationContract()>
        Function GetClientsLookup(searchText As String) As List(Of LookupData)
        ''' <summary>
        ''' Takes a client, an entity and a search text, unlike QuickProcess.GetProjectsLookup,
        ''' which takes a technician.
        ''' </summary>
        <OperationContract()>
        Function GetProjectsLookup(clientId As Integer, entityId As Long, searchText As String) As List(Of LookupData)
        ''' <summary>
        ''' Has the single technician id of QuickProcess.GetProjectsLookup, which lists the open
        ''' projects of the technician's client.
        ''' </summary>
        <OperationContract()>
        Function GetTechnicianProjectsLookup(technicianID As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetEntitiesForTechnician(technicianID As Long) As List(Of LookupData)
        ''' <summary>
        ''' This operation and the next each return a list, though each takes one id.
        ''' </summary>
        <OperationContract()>
        Function GetProjectDetails(projectID As Integer) As List(Of ProjectDetails)
        <OperationContract()>
        Function GetProjectObjectDetails(objectID As Integer) As List(Of ProjectObjectDetails)
        ''' <summary>
        ''' RecordCount comes back ByRef for paging; AllInspection is an Integer, not a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsByPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        ''' <summary>
        ''' Adds searchText and IsShowClosedInspection to the paged form; RecordCount again returns
        ''' ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjectsWithPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String, IsShowClosedInspection As Boolean, AllInspection As Integer) As List(Of ScheduledProjects)
        ''' <summary>
        ''' The unpaged form, with only the technician, the entity name and the date range.
        ''' </summary>
        <OperationContract()>
        Function GetScheduledProjects(technicianID As Integer, entityName As String, dateFrom As System.DateTime, dateTo As System.DateTime) As List(Of ScheduledProjects)
        ''' <summary>
        ''' Same signature as QuickProcess.GetCheckListLookup, which lists the non-template
        ''' checklists of the project's client, ordered by name.
        ''' </summary>
        <OperationContract()>
        Function GetCheckListLookup(projectId As Integer) As List(Of LookupData)
        ''' <summary>
        ''' Keyed by checklist, unlike the other lookups here.
        ''' </summary>
        <OperationContract()>
        Function GetTechniciansLookup(checklistID As Integer) As List(Of LookupData)
        ''' <summary>
        ''' Same signature as QuickProcess.GetEntityLookup, whose search is not limited to one
        ''' client.
        ''' </summary>
        <OperationContract()>
        Function GetEntityLookup(searchText As String) As List(Of LookupData)
        ''' <summary>
        ''' Same signature as QuickProcess.GetEstablishmentLookup: an entity's objects ordered by
        ''' name.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentLookup(entityId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetReportTemplates(intProductID As Integer, ChecklistID As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetTemplateVersions(ReportTemplateId As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetProjectObjectSchedules(projectServiceID As Integer, currentScheduleId As Integer) As List(Of LookupData)
        ''' <summary>
        ''' Returns one InspectionInformation for a schedule and a question.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionInfo(scheduleId As Integer, questionId As Long) As InspectionInformation
        ''' <summary>
        ''' Same signature as QuickProcess.CreateClient, which returns 0 with RecordAlreadyExists in
        ''' strMsg when any client already has that name.
        ''' </summary>
        <OperationContract()>
        Function CreateClient(ClientName As String, loginUserId As Integer, ByRef strMsg As String) As Long
        ''' <summary>
        ''' Same signature as QuickProcess.CreateProject; productId is ByRef there, so a 0 sent can
        ''' come back as the client's lowest PIServiceTypesId.
        ''' </summary>
        <OperationContract()>
        Function CreateProject(ProjectName As String, ClientId As Integer, loginUserId As Integer, EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Long
        ''' <summary>
        ''' Same signature as QuickProcess.CreateEstablishment, where a non-zero ProjectId owns the
        ''' new object in place of EntityId.
        ''' </summary>
        <OperationContract()>
        Function CreateEstablishment(EstablishmentName As String, PostalCode As String, Address As String, Concelho As String, EntityId As Integer, ProjectId As Integer, loginUserId As Integer, ByRef strMsg As String) As Long
        ''' <summary>
        ''' Same signature as QuickProcess.CreateEntity; Field returns "NIF", "EntityName" or "" to
        ''' tell which value was already taken.
        ''' </summary>
        <OperationContract()>
        Function CreateEntity(EntityName As String, NIF As String, ByRef Msg As String, ByRef Field As String, userId As Integer) As Long
        ''' <summary>
        ''' Same signature as QuickProcess.CheckScheduleExist: True comes with strMsg
        ''' RecordAlreadyExists or TechnicianNotAvailable, and False with an empty strMsg; Carga is
        ''' in hours.
        ''' </summary>
        <OperationContract()>
        Function CheckScheduleExist(ProjectId As Long, EstablishmentId As Integer, ChecklistId As Integer, pScheduleDate As Date, pStartTime As Date, TechnicoId As Integer, Carga As Double, ByRef strMsg As String) As Boolean
        ''' <summary>
        ''' Unlike QuickProcess.CreateQuickSchedule, this takes no dateFormat and returns a Boolean,
        ''' with the messages in strReturnMessage and the list of ids returned ByRef.
        ''' </summary>
        <OperationContract()>
        Function CreateQuickSchedule(lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean
        ''' <summary>
        ''' Same signature as QuickProcess.CreateQuickScheduleForFeedback, which returns True only
        ''' when scheduleId comes back non-zero.
        ''' </summary>
        <OperationContract()>
        Function CreateQuickScheduleForFeedback(quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Long) As Boolean
        <OperationContract()>
        Function GetInspectionStatistics(inspectionID As Long) As InspectionStatistics
        ''' <summary>
        ''' pPositiveAnswers is Boolean?, so Nothing can be sent as a third value beside True and
        ''' False.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionAnswersWithCount(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pPositiveAnswers As Boolean?, pDateFrom As System.DateTime, pDateTo As System.DateTime) As List(Of QuestionAnswers)
        ''' <summary>
        ''' The filters of GetQuestionAnswersWithCount without the answer filter, returning one
        ''' BLStatistics.
        ''' </summary>
        <OperationContract()>
        Function ExecutionCounts(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As System.DateTime, pDateTo As System.DateTime) As BLStatistics
        ''' <summary>
        ''' The same five filters, returning only question ids.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionIDs(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As System.DateTime, pDateTo As System.DateTime) As List(Of Long)
        ''' <summary>
        ''' The same five filters, returning Comments.
        ''' </summary>
        <OperationContract()>
        Function GetComments(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As DateTime, pDateTo As DateTime) As List(Of Comments)
        <OperationContract()>
        Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As List(Of BLSimpleExecution)
        ''' <summary>
        ''' Adds pageSize and pStartIndex to the two inputs of GetQuestionAnswers.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
        <OperationContract()>
        Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer
        <OperationContract()>
        Function GetProductsLookupData() As List(Of LookupData)
        <OperationContract()>
        Function GetReportFormats() As List(Of BLReportFormat)
        ''' <summary>
        ''' Spelled GeAdHocSchedules on the wire, and callers must use that name.
        ''' </summary>
        <OperationContract()>
        Function GeAdHocSchedules(ReferenceNo As String, p_TechnicoID As Integer) As List(Of BLAgendamentor)
        <OperationContract()>
        Function Insert_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long
        <OperationContract()>
        Function Update_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long
        ''' <summary>
        ''' The image goes as a byte array with the execution and user ids.
        ''' </summary>
        <OperationContract()>
        Function InsertAdHocExecutionImages(ID_AdhocExecution As Long, ID_User As Long, fileBytes As Byte()) As Long
        <OperationContract()>
        Function UpdateAdHocExecutionImages(ID_AdhocImage As Long, ID_User As Long, fileBytes As Byte()) As Long
        <OperationContract()>
        Function GetAdHocExecution(AdHocExecutionId As Long) As AdHocExecution
        <OperationContract()>
        Function Get_AdHocStatus() As List(Of AdHocStatus)
        <OperationContract()>
        Function GetAdHocExeIdList(AgendamentorId As Long) As List(Of Long)
        <OperationContract()>
        Function GenerateAdhocReport(AgendamentorId As Long, TemplateId As Long, TemplateVersionId As Long, UserId As Long, pGeneratePDF As Boolean) As String
        <OperationContract()>
        Function DeleteAdHocExecution(AdHocExecutionId As Long) As Boolean
        <OperationContract()>
        Function DeleteAdHocExecutionImage(ImageId As Long) As Boolean
        ''' <summary>
        ''' Same signature as QuickInspection.LoginDevice, which returns "" when no Users row has
        ''' the device or the token could not be saved.
        ''' </summary>
        <OperationContract()>
        Function LoginDevice(pDeviceId As String) As String
        ''' <summary>
        ''' The operation is named Signup while QuickInspection's method is SignUp; there,
        ''' messageKey returns RecordAlreadyExists when the name or the device is already taken.
        ''' </summary>
        <OperationContract()>
        Function Signup(userName As String, emailId As String, deviceId As String, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Same signature as QuickInspection.ForgotPassword, which answers RecordNotFound when the
        ''' user has no e-mail.
        ''' </summary>
        <OperationContract()>
        Function ForgotPassword(userName As String, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Same signature as QuickInspection.CheckCommonIdsForDeviceUser, where the device and the
        ''' user id must match one Users row.
        ''' </summary>
        <OperationContract()>
        Function CheckCommonIdsForDeviceUser(pDeviceId As String, pUserId As Integer) As QuickInspection
        ''' <summary>
        ''' Takes nothing and returns a single String.
        ''' </summary>
        <OperationContract()>
        Function GetAdvertisementURL() As String
        <OperationContract()>
        Function GetExecutionDetailsByScheduleID(p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetAllRiskFactorScale() As List(Of BLRiskFactor)
        ''' <summary>
        ''' Returns one BLLicenseInfo for an Integer user id.
        ''' </summary>
        <OperationContract()>
        Function GetUserLicenseInfo(userId As Integer) As BLLicenseInfo
        ''' <summary>
        ''' Returns UserEquipmentsData rows, each with an equipment's code, description and serial
        ''' number.
        ''' </summary>
        <OperationContract()>
        Function GetUserEquipmentsInfo(userId As Integer) As List(Of UserEquipmentsData)
        <OperationContract()>
        Function GetAllPIEntities() As List(Of BLEntity)
        <OperationContract()>
        Function GetLoggedinUserClients(userId As Integer) As List(Of BLEntity)
        <OperationContract()>
        Function GetAllServiceTypes() As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetPublicServiceTypes() As List(Of BLServiceTypes)
        ''' <summary>
        ''' Same signature as QuickProcess.CreateScheduleFromMobile; pMsg is ByVal and stored as
        ''' Observation there, so nothing returns in it, while scheduleId does.
        ''' </summary>
        <OperationContract()>
        Function CreateScheduleFromMobile(pEntityId As Integer, pEntityName As String, pLoginUserId As Integer, pCheckListId As Integer, pScheduleDate As Date, ReferenceNumber As String, ByRef scheduleId As Long, pMsg As String) As Long
        ''' <summary>
        ''' pEntityId is an Integer here but a Long in GetPIEntity.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentByEntity(pEntityId As Integer) As List(Of BLEstablishment)
        ''' <summary>
        ''' pEntityType is a single Char.
        ''' </summary>
        <OperationContract()>
        Function GetAllPIEntitiesByType(pEntityType As Char) As List(Of BLEntity)
        ''' <summary>
        ''' pData is ByRef, so the saved record returns in the reply along with messageKey, fieldKey
        ''' and type.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long
        ''' <summary>
        ''' The list form: the whole list returns ByRef, with one messageKey, fieldKey and type for
        ''' all of it.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionDetails(ByRef pData As List(Of BLInspectionData), ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long
        <OperationContract()>
        Function GetAgendamentorByScheduleFilter(pScheduleFilterId As Integer, ScheduleFilter As Integer, dateFrom As DateTime, dateTo As DateTime) As List(Of BLAgendamentor)
        ''' <summary>
        ''' Takes a list, where QuickInspection.SaveInspectionData takes one ProjectDetails; one
        ''' messageKey comes back for the whole list.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionData(data As List(Of ProjectDetails), userId As Integer, ByRef messageKey As String) As Long
        ''' <summary>
        ''' The list form of QuickInspection.SaveClientData, with a single messageKey for all
        ''' objects.
        ''' </summary>
        <OperationContract()>
        Function SaveClientData(data As List(Of ProjectObjectDetails), userId As Integer, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' existingRecordCount and pageSize page the result; dataCount comes back ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeesBySelection(data As List(Of BLEmployeeBasics), searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' Same paging inputs as GetEmployeesBySelection.
        ''' </summary>
        <OperationContract()>
        Function GetRegionsBySelection(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions)
        ''' <summary>
        ''' strMessage comes back ByRef with the EstablishmentService.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentFromNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService
        ''' <summary>
        ''' message returns ByRef beside a list of LookupData.
        ''' </summary>
        <OperationContract()>
        Function CompleteInspection(scheduleId As Integer, ByRef message As String) As List(Of LookupData)
        ''' <summary>
        ''' newPrice is a Decimal; message comes back ByRef.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, ByRef message As String) As Boolean
        <OperationContract()>
        Function GetProjectIDByProjectObjectID(pProjectObjectID As Long) As Long
        <OperationContract()>
        Function GetScheduleByScheduleID(pScheduleID As Long) As BLAgendamentor
        ''' <summary>
        ''' Eight ByRef outputs, two of them lists of strings, return alongside the result list.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef criticalQuestions As List(Of String), ByRef nonCriticalQuestions As List(Of String)) As List(Of BLChecklistExecutionResult)
        ''' <summary>
        ''' technicoId and loginUserId are Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function UpdateScheduleTime(scheduleId As Integer, startTime As DateTime, endTime As DateTime, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean
        <OperationContract()>
        Function ExecutionRecommendation(userId As Integer, executionID As Integer, recomendationID As Integer) As Integer
        <OperationContract()>
        Function GetExecutionRecommendation(executionID As Integer) As List(Of BLExecutionRecommendation)
        <OperationContract()>
        Function DeleteExecutionRecommendation(Id_ExecutionRecommendation As Long) As Boolean
        ''' <summary>
        ''' pParentID is Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)
        ''' <summary>
        ''' recordCount returns ByRef for paging.
        ''' </summary>
        <OperationContract()>
        Function GetPagingEntidadesInspection(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectID As Long) As List(Of BLEntidadesInspection)
        <OperationContract()>
        Function DeleteEntidadesInspection(projectEntityId As Long) As Boolean
        <OperationContract()>
        Function GetAllPostalCode(Code As String) As List(Of BLPostalCode)
        ''' <summary>
        ''' Takes a list of employees plus a preferred date and a preferred time, as two Date
        ''' values.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleByChecklistID(pChecklistID As Long, lstEmployee As List(Of BLEmployeeBasics), pPreferenceDate As Date, pPreferenceTime As Date) As List(Of BLAgendamentor)
        <OperationContract()>
        Function GetPIEntity(pEntityId As Long) As List(Of BLEntity)
        <OperationContract()>
        Function GetAssociatedEntities(objectId As Long, productId As Integer) As BLAssociatedEntities
        <OperationContract()>
        Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment)
        <OperationContract()>
        Function GetContacts(p_intPatentId As Long, p_strType As String, p_intContactId As Long) As List(Of BLContacts)
        <OperationContract()>
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
        <OperationContract()>
        Function GetProjects(ProjectsID As Long) As List(Of BLProjects)
        <OperationContract()>
        Function GetSchedulesByScheduleID(pScheduleID As Long) As List(Of BLAgendamentor)
        <OperationContract()>
        Function GetChecklistConfigurations(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetProjectObjectForEdit(ProjectObjectId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetPIProjectService(ProjectObjectId As Integer) As List(Of BLProjectServices)
        <OperationContract()>
        Function GetInspectionDetails(pScheduleID As Long) As List(Of BLInspectionData)
        <OperationContract()>
        Function GetAllPIEntitiesNameAndNIF(searchText As String) As List(Of BLEntity)
        <OperationContract()>
        Function GetNIFValid(NIF As String) As Boolean
        ''' <summary>
        ''' enterpriseId is the only input; the result type is written fully qualified as
        ''' TELTATRA.Business.BLPIServiceTypes.
        ''' </summary>
        <OperationContract()>
        Function GetAllPIServiceTypes(enterpriseId As Integer) As List(Of TELTATRA.Business.BLPIServiceTypes)
        <OperationContract()>
        Function GetAllTitle() As List(Of BLTitle)
        <OperationContract()>
        Function GetInspectionProjectObjectEntities(pProjectObjectID As Long) As List(Of BLInspectionData)
        ''' <summary>
        ''' filePath is ByRef and comes back with the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function SPFTCertificate(executionId As Long, ByRef filePath As String) As Boolean
        ''' <summary>
        ''' loginUserId is an Optional Integer? that defaults to Nothing; filePath and strMessage
        ''' return ByRef.
        ''' </summary>
        <OperationContract()>
        Function SPFTCertificatesGeneration(lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional loginUserId As Integer? = Nothing) As Boolean
        ''' <summary>
        ''' The single-execution form of SPFTCertificatesGeneration, with messageKey in place of
        ''' strMessage.
        ''' </summary>
        <OperationContract()>
        Function SPFTCertificateGeneration(executionId As Long, ByRef filePath As String, ByRef messageKey As String, Optional loginUserId As Integer? = Nothing) As Boolean
        ''' <summary>
        ''' signatureFailedCertificates returns ByRef as one string, beside messageKey and a Long
        ''' result.
        ''' </summary>
        <OperationContract()>
        Function CertificateSignatureApprove(lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, isEnabledSignature As Boolean) As Long
        ''' <summary>
        ''' The single-schedule form: messageKey returns ByRef, and employeeId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function SPFTCertificateApprove(scheduleId As Long, employeeId As Integer, ByRef messageKey As String, isEnabledSignature As Boolean) As Boolean
        ''' <summary>
        ''' Client_Id and languageId are Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function SendCertificateEmail(lstCertificate As List(Of BLCertificateGeneration), Optional Client_Id As Integer = 0, Optional languageId As Integer = 0) As Boolean
        ''' <summary>
        ''' ErrorCode is a String here, and an Integer in several other operations.
        ''' </summary>
        <OperationContract()>
        Function GetReportGeneratedUrl(pProjectObjectID As Long, pScheduleID As Long, ByRef ErrorCode As String) As String
        ''' <summary>
        ''' Takes only the execution and the path; SPFTReportGeneration.GenerateTicket also takes a
        ''' template id, a user id and a ByRef errorCode, and there an empty strfilepath names the
        ''' file Ticket&lt;id&gt;.docx.
        ''' </summary>
        <OperationContract()>
        Function GenerateTicket(executionId As Long, strfilepath As String) As String
        ''' <summary>
        ''' Returns a single BLLookupItems, not a list; pParentID is Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function GetDeActiveCheckList(pServiceTypeId As Long, Optional pParentID As Long = 0) As BLLookupItems
        ''' <summary>
        ''' SPFTReportGeneration.GenerateSPFTReprot, spelled the same way, also takes a
        ''' reportTemplateId; the object returned holds ExecutionId and ReportPath, and ReportPath
        ''' is Nothing when no report was written.
        ''' </summary>
        <OperationContract()>
        Function GenerateSPFTReprot(executionId As Long) As SPFTReportGeneration
        <OperationContract()>
        Function GetAllEstablishmentByNameAndNIF(searchText As String) As List(Of BLEstablishment)
        ''' <summary>
        ''' ExecutionId is an Integer here, while execution ids are Long elsewhere.
        ''' </summary>
        <OperationContract()>
        Function IsExecutionApproved(ExecutionId As Integer) As Boolean
        ''' <summary>
        ''' strurl comes back ByRef with the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean
        ''' <summary>
        ''' Spelled GetPIServcieType on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetPIServcieType(PIServiceTypeId As Long) As List(Of TELTATRA.Business.BLPIServiceTypes)
        ''' <summary>
        ''' Takes nothing and returns one TELTATRA.Business.BLPIServiceTypes.
        ''' </summary>
        <OperationContract()>
        Function GetDefaultProduct() As TELTATRA.Business.BLPIServiceTypes
        ''' <summary>
        ''' Same signature as SPFTReportGeneration.CertificatePrintingDownload, which skips empty
        ''' names and returns the merged file's path.
        ''' </summary>
        <OperationContract()>
        Function CertificatePrintingDownload(strFiles As String(), printwithDuplicate As Boolean) As String
        <OperationContract()>
        Function GetProjectDefaultValues() As List(Of BLProjectDefaultValues)
        ''' <summary>
        ''' lookupType is ByRef, so the reply may carry a different value; countryId and entityId
        ''' are Optional, 0 by default.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpWindowData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByRef lookupType As Integer, filterDescription As String, Optional countryId As Long = 0, Optional entityId As Long = 0) As List(Of LookupWindow)
        ''' <summary>
        ''' Takes nothing and returns the LookupWindow type that GetLookUpWindowData pages.
        ''' </summary>
        <OperationContract()>
        Function GetOfflineEntities() As List(Of LookupWindow)
        <OperationContract()>
        Function GetInspectorPayment(TransactionId As Integer) As BLTransaction
        ''' <summary>
        ''' messageKey comes back ByRef beside the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function DeleteInspectorPayment(TransactionId As Integer, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Takes the transaction and the selected ids, and returns a Long along with messageKey.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectorCashPayment(transactionData As BLTransaction, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long
        ''' <summary>
        ''' This payment operation and the two after it each return messageKey ByRef.
        ''' </summary>
        <OperationContract()>
        Function AllocateInspectorExcessPayment(employeeId As Integer, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Takes only the transaction ids.
        ''' </summary>
        <OperationContract()>
        Function UpdateInspectorCreditPayment(lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Adds the login user and the technician to the ids that UpdateInspectorCreditPayment
        ''' takes.
        ''' </summary>
        <OperationContract()>
        Function UpdateCreditInvoicePayment(loginuserId As Integer, technicianId As Long, lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' Spelled GetInsectionBalance on the wire; returns a Decimal.
        ''' </summary>
        <OperationContract()>
        Function GetInsectionBalance(scheduleId As Long, entityId As Long) As Decimal
        ''' <summary>
        ''' Returns a Decimal for an employee and a transaction.
        ''' </summary>
        <OperationContract()>
        Function GetInspectorCashBalance(employeeId As Long, transactionId As Long) As Decimal
        <OperationContract()>
        Function GetScheduleIdByScheduleCode(scheduleCode As String, employeeId As Long) As Long
        <OperationContract()>
        Function GetEmployeeDefaultId(UserId As Integer) As Integer
        <OperationContract()>
        Function GetDocumentHeaderByInspectionId(scheduleId As Long) As BLDocumentHeader
        <OperationContract()>
        Function GetTemplateUsers(templateId As Long, productId As Integer) As List(Of BLLookupItems)
        ''' <summary>
        ''' userType is an Integer; recordCount returns ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetPortalUsers(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, userType As Integer, searchText As String) As List(Of BLExternalUser)
        ''' <summary>
        ''' Batch form: loginUserId comes first, and strMessage returns ByRef.
        ''' </summary>
        <OperationContract()>
        Function CertificateGenerationBatch(loginUserId As Integer, lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean
        ''' <summary>
        ''' messageKey returns ByRef; isEnabledSignature is sent as a flag.
        ''' </summary>
        <OperationContract()>
        Function CertificateSignatureApprovedBatch(loginUserId As Integer, lstCertificate As List(Of BLCertificateGeneration), isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' scheduleIDs arrive as strings, and the result is a String.
        ''' </summary>
        <OperationContract()>
        Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs() As String, isEmail As Boolean, printWithDuplicate As Boolean) As String
    End Interface
End Namespace
