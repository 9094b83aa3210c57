Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        ' PropertyInspector.7.svc.vb
        <OperationContract()>
        Function InsertCompanyUsers(EmployeeId As Integer, ClientbasicsId As Integer, CreatedUserId As Integer) As Boolean
        <OperationContract()>
        Function GetPagingUserGroup(pageIndex As Integer, pageSize As Integer, filterCondition As String, ByRef recordCount As Integer) As List(Of BLUserGroup)
        <OperationContract()>
        Function GetUserGroupById(userGroupId As Long) As BLUserGroup
        <OperationContract()>
        Function SaveOrUpdateUserGroup(userGroup As BLUserGroup) As Long
        <OperationContract()>
        Function DeleteUserGroup(userGroupd As Long) As Long
        <OperationContract()>
        Function GetPagingProductEntity(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLProductEntity)
        <OperationContract()>
        Function GetProductEntity(id As Long) As BLProductEntity
        <OperationContract()>
        Function CheckDuplicationForProductEntity(productId As Integer, entityTypeId As Long, productEntityId As Long) As Boolean
        <OperationContract()>
        Function SaveProductEntity(productEntity As BLProductEntity) As Long
        <OperationContract()>
        Function DeleteProductEntity(id As Long) As Boolean
        <OperationContract()>
        Function CheckProductEntityMandatory(productId As Integer, entityType As String) As Boolean
        <OperationContract()>
        Function GetAllEnterpriceProduct(clientId As Integer, loginUserId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function SaveProductSettings(productSetting As BLProductSettings) As Long
        <OperationContract()>
        Function DeleteProductSetting(id As Long) As Boolean
        <OperationContract()>
        Function CheckDuplicateProductSettings(id As Long, client As Integer, product As Integer) As Boolean
        <OperationContract()>
        Function PrintScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As String
        <OperationContract()>
        Function EmailScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As Integer
        <OperationContract()>
        Function GetScheduleLetterPath(scheduleId As Integer, mailOrPrintTo As Integer) As String
        <OperationContract()>
        Function PrintLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
        <OperationContract()>
        Function EmailLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As Integer
        <OperationContract()>
        Function GetLetterPath(scheduleId As Integer, reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
        <OperationContract()>
        Function GetProductSettingsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProductSettings)
        <OperationContract()>
        Function GetProductSettingsDetails(ID As Integer) As List(Of BLProductSettings)
        <OperationContract()>
        Function DeleteProductSettings(productSettingsId As Long) As String
        <OperationContract()>
        Function SaveClientProductParameterSettings(productSetting As BLProductSettings) As Long
        <OperationContract()>
        Function GetProductSettingsbyClientProduct(clientId As Integer, productId As Integer) As BLProductSettings
        <OperationContract()>
        Function GetClientCodebyClientID(ClientID As Integer) As String
        <OperationContract()>
        Function CheckNifValidationExists(clientId As Integer) As Boolean
        <OperationContract()>
        Function GetTechnico() As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetLanguageCode(LanguageID As Integer)
        <OperationContract()>
        Function GetAllLookUpFunctionalUsers(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Integer, type As PI.Entity.Designation.ShowInTypes) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
        <OperationContract()>
        Function GetAllContacts(parentId As Long, type As String, filterCondition As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Contacts)
        <OperationContract()>
        Function SaveContacts(objData As PI.Entity.Contacts) As Long
        <OperationContract()>
        Function GetContactbyID(id As Long) As PI.Entity.Contacts
        <OperationContract()>
        Function DeleteContacts(ID As Long, ConfirmDelete As Boolean) As Boolean
        <OperationContract()>
        Function GetContactbyParentId(parentId As Long, type As String) As PI.Entity.Contacts
        <OperationContract()>
        Function GetLocationbyID(ID As Long) As PI.Entity.Location
        <OperationContract()>
        Function SaveLocation(obj As PI.Entity.Location) As Long
        <OperationContract()>
        Function GetAllLocationsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Location)
        <OperationContract()>
        Function DeleteLocation(ID As Long) As Boolean
        <OperationContract()>
        Function GetLocationAddress(clientID As Integer, PostalID As Long) As String
        <OperationContract()>
        Function GetCategorybyID(ID As Long) As PI.Entity.ObjectCategory
        <OperationContract()>
        Function GetAllObjectCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectCategory)
        <OperationContract()>
        Function SaveObjectCategory(obj As PI.Entity.ObjectCategory) As Long
        <OperationContract()>
        Function DeleteCategory(ID As Long) As Boolean
        <OperationContract()>
        Function GetSubCategoryByID(ID As Long) As PI.Entity.ObjectSubCategory
        <OperationContract()>
        Function SaveSubCategory(obj As PI.Entity.ObjectSubCategory) As Long
        <OperationContract()>
        Function GetAllSubCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectSubCategory)
        <OperationContract()>
        Function DeleteSubCategory(ID As Long) As Boolean
        <OperationContract()>
        Function GetRigByID(ID As Long) As PI.Entity.Rig
        ' PropertyInspector.8.svc.vb
        <OperationContract()>
        Function SaveRigMaster(obj As PI.Entity.Rig) As Long
        <OperationContract()>
        Function GetAllRigPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of PI.Entity.Rig)
        <OperationContract()>
        Function DeleteRigMaster(ID As Long) As Boolean
        <OperationContract()>
        Function InspectionMaster(projectid As Integer, ObjectID As Long) As String
        <OperationContract()>
        Function BHAInspectionReportDetail(projectid As Integer, TagId As String) As String
        <OperationContract()>
        Function DrillInspectionReportDetail(projectid As Integer, TagId As String) As String
        <OperationContract()>
        Function DrillToolDetail(projectid As Integer, TagId As String) As String
        <OperationContract()>
        Function HeavyWeightDetail(projectid As Integer, TagId As String) As String
        <OperationContract()>
        Function TestReportSetsco(projectid As Integer, TagId As String) As String
        <OperationContract()>
        Function ObjectStatusReport(entityId As Integer, objectTypeId As Integer) As DataTable
        <OperationContract()>
        Function SaveImportInspection(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ProductID As Integer, ChecklistID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, entityID As Long, establishmentName As String, ScheduleDate As DateTime, isMultipleShopProcess As Boolean, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        <OperationContract()>
        Function DeleteImportInspectionRecords(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long, Optional attributesFamilyId As Long = 0) As Boolean
        <OperationContract()>
        Function ImportInspections(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, productId As Integer, checklistId As Integer, scheduleId As Integer, activityId As Long, uniqueIdentifierIds As String, filename As String, fileExtn As String, sourceFile As String, ByRef msgUpload As String) As Boolean
        <OperationContract()>
        Function SaveImportQuarterlyPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, Year As String, Quarter As String, QuarterValue As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        <OperationContract()>
        Function GetAllCountriesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Country)
        <OperationContract()>
        Function GetCountrybyID(ID As Integer) As PI.Entity.Country
        <OperationContract()>
        Function SaveCountry(objData As PI.Entity.Country) As Integer
        <OperationContract()>
        Function V3DeleteCountry(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllRegionsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Region)
        <OperationContract()>
        Function GetRegionbyID(ID As Integer) As PI.Entity.Region
        <OperationContract()>
        Function SaveRegion(objData As PI.Entity.Region) As Integer
        <OperationContract()>
        Function DeleteRegion(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllDesignationPaging(ClientID As Integer, searchShowIn As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Designation)
        <OperationContract()>
        Function GetDesignationID(ID As Integer) As PI.Entity.Designation
        <OperationContract()>
        Function SaveDesignation(objData As PI.Entity.Designation) As Integer
        <OperationContract()>
        Function DeleteDesignation(ID As Integer, designationId As Integer) As Boolean
        <OperationContract()>
        Function GetAllClusterPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Cluster)
        <OperationContract()>
        Function GetAllClusterRendasPaging(Search As String, ID As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ClusterRendas)
        <OperationContract()>
        Function GetClusterbyID(ID As Integer) As PI.Entity.Cluster
        <OperationContract()>
        Function GetClusterRendasbyID(ID As Integer) As PI.Entity.ClusterRendas
        <OperationContract()>
        Function SaveCluster(objData As PI.Entity.Cluster) As Integer
        <OperationContract()>
        Function SaveClusterRendas(objData As PI.Entity.ClusterRendas) As Integer
        <OperationContract()>
        Function DeleteCluster(ID As Integer) As Boolean
        <OperationContract()>
        Function DeleteClusterRendas(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllObjectGroupPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectGroup)
        <OperationContract()>
        Function GetObjectGroupbyID(ID As Integer) As PI.Entity.ObjectGroup
        <OperationContract()>
        Function GetAttributesObjectGroupbyID(ID As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
        <OperationContract()>
        Function GetObjectTypeObjectGroupbyID(ClientID As Integer, ID As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
        ' PropertyInspector.9.svc.vb
        <OperationContract()>
        Function GetAllNaturezasPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Natureza)
        <OperationContract()>
        Function GetNaturezabyID(ID As Integer) As PI.Entity.Natureza
        <OperationContract()>
        Function SaveNatureza(objData As PI.Entity.Natureza) As Integer
        <OperationContract()>
        Function DeleteNatureza(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllGasTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.GasType)
        <OperationContract()>
        Function GetGasTypebyID(ID As Integer) As PI.Entity.GasType
        <OperationContract()>
        Function SaveGasType(objData As PI.Entity.GasType) As Integer
        <OperationContract()>
        Function DeleteGasType(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllDocumentsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentPresent)
        <OperationContract()>
        Function GetDocumentID(ID As Integer) As PI.Entity.DocumentPresent
        <OperationContract()>
        Function GetAllDocuments() As List(Of PI.Entity.DocumentPresent)
        <OperationContract()>
        Function SaveDocumentPresent(objData As PI.Entity.DocumentPresent) As Integer
        <OperationContract()>
        Function DeleteDocument(ID As Integer) As Boolean
        <OperationContract()>
        Sub SaveReportDetails(lstDetails As List(Of PI.Entity.ChecklistConfigReportTemplate))
        <OperationContract()>
        Sub SaveDocumentDetails(lstDetails As List(Of PI.Entity.ChecklistConfigDocumentPresent))
        <OperationContract()>
        Function GetDocumentDetailsByID(ID As Long) As List(Of PI.Entity.ChecklistConfigDocumentPresent)
        <OperationContract()>
        Function GetReportsDetailsByID(ID As Long) As List(Of PI.Entity.ChecklistConfigReportTemplate)
        <OperationContract()>
        Function DeleteDocumentsDetailsByID(ID As Long) As Long
        <OperationContract()>
        Function DeleteReportsDetailsByID(ID As Long) As Long
        <OperationContract()>
        Function AddLevel(Description As String, ParentId As Long, pkid As Long, pId_template As Long, pUserID As Integer, UpdateType As String, KPICode As Long, RepeatLevel As Boolean, RepeatLevelTrans As String) As Long
        <OperationContract()>
        Function AddQuestion(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration, isBookMarkChanged As Boolean) As Long
        <OperationContract()>
        Function SaveFormula(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration) As Long
        <OperationContract()>
        Function GetAllRepeatQuestionPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of RepeatQuestionsGroup)
        <OperationContract()>
        Function SaveRepeatQuestions(objData As RepeatQuestionsGroup) As Integer
        <OperationContract()>
        Function GetRepeatedQuestionbyID(ID As Integer) As RepeatQuestionsGroup
        <OperationContract()>
        Function DeleteRepeatedQuestion(ID As Integer) As Boolean
        <OperationContract()>
        Function AddAnswers(clientId As Integer, verticalId As Integer, languageId As Integer, Description As String, ParentId As Long, AnswerID As Long, TemplateID As Integer, AnswerTypeID As Integer, IsFreeText As Boolean, ScaleID As Integer, IsTerminate As Boolean, dbFreeTextType As String, ItemListDescription As String, BookMarkName As String, ArticlesType As Long, DefaultDesc As String, AlternateText As String, ListDataTypeText As String, isRiskFactorReqiured As Boolean, isDynamicFieldMapping As Boolean, CascadeMasterID As Integer, pUserID As Integer, dict As String, isMultiLineExists As Boolean, dbID_PI_PassCutoffConfiguration As Long, isForceTask As Boolean, isForceAttachment As Boolean, correctiveActions As String, isUploadDocuments As Boolean, UploadDocumentTo As String, isBookMarkChanged As Boolean, ConsentData As String, idInternalTable As Integer?, ForceTaskType As String, minValue As Integer?, maxValue As Integer?, interval As Decimal?, isForceComments As Boolean, CopyResponse As Boolean) As Long
        <OperationContract()>
        Function GetChildbyParentId(pParentId As Long, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetQuestionAnswerbyParentId(pParentId As Long, Type As String, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetChecklistConfiguration(ID As Long) As PI.Entity.ChecklistConfiguration
        <OperationContract()>
        Function GetlevelbyTemplateID(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetAllConfigurationList(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetlevelbySearchText(TemplateID As Integer, SearchType As String, SearchText As String, ParentID As Integer) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetScaleValue(clientId As Integer) As List(Of Lookup)
        <OperationContract()>
        Function DeleteChecklistConfiguaration(ID As Integer, ChecklistID As Long) As Boolean
        <OperationContract()>
        Function GetCheckListDetails(checkListID As Integer) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetObservationColumns() As List(Of Lookup)
        <OperationContract()>
        Function SaveJumpForChecklist(answerId As Long, moveId As Long) As Long
        <OperationContract()>
        Function ChecklistConfigurationRecordExists(checklistId As Long) As Long
        <OperationContract()>
        Function GetConfiqurationListForExcelExportVersion3(pCheckListId As Long) As List(Of ChecklistConfiguration)
        <OperationContract()>
        Function GetPassCutoffConfigurationValue(id_PassConfig As Long) As String
        <OperationContract()>
        Function GetNewRecordsInTemplateChecklist(checklistId As Long, parentId As Long) As PI.Entity.ChecklistConfigurationlist
        <OperationContract()>
        Function GetAllRequestTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RequestType)
        <OperationContract()>
        Function GetRequestTypebyID(ID As Integer) As PI.Entity.RequestType
        <OperationContract()>
        Function SaveRequestType(objData As PI.Entity.RequestType) As Integer
        <OperationContract()>
        Function DeleteRequestType(ID As Integer) As Boolean
    End Interface
End Namespace
