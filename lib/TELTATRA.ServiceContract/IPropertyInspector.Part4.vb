Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        ' PropertyInspector.3.svc.vb
        <OperationContract()>
        Function UpdateProjectDocument(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String
        <OperationContract()>
        Function UpdateProjectDocumentData(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
        <OperationContract()>
        Function GetProjectDocument(projectDocumentID As Long) As List(Of BLProjectDocuments)
        <OperationContract()>
        Function DeleteProjectDocument(projectDocumentID As Long) As String
        <OperationContract()>
        Function InsertAllRelatorioMapping(entityTemplateMappingItem As List(Of BLTemplateMapping)) As String
        <OperationContract()>
        Function UpdateAllRelatorioMapping(entityTemplateMappingItem As List(Of BLTemplateMapping)) As String
        <OperationContract()>
        Function GetTemplateMappingItem(pTemplateId As Integer) As List(Of BLProjectRelatorio)
        <OperationContract()>
        Function InsertProjectServices(entity As BLProjectServices) As String
        <OperationContract()>
        Function CheckDuplicationForProjectServiceType(ServiceId As Integer, ProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function GetProjectServicesTypePI(ProjectObjectId As Integer) As List(Of BLProjectServices)
        <OperationContract()>
        Function GetProjectServicesType(ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLPIServiceTypes)
        <OperationContract()>
        Function GetProjectServices(ProjectObjectId As Integer) As List(Of BLProjectServices)
        <OperationContract()>
        Function DeleteProjectServices(ProjectServiceId As Integer) As Integer
        <OperationContract()>
        Function DeleteProjectObjects(ProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function DeleteProjectObjectsInSchedule(ProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function GetAllProjectServices(ProjectIds As String) As List(Of BLProjectServices)
        <OperationContract()>
        Function GetTechnicoWiseService(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectServices)
        <OperationContract()>
        Function GetTechnicoWiseObject(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetTechnicoWiseGO(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function FilterServiceExecutionData(ProjectId As Integer, TechinicoId As Integer, ServiceId As Integer, ZonaId As Integer, ElementId As Integer, Type As String, GraydoAnamalia As String, Analises As Boolean, Observacoes As Boolean, MedidaCorrechvas As Boolean, Photos As Boolean, Attachment As Boolean, SearchText As String, pObjects As Integer) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetServiceExecution(ProjectExecutionID As Integer) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function EditProjectServiceExecution(lstServExecution As List(Of BLProjectServiceExecution)) As Boolean
        <OperationContract()>
        Function DeleteServiceExecutionData(ServiceExecutionId As Integer) As Boolean
        <OperationContract()>
        Function GetServiceExecutionData(Optional ElementId As Integer = 0, Optional ZonaId As Integer = 0, Optional AgendamentorId As Integer = 0) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetProjectServiceExecution(ProjectID As Integer, ProjectObjectId As Integer) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetProjectServiceExecutionService(ProjectID As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetServiceTypesFormObjectService(ProjectId As Integer, ProjectObjectId As Integer, ProjectServiceId As Integer, Goid As Integer, TechnicoId As Integer) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetProjectServiceDetails(ProjectServiceId As Integer) As BLProjectServices
        <OperationContract()>
        Function InsertAllProjectServices(ProjectService As List(Of BLProjectServices)) As Long
        <OperationContract()>
        Function GetAllProjectServciesTypePI(ProjectSeviceType As List(Of Integer), ProjectIdPI As Integer) As Boolean
        <OperationContract()>
        Function GetAllServiceTypesForProject(ProjectObjectId As Integer) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetUnsechduleService(ProjectObjectId As Integer, pPIServiceTypeID As Integer) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllServiceTypesPI() As List(Of BLServiceTypesPI)
        <OperationContract()>
        Function UpdateProjectServices(ProjectServiceId As Integer, Carga As Integer, IsRelatorio As Boolean) As Long
        <OperationContract()>
        Function deleteProjectRelatorioType(ProjectRelatorioType As List(Of BLProjectRelatarioType)) As Boolean
        <OperationContract()>
        Function UpdatePhotosServiceWeb(pPhotoNames As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
        <OperationContract()>
        Function UpdatePhotoServices(pEntityPhotos As BLProjectServiceExecution) As Long
        <OperationContract()>
        Function GetPhotosServices(pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As List(Of BLPhotoManagement)
        <OperationContract()>
        Function CheckPhotosDuplicate(pPhotoAttachement As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
        <OperationContract()>
        Function DeletePhotoServiceweb(pPhotoAttacementPath As String) As Integer
        <OperationContract()>
        Function InsertPhotoNamesWeb(pPhotoManagement As List(Of TELTATRA.Business.BLPhotoManagement)) As Integer
        <OperationContract()>
        Function GetPagingServiceTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllChecklistIndex(filter As String, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllRelatorioTemplates() As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function InsertRelatorioTemplate(RelatorioTemplateEntity As BLRelatorioTemplate, entityServiceType As List(Of BLServiceTypes)) As String
        <OperationContract()>
        Function GetRelatorioTemplate(RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplateWithoutResumo(RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function DeleteRelatorioTemplate(RelatorioTemplateID As Long) As String
        <OperationContract()>
        Function DeleteRelatorioTemplateByID(RelatorioTemplateID As Long) As Boolean
        <OperationContract()>
        Function UpdateRelatorioTemplate(entityRelatorioTemplate As BLRelatorioTemplate, entityServiceType As List(Of BLServiceTypes)) As String
        <OperationContract()>
        Function GetRelatorioTemplateService(pRelatorioTemplateId As Long) As List(Of BLRelatorioService)
        <OperationContract()>
        Function GetRelatorioFilterData(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, type As String) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioAllFilterData(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, type As String) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplateData(ClientID As Long) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetPagingCustomReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, projectId As Integer, templateId As Integer) As List(Of BLProjectRelatorio)
        <OperationContract()>
        Function CheckIsCustomTemplate(templateId As Integer) As Integer
        <OperationContract()>
        Function CustomReportData(projectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of CustomReport)
        <OperationContract()>
        Function DefaultCertficatePresentIntheTable(RelaterioId As Long, PIServiceTypeId As Integer, checklistId As Integer) As Boolean
        <OperationContract()>
        Function PIGetCertificateMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function PIGetInvoiceMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function GetRelatorioTemplateVersion(RelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        <OperationContract()>
        Function InsertRelatorioTemplateVersion(RelatorioTemplateVersion As BLRelatorioTemplateVersion) As String
        <OperationContract()>
        Function UpdateRelatorioMainTemplateVersion(entity As BLRelatorioTemplateVersion, pTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetMainVersionids(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        <OperationContract()>
        Function GetMainTemplateMaximum() As Integer
        <OperationContract()>
        Function GetMainTemplateVersionId(MainTemplateId As Integer) As Integer
        <OperationContract()>
        Function GetDocumentMainVersion(pRelatorioTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetAllRelatorioSubTemplates() As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function GetServiceExecutionSubTemplates() As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function InsertRelatorioSubTemplate(projectRelatorioSubTemplate As BLRelatorioSubTemplate) As String
        <OperationContract()>
        Function GetRelatorioSubTemplate(RelatorioSubTemplateID As Long) As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function UpdateRelatorioSubTemplate(projectRelatorioSubTemplate As BLRelatorioSubTemplate) As String
        <OperationContract()>
        Function DeleteRelatorioSubTemplate(RelatorioSubTemplateID As Long) As String
        <OperationContract()>
        Function GetRelatorioTemplatesBasedRelatorioType(ProjectObjectId As Integer) As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function GetRelatorioObjectBasedRelatotioType(ProjectServiceId As Integer) As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function GetAllRelatorioSubTemplateVersions(RelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
        <OperationContract()>
        Function InsertRelatorioSubTemplateVersion(RelatorioSubTemplateVersion As BLRelatorioSubTemplateVersion) As String
        <OperationContract()>
        Function UpdateRelatorioSubTemplateVersion(entity As BLRelatorioSubTemplateVersion, pTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetVersionId(pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
        <OperationContract()>
        Function GetSubTemplateMaximim() As Integer
        <OperationContract()>
        Function GetSubTemplateVersionId(SubTemplateId As Integer) As Integer
        <OperationContract()>
        Function GetDocumentSubVersion(pRelatorioSubTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetElementsForMapping(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLGetElementsForMappping)
        <OperationContract()>
        Function GetElementsForMappingService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLGetElementsForMappping)
        <OperationContract()>
        Function GetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function PIGetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function GetTemplateMerge(MergId As Integer) As List(Of BLMastTemplateMerge)
        <OperationContract()>
        Function GetTemplateMergeDetails(MergeId As Integer) As List(Of BLMastTemplateMergeDetail)
        <OperationContract()>
        Function InsertTemplateMergeDetails(lstTemplateDet As List(Of BLMastTemplateMergeDetail), hTemplateDesc As String, CreatedBy As Integer, aMergId As Integer) As Integer
        <OperationContract()>
        Function DeleteTemplateMerge(MergeId As Integer) As Long
        <OperationContract()>
        Function chkDuplicateTemplateMerge(MergDesc As String, MergId As Integer) As Boolean
        <OperationContract()>
        Function GetRelatorioInfo(ProjectObjectId As Integer, ProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
        <OperationContract()>
        Function PIGetRelatorioInfo(p_ReportgenId As Long) As List(Of BLReportMappingNew)
        <OperationContract()>
        Function InsertInternalMessagingDetails(entityInternalMessage As BLInternalMessaging, entityTranGroupMembers As List(Of BLInternalMessagingGroupMembers)) As String
        <OperationContract()>
        Function GetRecordForLoginUser(LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function GetReadorUnreadMessage(isMessageRead As Boolean, LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function GetCountForUnReadMessage(LoginUserId As Integer) As Integer
        <OperationContract()>
        Function UpdateInboxMessage(Employeeid As List(Of Integer), Groupid As List(Of Integer), isReceiverdelete As Boolean, MarkUnread As Integer) As String
        <OperationContract()>
        Function LoadValuetoControls(Employeeid As Integer, Groupid As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function GetMessageForSentMessage(LoginUserId As Integer) As List(Of BLFilterSentMessage)
        <OperationContract()>
        Function GetEmployeeForGroupId(groupid As Integer) As List(Of BLFilterSentMessage)
        <OperationContract()>
        Function LoadSentMessage(Groupid As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function GetClientForSentMessage() As List(Of BLClients)
        <OperationContract()>
        Function FilteredSentMessage(IsToUser As Boolean, IsSubject As Boolean, IsMessage As Boolean, ClientId As Integer, ProjectId As Integer, Status As String, SearchText As String, LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function UpdateSentMessage(Groupid As List(Of Integer)) As String
        <OperationContract()>
        Function UpdateStatus(employeeid As Integer, groupid As Integer, status As String) As String
        <OperationContract()>
        Function InsertSetup(setupEntity As BLSetup, setupId As Integer) As String
        <OperationContract()>
        Function GetSetupData() As List(Of BLSetup)
        <OperationContract()>
        Function GetAllBookMark() As List(Of BLBookMarkMaster)
        <OperationContract()>
        Function InsertBookMark(BookMarkEntity As BLBookMarkMaster) As String
        <OperationContract()>
        Function UpdateBookMark(BookMarkEntity As BLBookMarkMaster) As String
        <OperationContract()>
        Function GetBookMark(BookMarkId As Long) As List(Of BLBookMarkMaster)
        <OperationContract()>
        Function DeleteBookMark(BookMarkId As Long) As String
        <OperationContract()>
        Function FilterBookMark(description As String) As List(Of BLBookMarkMaster)
        <OperationContract()>
        Function CheckDuplicationForBookMark(description As String, BookMarkId As Integer) As Integer
        <OperationContract()>
        Function GetBookMarkMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of BLBookMarkMaster)
        ' PropertyInspector.16.svc.vb
        <OperationContract()>
        Function GetAllClientReportTemplate(clientId As Integer, searchReportType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ReportTemplate)
        <OperationContract()>
        Function GetClientReportTemplateByID(ID As Integer) As ReportTemplate
        <OperationContract()>
        Function SaveReportTemplate(objData As ReportTemplate, ByRef reportVersionId As Long) As Integer
        <OperationContract()>
        Function DeleteReportTemplate(ID As Integer) As Boolean
        <OperationContract()>
        Function GetReportMappingBasedOnReportTemplateID(reportTemplateId As Integer) As List(Of ReportMapping)
        <OperationContract()>
        Function GetStaticControlsOfReportMapping() As List(Of TemplateMappingGrids)
        <OperationContract()>
        Function GetReportMappingFields(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer) As List(Of TemplateMappingGrids)
        <OperationContract()>
        Function SaveReportMapping(objData As List(Of ReportMapping)) As Boolean
        <OperationContract()>
        Function SaveReportMappingWhenImportFile(objData As List(Of String), reportTemplatId As Integer) As Boolean
        <OperationContract()>
        Function GetAllObservationPaging(clientId As Integer, serviceConfigId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of MultiLineObservation)
        <OperationContract()>
        Function GetObservationByID(ID As Integer) As MultiLineObservation
        <OperationContract()>
        Function SaveObservation(objData As MultiLineObservation) As Integer
        <OperationContract(Name:="DeleteObservation2")>
        Function DeleteObservation(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllBrandPaging(clientId As Integer, Search As String, entityId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of Brand)
        <OperationContract()>
        Function GetBrandByID(ID As Integer) As Brand
        <OperationContract()>
        Function SaveBrand(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As Brand) As Integer
        <OperationContract()>
        Function DeleteBrand(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllImportAssetsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ImportAssets)
        <OperationContract()>
        Function SaveAssetsImport(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        <OperationContract()>
        Function DeleteImportAssets(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllCertificationLevelPaging(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CertificationLevel)
        <OperationContract()>
        Function GetCertificationLevelbyID(ID As Integer) As CertificationLevel
        <OperationContract()>
        Function SaveCertificationLevel(objData As CertificationLevel, clientId As Integer, verticalId As Integer) As Integer
        <OperationContract()>
        Function DeleteCertificationLevel(ID As Integer) As Boolean
        <OperationContract()>
        Function CheckExtendedDescriptionMandatoryForLevel(ID As Long) As Boolean
        <OperationContract()>
        Function SaveEntityRegistration(objData As EntityRegistration, clientId As Integer) As Long
        <OperationContract()>
        Function GetEntityRegistrationByGuid(guid As String, clientId As Integer, ByRef contactId As Long) As Long
        <OperationContract()>
        Function ValidateEntityRegistrationNIF(clientId As Integer, verticalId As Integer, languageId As Integer, nif As String) As PI.Entity.Entity
        <OperationContract()>
        Function GetAllEntityRegisterPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of EntityRegistration)
        <OperationContract()>
        Function CheckNifExists(countryCode As String, nifNumber As String) As List(Of String)
        <OperationContract()>
        Function SaveBMNotifications(obj As Complaints, Optional EmailTo As String = "") As Long
        <OperationContract()>
        Function GetSubjectType() As List(Of PI_Subjects)
        <OperationContract()>
        Function GetAllBMNotifications(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, searchShowIn As String) As List(Of Complaints)
        <OperationContract()>
        Function GetServiceCommunicationTemplate(id As Long) As PI.Entity.ServiceCommunicationTemplate
        <OperationContract()>
        Function SaveServiceCommunicationTemplate(ServiceComm As PI.Entity.ServiceCommunicationTemplate) As Long
        ' PropertyInspector.17.svc.vb
        <OperationContract()>
        Function GetDynamicListPagingArchiveData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isExternalUser As Boolean = False) As DataSet
        <OperationContract()>
        Function GetDynamicListAsync(clientId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns)) As DataSet
        <OperationContract()>
        Function GetDynamicListExportToExcel(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
        <OperationContract()>
        Function GetGenericReportExportToPDF(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
        <OperationContract()>
        Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ProjectDocuments)
        <OperationContract()>
        Function GetProjectdocuments(id As Long) As PI.Entity.ProjectDocuments
        <OperationContract()>
        Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer
        <OperationContract()>
        Function DeleteProjectdocuments(id As Long) As Boolean
        <OperationContract()>
        Function UpdateDocumentValidation(id As Long, validatedBy As Integer?, validatedOn As DateTime?) As Long
        <OperationContract()>
        Function GetV3EnterprisebyId(clientId As Integer) As PI.Entity.Enterprise
        <OperationContract()>
        Function SaveV3Enterprise(objEnterprise As PI.Entity.Enterprise, userId As Integer) As Integer
        <OperationContract()>
        Function GetEnterpriseAddressList(clientId As Integer, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseAddress)
        <OperationContract()>
        Function GetEnterpriseAddressbyId(clientAddressId As Integer) As PI.Entity.EnterpriseAddress
        <OperationContract()>
        Function SaveEnterpriseAddress(objEnterpriseAddress As PI.Entity.EnterpriseAddress, userId As Integer) As Integer
        <OperationContract()>
        Function DeleteEnterpriseAddressbyId(clientAddressId As Integer) As Boolean
        <OperationContract()>
        Function GetEnterpriseVertical(clientId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function ActivateVerticals(databaseName As String, clientId As Integer, verticalId As Integer(), languageId As Integer, userId As Integer) As Boolean
        <OperationContract()>
        Function GetLanguages() As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetEnterpriseHomeScreens(clientId As Integer, ui_Type As Long, UserId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function SaveSettings(languageId As Integer(), data As EnterpriseSetting) As Long
        <OperationContract()>
        Function SaveSettingsV2(data As EnterpriseSetting) As Long
        <OperationContract()>
        Function GetCustomerLanguages(ClientId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetScannerTypes(ClientId As Integer) As List(Of PI.Entity.BusinessVerticals)
        <OperationContract()>
        Function GetClientDetails(ClientId As Integer) As PI.Entity.EnterpriseSetting
        <OperationContract()>
        Function GetReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.TranslationLayer.Business.Translation)
        <OperationContract()>
        Function ReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, searchText As String, replaceText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As Boolean
        <OperationContract()>
        Function SaveImportTranslation(clientId As Integer, verticalID As Integer, description As String, languageID As Integer, uploadType As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String, ByRef importTranslationId As Long) As Boolean
        <OperationContract()>
        Function GetAllTranslation(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, DeviceType As String, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.TranslationLayer.Business.Translation)
        <OperationContract()>
        Sub SaveEnterprisefromAdminPortal(objModel As Customers, LicenseKey As String)
        <OperationContract()>
        Function SaveClientTranslations(Id As Long, clientId As Integer, value As String, IsIpad As Boolean) As Long
        <OperationContract()>
        Function SaveTranslationsForDeviceTypes(Id As Long, clientId As Integer, verticalId As Integer, languageId As Integer, deviceType As String, key As String, value As String) As Long
        <OperationContract()>
        Function GetTranslation(id As Long) As PI.TranslationLayer.Business.Translation
        <OperationContract(Name:="GetClientId2")>
        Function GetClientId(clientCode As String) As Integer
        <OperationContract()>
        Function GetVerticalId(clientId As Integer) As Long
        <OperationContract()>
        Function UpdateScannerDetails(clientId As Integer, verticalId As Integer, QRScanner As Boolean, LPRScanner As Boolean, IsScannerEnable As Boolean, EnableFeedbackModule As Boolean, FeedbackGUIDKey As String, PortalLoginLink As String) As Long
        <OperationContract()>
        Function GetInspectionMailList(clientId As Integer, projectId As Integer, productId As Integer, agendamentorId As Integer, fromDate As DateTime?, toDate As DateTime?, objectId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.InspectionMail)
        <OperationContract()>
        Function GetMailDetailbyID(MailId As Integer) As PI.Entity.InspectionMail
        <OperationContract()>
        Function GetOperationalChartData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As System.Data.DataSet
        <OperationContract()>
        Function GetShowbyData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetFilterList(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of BLListFilterColumns)
        <OperationContract()>
        Function SaveFilters(clientId As Integer, verticalId As Integer, listcode As String, filter As ListsFilter, filterdetails As List(Of ListsFilterDetails)) As Boolean
        <OperationContract()>
        Function GetMainTemplateVersionIdV3(reportTemplateId As Integer) As Integer
        <OperationContract()>
        Function GetEntityEmailList(producerId As Long, search As String, fromDate As String, toDate As String, readStatus As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ServiceCommunication)
    End Interface
End Namespace
