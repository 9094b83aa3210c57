Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        <OperationContract()>
        Function CheckDuplicationForTag(description As String, TagId As Integer) As Integer
        <OperationContract()>
        Function InsertPaymentTerm(clientEntity As BLPaymentTerm) As String
        <OperationContract()>
        Function UpdatePaymentTerm(clientEntity As BLPaymentTerm) As String
        <OperationContract()>
        Function GetPaymentTerm(PaymentTermID As Long) As BLPaymentTerm
        <OperationContract()>
        Function DeletePaymentTerm(PaymentTermID As Long) As String
        <OperationContract()>
        Function GetPagingPaymentTerm(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, [Sorting] As String) As List(Of BLPaymentTerm)
        <OperationContract()>
        Function CheckDuplicationForPaymentTerm(PICode As String, ERPCode As String, INTCode As String, PaymentTermId As Integer) As Integer
        <OperationContract()>
        Function InsertTaxrate(clientEntity As BLTaxRate) As String
        <OperationContract()>
        Function UpdateTaxrate(clientEntity As BLTaxRate) As String
        <OperationContract()>
        Function GetTaxrate(TaxrateID As Long) As BLTaxRate
        <OperationContract()>
        Function DeleteTaxrate(TaxrateID As Long) As String
        <OperationContract()>
        Function GetPagingTaxrate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTaxRate)
        <OperationContract()>
        Function CheckDuplicationForTaxrate(ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer
        <OperationContract()>
        Function InsertLanguage(clientEntity As BLLanguage) As String
        <OperationContract()>
        Function UpdateLanguage(clientEntity As BLLanguage) As String
        <OperationContract()>
        Function GetLanguage(LanguageID As Long) As BLLanguage
        <OperationContract()>
        Function GetAllLanguages() As List(Of BLLanguage)
        <OperationContract()>
        Function DeleteLanguage(LanguageID As Long) As String
        <OperationContract()>
        Function GetPagingLanguage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLLanguage)
        <OperationContract()>
        Function CheckDuplicationForLanguage(PICode As String, ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer
        <OperationContract()>
        Function ValidateSupportPortalUsers(userId As String, password As String) As Long
        <OperationContract()>
        Function GetUsersEnvironments(userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EnvironmentDetails)
        <OperationContract()>
        Function GetEnvironmentbyId(id As Long) As EnvironmentDetails
        <OperationContract()>
        Function SaveEnvironment(obj As EnvironmentDetails) As Long
        <OperationContract()>
        Function DeleteEnvironment(id As Long) As Boolean
        <OperationContract()>
        Function GetSupportUsers() As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetAllTaskStatusPaging(ClientID As Integer, VerticalId As Long, ComponentType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of TM_TaskStatus)
        <OperationContract()>
        Function GetTaskStatusbyID(ID As Integer) As TM_TaskStatus
        <OperationContract()>
        Function SaveTaskStatus(objStatus As TM_TaskStatus) As Long
        <OperationContract()>
        Function DeleteTaskStatus(ID As Integer) As Boolean
        <OperationContract()>
        Function ChangeResponseToPositive(clientID As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, executionDetailsId As Long) As Long
        <OperationContract()>
        Function GetAllGYRScoreConfigurationPaging(ID_ReportConfig As Long, ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI_GYRScoreConfiguration)
        <OperationContract()>
        Function GetGYRScoreConfigurationbyID(ID As Integer) As PI_GYRScoreConfiguration
        <OperationContract()>
        Function SaveGYRConfiguration(objStatus As PI_GYRScoreConfiguration) As Long
        <OperationContract()>
        Function DeleteGYRConfiguration(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllInspectionStatusPaging(ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of InspectionStatus)
        <OperationContract()>
        Function GetInspectionStatusbyID(ID As Integer) As InspectionStatus
        <OperationContract()>
        Function SaveInspectionStatus(objStatus As InspectionStatus) As Long
        <OperationContract()>
        Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As DataSet
        <OperationContract()>
        Function GetAllChecklistKPIPaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ChecklistKPI)
        <OperationContract()>
        Function GetChecklistKPIbyID(ID As Integer) As ChecklistKPI
        <OperationContract()>
        Function SaveChecklistKPI(objData As ChecklistKPI) As Integer
        <OperationContract()>
        Function DeleteChecklistKPI(ID As Integer) As Boolean
        <OperationContract()>
        Function ReInspection(loginUserId As Integer, scheduleID As Integer, scheduleStartDateTime As DateTime, scheduleEndDateTime As DateTime, inspector As Integer, checklistId As Integer, reInspectionComment As String) As CH_tblAgendamentor
        <OperationContract()>
        Function InspectionMassUpdate(ScheduleIds As Long(), ScheduleStartDateTime As Nullable(Of DateTime), ScheduleEndDateTime As Nullable(Of DateTime), Inspector As Nullable(Of Integer), ChecklistId As Nullable(Of Integer)) As Boolean
        <OperationContract()>
        Function UpdateSchduleTiming(SchduleID As Integer, TechnicoId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean
        <OperationContract()>
        Function UpdateObjectandTiming(SchduleID As Integer, ObjectId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean
        <OperationContract()>
        Function GetQuickInspectionInfo(SchduleID As Integer) As QuickInspectionInfo
        <OperationContract()>
        Function GetUnscheduledInspectionList(ClientID As Long) As List(Of UnscheduleInspection)
        <OperationContract()>
        Function GetUserSettings(clientId As Integer, verticalId As Long, userId As Integer) As UserSettingsDetails
        <OperationContract()>
        Function SaveUserSettings(objData As UserSettingsDetails) As Long
        <OperationContract()>
        Function GetUserID(email As String) As Integer
        <OperationContract()>
        Function GetAllBackupTypes() As List(Of BLBackupTypes)
        <OperationContract()>
        Function BackupHistorySaveOrUpdate(loBackup As BLBackupHistory, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteBackupHistory(loginUserId As Integer, backupHistoryId As Long) As Boolean
        <OperationContract()>
        Function GetTransparancyUserId() As List(Of BLTransparancyData)
        <OperationContract()>
        Function GetObjectChecklistSettingsPaging(ProductID As Integer, ChecklistID As Integer, ObjectID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.ObjectChecklistSettings)
        <OperationContract()>
        Function SaveObjectChecklistSetting(objData As PI.Entity.ObjectChecklistSettings) As Long
        <OperationContract()>
        Function DeleteObjectChecklistSetting(ID As Long) As Boolean
        <OperationContract()>
        Function InsertContact(pEntityContactDetails As BLContacts) As Long
        <OperationContract()>
        Function UpdateContact(pEntityContactDetails As BLContacts) As Long
        <OperationContract()>
        Function DeleteContact(pContactId As Long) As Long
        <OperationContract()>
        Function CheckDuplicationContact(p_strContactName As String, p_intContactId As Long, p_strType As String, pParentID As Long) As Long
        <OperationContract()>
        Function GetContactsPagingData(p_intParentId As Long, p_strType As String, p_intContactId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLContacts)
        <OperationContract()>
        Function GetAllClients() As List(Of BLClients)
        <OperationContract()>
        Function GetCLientCode(clientId As Integer) As String
        <OperationContract()>
        Function GetClientsLookup(searchText As String) As List(Of BLClients)
        <OperationContract()>
        Function UpdateClients(clientEntity As BLClients) As String
        <OperationContract()>
        Function UpdateClientData(client As BLClients, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetClient(clientID As Long) As List(Of BLClients)
        <OperationContract()>
        Function FilteredClients(ClientCode As Boolean, ClientName As Boolean, Mobile As Boolean, Phone As Boolean, NIF As Boolean, Fax As Boolean, Email As Boolean, EmployeeId As Integer, ClientTypeId As Integer, PerfilOfClientId As Integer, Searchtext As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClients)
        <OperationContract()>
        Function CheckDuplicationForClientcode(description As String, clientId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicationForClientName(descClientName As String, clientId As Integer) As Integer
        <OperationContract()>
        Function InsertClientDetailsandAddress(entityclient As BLClients, entityclientaddress As BLClientAddress) As Integer
        <OperationContract()>
        Function InsertClientData(client As BLClients, clientAddress As BLClientAddress, ByRef messageKey As String) As Integer
        <OperationContract()>
        Function DeleteClientDetailsandAddress(clientID As Long) As String
        <OperationContract()>
        Function GetClientsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClients)
        <OperationContract()>
        Function GetAllEmployeeDetails(enterpriseId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetTechnicoPagingData(pageIndex As System.Int32, pageSize As System.Int32, ByRef recordCount As System.Int32, filterCondition As System.String, ProductId As Integer, DelegationId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function InsertEmployeeBasic(entityEmployee As BLEmployeeBasics) As Integer
        <OperationContract()>
        Function UpdateEmployeeBasic(Entity As BLEmployeeBasics) As String
        <OperationContract()>
        Function UpdatExternalEmployeeBasic(Entity As BLEmployeeBasics) As String
        <OperationContract()>
        Function UpdateEmployeeSignatureImage(entityEmployee As BLEmployeeBasics) As Integer
        <OperationContract()>
        Function GetEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetExternalEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetPasswordHistory(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function DeleteEmployeeDetails(EmployeeId As Long) As String
        <OperationContract()>
        Function CheckDuplicateEmployeeCode(EmployeeCode As String, EmployeeId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicateEmployeeName(EmployeeName As String, EmployeeId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicateEmployeeUserName(UserName As String, EmployeeId As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicateEmployeeEmail(EmployeeEmail As String, EmployeeId As Integer) As Integer
        <OperationContract()>
        Function GetEmployeeForClients() As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeeForPIClients() As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function FilterEmployeeBasic(EmpCode As String, UserName As String, EmpName As String, DesignationId As Integer, Sex As String, Region As List(Of Integer), Service As List(Of Integer), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function GetAllEmployeeEmailId() As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeeFromClient(pEmployeeId As Integer) As Integer
        <OperationContract()>
        Function GetEmployeeEmailId(EmployeeId As Integer) As String
        <OperationContract()>
        Function GetEmployeePermissionId(EmployeeId As Integer) As Integer
        <OperationContract()>
        Function GetDesignationType(Designationid As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeeLoginDetail(EmployeeId As String) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeeIdsForServices(ServiceIds As List(Of Integer)) As List(Of Integer)
        <OperationContract()>
        Function GetAllTechnicoFortheSelectedProducts(ServiceIds As List(Of Integer)) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetAllTechnicoForProductAndDelegation(ServiceIds As List(Of Integer), delegationAddressId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function PasswordSendEmail(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String) As Boolean
        <OperationContract()>
        Function SendExternalUserPassword(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String, Optional entityId As Long = 0, Optional clientId As Long = 0, Optional languageId As Long = 0, Optional contactId As Long = 0) As Long
        <OperationContract()>
        Function GetUserLicenseInfo(userId As Integer) As BLLicenseInfo
        <OperationContract()>
        Function GetClientLicenseInfo(clientId As Integer) As BLLicenseInfo
        <OperationContract()>
        Function SaveORUpdateLicenseInfo(data As BLLicenseInfo) As Integer
        <OperationContract()>
        Function CheckDuplicateUserEquipment(equipmentId As Integer, userEquipmentId As Integer, employeeId As Integer) As Integer
        <OperationContract()>
        Function GetUserEquipmentsInfo(userId As Integer, userEquipmentId As Integer) As List(Of PI.Entity.UserEquipments)
        <OperationContract()>
        Function SaveORUpdateUserEqipment(data As PI.Entity.UserEquipments) As Integer
        <OperationContract()>
        Function DeleteUserEquipments(userEquipmentId As Integer) As Boolean
        <OperationContract()>
        Function GetPagingUserEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, userId As Integer) As List(Of PI.Entity.UserEquipments)
        <OperationContract()>
        Function UpdateEmployeeDetailsOthers(loginUserId As Integer, employeedId As Integer, PackageCode As String, InvoiceSeries As String) As Long
        <OperationContract()>
        Function GeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, NewPassword As String, languageId As Integer, adminLogin As Boolean) As String
        <OperationContract()>
        Function CheckExistingPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean
        <OperationContract()>
        Function CheckHistoryPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean
        <OperationContract()>
        Function GetERPUserNameAndPassword(userId As Integer) As BLEmployeeBasics
        <OperationContract()>
        Function UpdateERPUserNameAndPassword(entity As BLEmployeeBasics) As Long
        <OperationContract()>
        Function GetEmployeeAddress(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function GetEmployeeAddressPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function InsertEmployeeAddress(EmployeeAddress As BLEmployeeAddress) As Integer
        <OperationContract()>
        Function UpdateEmployeeAddress(Entity As BLEmployeeAddress) As String
        <OperationContract()>
        Function EditEmployeeAddress(EmployeeId As Long) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function DeleteEmployeeAddress(EmployeeId As Long) As String
        <OperationContract()>
        Function GetEmployeeRegion(EmployeeId As Integer) As List(Of BLEmployeeRegions)
        <OperationContract()>
        Function InsertEmployeeRegion(EmployeeRegion As List(Of BLEmployeeRegions)) As Integer
        <OperationContract()>
        Function UpdateEmployeeRegion(Entity As BLEmployeeRegions) As String
        <OperationContract()>
        Function EditEmployeeRegion(EmployeeId As Long) As List(Of BLEmployeeRegions)
        <OperationContract()>
        Function DeleteEmployeeRegion(EmployeeId As Long) As String
        <OperationContract()>
        Function GetEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices)
        <OperationContract()>
        Function InsertEmployeeService(EmployeeService As List(Of BLEmployeeServices)) As Integer
        <OperationContract()>
        Function UpdateEmployeeService(Entity As BLEmployeeServices) As String
        <OperationContract()>
        Function EditEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices)
        <OperationContract()>
        Function DeleteEmployeeService(EmployeeId As Long) As String
        <OperationContract()>
        Function GetMultipleEmployeeServices(EmployeeIds As String) As List(Of BLEmployeeServices)
        <OperationContract()>
        Function GetAllClientAddress(clientId As Integer) As List(Of BLClientAddress)
        <OperationContract()>
        Function InsertClientAddress(clientEntity As BLClientAddress) As String
        <OperationContract()>
        Function UpdateClientAddress(clientEntity As BLClientAddress) As String
        <OperationContract()>
        Function GetClientAddress(clientAddressID As Long) As List(Of BLClientAddress)
        <OperationContract()>
        Function DeleteClientAddress(clientaddressID As Long, Optional clientid As Long = 0) As String
        <OperationContract()>
        Function CheckDependencyForClientaddress(clientaddressId As Integer) As List(Of BLClientAddress)
        <OperationContract()>
        Function UpdateClientAddressforMainAddress(clientaddresId As Integer, ismainaddress As Boolean) As Integer
        <OperationContract()>
        Function GetClientsAddressPagingData(ClientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLClientAddress)
        <OperationContract()>
        Function GetProjectsForClients(clientid As Integer) As List(Of BLClientProjects)
        <OperationContract()>
        Function GetProjectGO(ProjectId As Integer, ParentId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function InsertProjectObjectsEstablishment(lstProjectObjectEstablishment As List(Of BLProjectObjects)) As Boolean
        <OperationContract()>
        Function InsertProjectObject(entityProjectObjects As List(Of BLProjectObjects), ProjectGOorObjectAttributeValues As List(Of BLProjectObjectAttributes)) As Long
        <OperationContract()>
        Function GetProjectObjectForBulkcreate(ProejctObjectId As Long) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetGOAttributesAndValues() As List(Of BLProjectObjectAttributes)
        <OperationContract()>
        Function GetProjectOutrosElements(ProjectObjectId As Integer) As List(Of BLProjectOutrosElements)
        <OperationContract()>
        Function GetAttributeValues(ProjectObjectId As Integer) As List(Of BLProjectObjectAttributes)
        <OperationContract()>
        Function UpdateProjectObject(entityProjectObject As BLProjectObjects, entityProjectObjects As List(Of BLProjectObjectAttributes)) As Integer
        <OperationContract()>
        Function UpdateProjectObjectData(data As BLProjectObjects) As Integer
        <OperationContract()>
        Function UpdateProjectOutrosElements(entityProjectObject As BLProjectOutrosElements) As Integer
        <OperationContract()>
        Function SavePropagate(ObjectAttributeIds As List(Of Integer), ObjectAttributeValues As List(Of String), ParentId As Integer, IsRelatoria As Boolean, ServicesIds As List(Of Integer), TobeDeletingObjectAttributeIds As List(Of Integer), TobeDeletingServiceIds As List(Of Integer), Idade As String, Aream2 As String, TipologiaId As String) As Integer
        <OperationContract()>
        Function GetParentAddress(ProjectObjectId As Integer) As List(Of BLProjectObjectParent)
        <OperationContract()>
        Function UpdateProjectObjectAtrributes(ProjectObjectId As Integer, ObjectName As String, Optional NaturezaId As Integer = Nothing, Optional TypologiaId As Integer = Nothing, Optional Idade As String = Nothing, Optional Area As String = Nothing, Optional relatoriotypeid As Integer = Nothing) As Integer
        <OperationContract()>
        Function UpdateProjectObjectName(ProjectObjectId As Integer, ObjectName As String) As Integer
        <OperationContract()>
        Function GetContactsProjectObjects(pProjectObjectId As Integer) As List(Of BLContacts)
        <OperationContract()>
        Function GetCoverageValues(pProjectObjectId As Integer) As List(Of BLCoverageValues)
        <OperationContract()>
        Function InsertCoverageValues(lstCoverageValues As List(Of BLCoverageValues)) As Boolean
        <OperationContract()>
        Function DeleteCoverageValue(CoverageValueId As Long) As Long
        <OperationContract()>
        Function UpdateProjectObjectGlobalEdit(projectObjects As List(Of BLProjectObjects), projectServices As List(Of BLProjectServices)) As Boolean
        <OperationContract()>
        Function GetProjectObjectIdByParentId(ProjectObjectId As Long) As Long
        <OperationContract()>
        Function GetValueForLoadingTreeview(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectObjectDocuments)
        <OperationContract()>
        Function GetProjectDocumentForLevel(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectDocuments)
        <OperationContract()>
        Function GetAllProjectDocuments(ProjectDocumentId As System.Nullable(Of Integer), Projectid As Integer) As List(Of BLProjectDocuments)
        <OperationContract()>
        Function GetAllProjectDocumentsByProjectObjectId(ProjectObjectId As System.Nullable(Of Integer), Projectid As Integer, EstablishmentId As System.Nullable(Of Long)) As List(Of BLProjectDocuments)
        <OperationContract()>
        Function GetAllEquipmentHistory(EquipmentId As System.Nullable(Of Integer)) As List(Of BLEquipmentHistory)
        <OperationContract()>
        Function InsertAllProjectDocument(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String
        <OperationContract()>
        Function InsertAllProjectDocumentData(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
        <OperationContract()>
        Function InsertOrUpdateAdditionalSignature(additionalSignature As PI.Entity.PI_CheckListAdditonalSignature, UserId As Long) As Long
        <OperationContract()>
        Function GetEmployeeDetailsByID(ID As Integer) As PI.Entity.UserDetails
        <OperationContract()>
        Function GetCertificateGenerationList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, certificateStatus As String, inspectionResult As String, sentEmailStatus As Boolean, printedStatus As Boolean, SelectStatus As String, ID_Product As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Nullable(Of DateTime), lastMailedDateFilter As Nullable(Of DateTime), lastPrintedDateFilter As Nullable(Of DateTime), delegationAddressId As Integer, paperOrEmail As String, isAllowToShareCetificate As Short) As List(Of Business.BLCertificateGeneration)
    End Interface
End Namespace
