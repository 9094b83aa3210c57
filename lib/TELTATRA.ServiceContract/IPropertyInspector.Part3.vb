Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        <OperationContract()>
        Function FilterPIAddressType(pDescription As String) As List(Of BLPIAddressType)
        <OperationContract()>
        Function CheckDuplicationPIAddressType(pDescription As String, pId As Integer) As Integer
        <OperationContract()>
        Function GetPagingAddressType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of Business.BLPIAddressType)
        <OperationContract()>
        Function GetAllScale() As List(Of BLScale)
        <OperationContract()>
        Function InsertScale(scaleEntity As BLScale) As String
        <OperationContract()>
        Function UpdateScale(scaleEntity As BLScale) As String
        <OperationContract()>
        Function GetScale(ScaleId As Long) As List(Of BLScale)
        <OperationContract()>
        Function DeleteScale(ScaleId As Long) As String
        <OperationContract()>
        Function FilterScale(description As String) As List(Of BLScale)
        <OperationContract()>
        Function CheckDuplicationForScale(description As String, p_ScaleVal As Decimal, ScaleId As Integer, ByRef p_DupRest As Char) As Integer
        <OperationContract()>
        Function GetPagingScale(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLScale)
        <OperationContract()>
        Function GetAllImageType() As List(Of BLImageTypeMaster)
        <OperationContract()>
        Function InsertImageType(ImageTypeEntity As BLImageTypeMaster) As String
        <OperationContract()>
        Function UpdateImageType(ImageTypeEntity As BLImageTypeMaster) As String
        <OperationContract()>
        Function GetImageType(ImageTypeId As Long) As List(Of BLImageTypeMaster)
        <OperationContract()>
        Function DeleteImageType(ImageTypeId As Long) As String
        <OperationContract()>
        Function FilterImageType(description As String) As List(Of BLImageTypeMaster)
        <OperationContract()>
        Function CheckDuplicationForImageType(description As String, ImageTypeId As Integer) As Integer
        <OperationContract()>
        Function GetImageTypeMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of Business.BLImageTypeMaster)
        <OperationContract()>
        Function GetAllImage() As List(Of BLImageMaster)
        <OperationContract()>
        Function InsertImage(ImageEntity As List(Of BLImageMaster), ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateImage(ImageEntity As BLImageMaster, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetImage(ImageId As Long) As List(Of BLImageMaster)
        <OperationContract()>
        Function DeleteImage(ImageId As Long) As String
        <OperationContract()>
        Function FilterImage(description As String) As List(Of BLImageMaster)
        <OperationContract()>
        Function CheckDuplicationForImage(description As String, ImageId As Integer) As Integer
        <OperationContract()>
        Function ImageExecution() As BLImageMaster
        <OperationContract()>
        Function ImageExecutions() As List(Of BLImageMaster)
        <OperationContract()>
        Function GetImageMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLImageMaster)
        <OperationContract()>
        Function InsertObservation(poObservation As BLObservation) As String
        <OperationContract()>
        Function UpdateObservation(poObservation As BLObservation) As String
        <OperationContract()>
        Function GetObservation(ObservationId As Long) As List(Of BLObservation)
        <OperationContract()>
        Function DeleteObservation(ObservationStatusID As Long) As String
        <OperationContract()>
        Function FilterObservation(description As String) As List(Of BLObservation)
        <OperationContract()>
        Function CheckDuplicationForObservation(description As String, ObservationId As Integer) As Integer
        <OperationContract()>
        Function GetPagingObservation(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLObservation)
        <OperationContract()>
        Function IDExistInCheckListConfiquration(p_ObserID As Long) As Boolean
        <OperationContract()>
        Function InsertObservationDetails(poObservation As BLObservationDetails) As String
        <OperationContract()>
        Function UpdateObservationDetails(poObservation As BLObservationDetails) As String
        <OperationContract()>
        Function GetAllObservationDetails(ObservationId As Long) As List(Of BLObservationDetails)
        <OperationContract()>
        Function DeleteObservationDetails(ObservationDetailID As Long, ObservationID As Long) As String
        <OperationContract()>
        Function GetPagingObservationDetail(ObservationId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLObservationDetails)
        <OperationContract()>
        Function GetObservationDetails(ObservationDetailId As Long) As List(Of BLObservationDetails)
        <OperationContract()>
        Function CheckDuplicateObservations(StrValue As String, CurrenID As Integer, MastObservationId As Integer) As Boolean
        <OperationContract()>
        Function GetCorrectiveActions() As List(Of BLCorrectiveActions)
        <OperationContract()>
        Function InsertCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
        <OperationContract()>
        Function UpdateCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
        <OperationContract()>
        Function DeleteCorrectiveActions(CorrectiveActionsStatusID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForCorrectiveActions(description As String, CorrectiveActionsId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicationForCorrectiveActionsPI(description As String, Id_PI_CorrectiveActionsGroup As Integer, CorrectiveActionsId As Integer) As Integer
        <OperationContract()>
        Function GetPagingCorrectiveActions(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLCorrectiveActions)
        <OperationContract()>
        Function GetCorrectiveActionsByPIServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActions)
        <OperationContract()>
        Function GetAllProjectAttributes() As List(Of BLProjectAttributes)
        <OperationContract()>
        Function InsertProjectAttribute(projectattributeEntity As BLProjectAttributes) As String
        <OperationContract()>
        Function UpdateProjectAttribute(projectattributeEntity As BLProjectAttributes) As String
        <OperationContract()>
        Function GetProjectAttribute(ProjectAttributeId As Long) As List(Of BLProjectAttributes)
        <OperationContract()>
        Function DeleteProjectAttribute(ProjectAttributeId As Long) As String
        <OperationContract()>
        Function FilterProjectAttribute(description As String) As List(Of BLProjectAttributes)
        <OperationContract()>
        Function CheckDuplicationForProjectAttribute(description As String, ProjectAttributeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingProjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLProjectAttributes)
        <OperationContract()>
        Function GetAllServiceTypes() As List(Of BLServiceTypes)
        <OperationContract()>
        Function InsertServiceTypes(serviceTypeEntity As BLServiceTypes) As String
        <OperationContract()>
        Function UpdateServiceTypes(serviceTypeEntity As BLServiceTypes) As String
        <OperationContract()>
        Function UpdateServices_PIServiceTypeId(entity As List(Of BLServiceTypes), pIServiceID As Integer) As String
        <OperationContract()>
        Function GetServiceType(serviceTypeID As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetPI_ServiceTypeWithUncheckedValueId(PIServiceTypeId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetPI_ServiceBYPIServiceId(piserviceTypeId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function DeleteServiceType(serviceTypeID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForServiceTypes(desServiceType As String, serviceTypeId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicationForServiceTypesByPIServiceId(desServiceType As String, PIServiceTypeId As Integer, serviceTypeId As Integer) As Integer
        <OperationContract()>
        Function SaveShowHideConfiguration(id As Long, isActive As Boolean, checklistId As Integer) As List(Of Long)
        <OperationContract()>
        Function GetCarga(serviceTypeid As Long) As Decimal
        <OperationContract()>
        Function GetCargaByExecutionId(ScheduleId As Long) As Decimal
        <OperationContract()>
        Function GetMaxServiceId() As Long
        <OperationContract()>
        Function GetServiceTypeForObject(pObjectId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllProjects() As List(Of BLProjects)
        <OperationContract()>
        Function GetAllProjectsWithOutCancelled(Optional p_booCancelled As Boolean = False) As List(Of BLProjects)
        <OperationContract()>
        Function InsertProjects(ProjectsEntity As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType)) As Integer
        <OperationContract()>
        Function InsertProjectData(ProjectsEntity As BLProjects, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateProjects(ProjectsEntity As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType)) As String
        <OperationContract()>
        Function UpdateProjectData(ProjectsEntity As BLProjects, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteProjects(ProjectsID As Long) As String
        <OperationContract()>
        Function CancelProjects(ProjectsID As Long) As String
        <OperationContract()>
        Function ReOpenProjects(ProjectsID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForProjects(description As String, ProjectsId As Integer) As Integer
        <OperationContract()>
        Function GetClientsName() As List(Of BLProjects)
        <OperationContract()>
        Function GetGastor() As List(Of BLProjects)
        <OperationContract()>
        Function GetGastorForPI() As List(Of BLProjects)
        <OperationContract()>
        Function GetSynchronizationStatus() As List(Of BLProjects)
        <OperationContract()>
        Function FilterProjectBasic(Project As String, InformcanoCliente As String, FilterObservation As String, Mobile As String, InformcanoTecnicos As String, TechnicoId As Integer, GestorCommertialId As Integer, ClientId As Integer, RelatorioId As Integer, ProjectSyncStatus As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLProjects)
        <OperationContract()>
        Function FilteredProjectForRelatorio(Project As String, ClientId As Integer, StartDate As DateTime, EndDate As DateTime) As List(Of BLProjects)
        <OperationContract()>
        Function GetClientId(ProjectId As Integer) As Integer
        <OperationContract()>
        Function CloseProject(ProjectId As Integer) As Long
        <OperationContract()>
        Function CheckAllReportDelivered(ProjectId As Integer) As Boolean
        <OperationContract()>
        Function GetProjectRelatorioType(ProjectId As Integer) As List(Of BLProjectRelatarioType)
        <OperationContract()>
        Function InsertCopyofProjects(ProjectId As Integer, NewProjectName As String) As Long
        <OperationContract()>
        Function GetAllProjectsSummery(ProjectId As Integer) As List(Of BlProjectSummery)
        <OperationContract()>
        Function GetRelatorioIdOfObjects(ProjectId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetProjectObjectForProjectId(ProjectId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function UpdateProjectStatus(pProjectId As Integer) As Long
        <OperationContract()>
        Function GetProjectsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLProjects)
        <OperationContract()>
        Function GetProjectObjectByProjectIdAndType(ProjectId As Integer, ProjectType As String, GetOption As String) As Integer
        <OperationContract()>
        Function GetAllRelatorioTemplatesIfCustom() As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplatesIfCustom(productId As Integer, checklistID As Integer) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplateByPIServiceTypeId(intPIServiceTypeId As Integer) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetReportTemplates(productId As Integer, checklistID As Integer) As List(Of LookupData)
        <OperationContract()>
        Function GetReportTemplatesByScheduleID(scheduleID As Int64) As List(Of LookupData)
        <OperationContract()>
        Function CheckReportTemplateDependencyRecords(templateId As Integer) As Boolean
        <OperationContract()>
        Function GetAllDesignations() As List(Of BLDesignation)
        <OperationContract()>
        Function GetAllPIEntities() As List(Of BLEntity)
        <OperationContract()>
        Function InsertPIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function UpdatePIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function DeletePIEntity(pEntityId As Long) As Long
        <OperationContract()>
        Function GetEntityPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of BLEntity)
        <OperationContract()>
        Function CheckEntityInProject(pEntityId As Integer, pProjectId As Integer) As Long
        <OperationContract()>
        Function CheckDuplicationPIEntityForNIF(pEntityNIF As String, pEntityId As Integer, pEntityTypeId As Integer) As Long
        <OperationContract()>
        Function GetAllPIEntitiesNIFSelection(pEntityType As Char, searchText As String, searchOption As Integer, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity)
        <OperationContract()>
        Function GetAllPIEntitiesByEntityType(pEntityTypeID As Long) As List(Of BLEntity)
        <OperationContract()>
        Function GetEntityEmailbyId(pEntityTypeID As Long) As String
        <OperationContract()>
        Function GetEntitybyId(EntityId As Long, ClientId As Integer) As PI.Entity.Entity
        <OperationContract()>
        Function SaveEntity(objData As PI.Entity.Entity, ClientId As Integer) As Long
        <OperationContract()>
        Function GetEntityProductSettingsPaging(ProductID As Integer, EntityID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.EntityProduct)
        <OperationContract()>
        Function SaveEntityProductSetting(objData As PI.Entity.EntityProduct) As Long
        <OperationContract()>
        Function DeleteEntityProductSetting(ID As Long) As Boolean
        <OperationContract()>
        Function GetAllEstablishment() As List(Of BLEstablishment)
        <OperationContract()>
        Function InsertEstablishment(pEntityDetails As BLEstablishment) As Long
        <OperationContract()>
        Function UpdateEstablishment(pEntityDetails As BLEstablishment) As Long
        <OperationContract()>
        Function GetEstablishment(pEntityId As Long) As List(Of BLEstablishment)
        <OperationContract()>
        Function DeleteEstablishment(pEntityId As Long) As Long
        <OperationContract()>
        Function FilteredEstablishment(ProjectId As Integer, NameofEstablishment As Boolean, Addresses As Boolean, PostalCode As Boolean, EntityId As Integer, Searchtext As String) As List(Of Business.BLEstablishment)
        <OperationContract()>
        Function CheckDuplicationForEstalishmentEntity(EstalishmentName As String, EntityId As Integer, EstablistmentId As Integer) As Integer
        <OperationContract()>
        Function GetEstablishmentPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, entityId As Long, AddressFilter As String, ValidityDateFilter As String, nextDateFilter As String, isValidateDateRange As Boolean?, strFromDate As String, strToDate As String) As List(Of Business.BLEstablishment)
        <OperationContract()>
        Function GetEstablishmentForEntity(pPIEntityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLEstablishment)
        <OperationContract()>
        Function GetClientProjectsPI(pPIClientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLProjects)
        <OperationContract()>
        Function GetAllEstablishmentForProjects(pProjectId As Long) As List(Of BLEstablishment)
        <OperationContract()>
        Function CheckUniqueValidationForAssetNumber(establishmentId As Integer, assetNumber As String) As Boolean
        <OperationContract()>
        Function GetEstablishmentEmailbyId(pEntityTypeID As Long) As String
        <OperationContract()>
        Function GetMailMessagebyId(MailId As Long, ID As Long) As String
        <OperationContract()>
        Function GetEmailNotificationsList(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, serviceTemplateId As Long, conditionField As Integer, durationDays As Integer, isReSend As Boolean) As List(Of PI.Entity.ContractAssets)
        <OperationContract()>
        Function SendEmailNotifications(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, contractAssetIds As List(Of Long), serviceTemplateId As Long) As Boolean
        <OperationContract()>
        Function GetAllNotificationListPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ServiceCommunicationTemplate)
        <OperationContract()>
        Function DeleteServiceTemplate(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Long) As Boolean
        <OperationContract()>
        Function GetAllNotificationHistoryPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of PI.Entity.NotificationHistory)
        <OperationContract()>
        Function GetAllNotificationHistoryDetailsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, ByRef recordCount As Integer, filterContition As String, jobId As Integer) As List(Of PI.Entity.NotificationHistory)
        <OperationContract()>
        Function CheckInspectionCreatedForObject(objectId As Long) As Long
        <OperationContract()>
        Function DeleteCheckList(clientId As Integer, verticalId As Integer, languageId As Integer, CheckListId As Long, isFromChecklistConfiguration As Boolean) As Boolean
        <OperationContract()>
        Function SaveImportChecklist(clientId As Integer, verticalID As Integer, languageID As Integer, description As String, productId As Integer, fromChecklistId As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, isTemplate As Boolean, ByRef messageKeyCode As String, ByRef newChecklistId As Long) As Boolean
        <OperationContract()>
        Function GetAllResultTypePaging(serviceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistResultType)
        <OperationContract()>
        Function SaveResultType(objData As PI.Entity.ChecklistResultType) As Integer
        <OperationContract()>
        Function DeleteResultType(resultTypeId As Long) As Boolean
        <OperationContract()>
        Function GetParentNameById(id As Long) As String
        <OperationContract()>
        Function GetAllCriticalCombinationsPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CriticalCombinations)
        <OperationContract()>
        Function GetCriticalCombinationbyId(ID As Long) As PI.Entity.CriticalCombinations
        <OperationContract()>
        Function GetAllCriticalCombinationsDetailsPaging(ID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CriticalCombinationsDetails)
        <OperationContract()>
        Function SaveCriticalCombinations(clientId As Integer, verticalId As Integer, objData As PI.Entity.CriticalCombinations) As Long
        <OperationContract()>
        Function SaveCriticalCombinationsDetails(objData As PI.Entity.CriticalCombinationsDetails) As Long
        <OperationContract()>
        Function DeleteCriticalCombinations(ID As Long) As Boolean
        <OperationContract()>
        Function DeleteCriticalCombinationsDetails(ID As Long) As Boolean
        <OperationContract()>
        Function ValidateChecklistConvertToTemplate(clientId As Integer, verticalId As Integer, languageId As Integer, checklistId As Integer) As Boolean
        <OperationContract()>
        Function CheckCheckListExecutionDetailDependencyRecords(checklistId As Integer) As Boolean
        <OperationContract()>
        Function DeleteChecklistConfigurationsByChecklistId(checklistId As Integer) As Boolean
        <OperationContract()>
        Function GetAllBookmarkMaster(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.BookmarkMaster)
        <OperationContract()>
        Function GetBookmarkMasterByID(id As Integer) As PI.Entity.BookmarkMaster
        <OperationContract()>
        Function SaveBookmarkMaster(objData As PI.Entity.BookmarkMaster) As Integer
        <OperationContract()>
        Function DeleteBookmarkMaster(id As Integer) As Boolean
        <OperationContract()>
        Function GetInspectionListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, productId As String, startDate As Date, endDate As Date, type As String, searchText As String) As List(Of BLProjectsList)
        <OperationContract(Name:="InspectionMassUpdate2")>
        Function InspectionMassUpdate(lstInspectionData As List(Of BLMassUpdate)) As Boolean
        <OperationContract()>
        Function GetPagingLookupValues(lookupMasterId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLLookupValues)
        <OperationContract()>
        Function SaveLookupValues(pLookupValues As BLLookupValues) As Long
        <OperationContract()>
        Function DeleteLookupValues(pLookupValuesId As Long) As Boolean
        <OperationContract()>
        Function GetDynamicListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isViewAll As Integer = 0, Optional isExternalUser As Boolean = False, Optional attributeId As Integer = 0, Optional isExportToExcel As Boolean = False) As System.Data.DataSet
    End Interface
End Namespace
