Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        ' PropertyInspector.10.svc.vb
        <OperationContract()>
        Function GetAllEntityTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.EntityType)
        <OperationContract()>
        Function GetEntityTypebyID(ID As Integer) As PI.Entity.EntityType
        <OperationContract()>
        Function SaveEntityType(objData As PI.Entity.EntityType) As Integer
        <OperationContract()>
        Function DeleteEntityType(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllAssetCategoryPaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.AssetCategory)
        <OperationContract()>
        Function GetAssetCategorybyID(ID As Integer) As PI.Entity.AssetCategory
        <OperationContract()>
        Function SaveAssetCategory(clientId As Integer, langugaeId As Integer, verticalId As Integer, userId As Integer, objData As PI.Entity.AssetCategory) As Integer
        <OperationContract()>
        Function DeleteAssetCategory(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllContractTypePaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ContractType)
        <OperationContract()>
        Function GetContractTypebyID(ID As Integer) As PI.Entity.ContractType
        <OperationContract()>
        Function SaveContractType(objData As PI.Entity.ContractType) As Integer
        <OperationContract()>
        Function DeleteContractType(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllSealsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Seals)
        <OperationContract()>
        Function GetSealsbyID(ID As Integer) As PI.Entity.Seals
        <OperationContract()>
        Function SaveSeals(objData As PI.Entity.Seals) As Integer
        <OperationContract()>
        Function DeleteSeals(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllEmployeeListPaging(businessverticalId As Long, ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ActiveMode As Integer, UserID As Integer, Optional isAdmin As Boolean = False) As List(Of PI.Entity.UserDetails)
        <OperationContract()>
        Function GetAllEmployee(businessverticalId As Long, ClientID As Integer) As List(Of PI.Entity.UserDetails)
        <OperationContract(Name:="GetAllEmployeeListPaging2")>
        Function GetAllEmployeeListPaging(ClientID As Integer, ObjectID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ActiveMode As Integer, ByRef ActiveCount As Long) As List(Of PI.Entity.UserDetails)
        <OperationContract()>
        Function GetEmployeeByID(ID As Integer) As PI.Entity.UserDetails
        <OperationContract(Name:="GetEmployeeDetailsByID2")>
        Function GetEmployeeDetailsByID(businessverticalId As Long, ID As Integer) As PI.Entity.UserDetails
        <OperationContract()>
        Function GetEmployeeRolesByID(ID As Integer) As Long()
        <OperationContract()>
        Function SaveUserDetails(ClientID As Integer, Verticald As Long, objData As PI.Entity.UserDetails, roles() As Nullable(Of Integer)) As Integer
        <OperationContract()>
        Function SaveExternalUserDetailsForEntityAndObject(objData As PI.Entity.ExternalUser, establishmentId As Nullable(Of Long), entityId As Nullable(Of Long), contactId As Nullable(Of Long), IsChangePassword As Boolean) As Integer
        <OperationContract()>
        Function DeleteUserDetails(UserID As Integer, ClientId As Integer, BusinessVerticalId As Long) As Boolean
        <OperationContract()>
        Function SaveCompanyUsers(UserID As Integer, ClientId As Integer) As Long
        <OperationContract()>
        Function SaveUserAddress(ObjData As PI.Entity.UserDetails) As Integer
        <OperationContract()>
        Function GetProductsbyUserID(UserID As Integer) As List(Of Integer)
        <OperationContract()>
        Function GetProductsbyTeamID(TeamID As Integer) As List(Of Integer)
        <OperationContract()>
        Function ProvideProductAccessToUser(userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsID As Long, PIServiceTypeId As Integer) As String
        <OperationContract()>
        Function GetUsersDefaultProductChecklist(UserID As Integer) As List(Of PI.Entity.UserSettings)
        <OperationContract()>
        Function SaveUsersProduct(userId As Integer, productIDs As List(Of Integer), productID As Integer, checklistID As Integer) As Boolean
        <OperationContract()>
        Function GetRegionsbyUserID(UserID As Integer) As List(Of Integer)
        <OperationContract()>
        Function GetRegionsAndDesignationsByUserID(UserID As Integer) As Dictionary(Of Integer, Integer)
        <OperationContract()>
        Function SaveUsersRegion(UserID As Integer, RegionIDs As List(Of Integer), DesingationIDs As List(Of Integer?)) As Boolean
        <OperationContract()>
        Function DeleteAllUsersRegion(UserID As Integer) As Boolean
        <OperationContract()>
        Function GetUserLicenseInfoByUserID(ID As Integer) As PI.Entity.UserLicenseInfo
        <OperationContract()>
        Function SaveUserLicenseInfo(ObjData As PI.Entity.UserLicenseInfo) As Long
        ' PropertyInspector.11.svc.vb
        <OperationContract()>
        Function GetAllUserEquipmentsPagingByEmployeeID(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As System.Int64, UserID As Integer) As List(Of PI.Entity.UserEquipments)
        <OperationContract()>
        Function SaveUserEquipment(objData As UserEquipments) As Long
        <OperationContract()>
        Function DeleteUserEquipment(ID As Long) As Boolean
        <OperationContract()>
        Function SaveUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64
        <OperationContract()>
        Function DeleteUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64
        <OperationContract()>
        Function AccessAllEntity(employeeID As Integer, isAccessAllEntities As Boolean) As System.Int64
        <OperationContract()>
        Function SelectedEntityCount(employeeID As Integer) As Integer
        <OperationContract()>
        Function SaveUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        <OperationContract()>
        Function DeleteUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        <OperationContract()>
        Function AccessAllEstablishment(employeeID As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        <OperationContract()>
        Function GetEquipmentSerialNumberByID(ID As Integer) As PI.Entity.EquipmentSerialNumber
        <OperationContract()>
        Function CloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, ProjectObjectsIds() As Long, LoginUserId As Integer, EstablishmentID As Long) As Boolean
        <OperationContract()>
        Function GetAttributesValuesByInternalTableID(ID As Long) As List(Of PI.Entity.InternalTableAttributes)
        <OperationContract()>
        Function SaveDynamicLookup(dl As DynamicLookup) As Long
        <OperationContract()>
        Function UpdateDynamicLookup(dl As DynamicLookup) As Long
        <OperationContract()>
        Function isExistsDynamicLookup(dl As DynamicLookup) As Boolean
        <OperationContract()>
        Function Delete(clientId As Integer, languageId As Integer, verticalId As Integer, LoginUserID As Integer, Level As Integer, ID As Long, DynamicID As Long, Optional attributesFamilyId As Long = 0) As Boolean
        <OperationContract()>
        Function GetAllEnterpriseShlokUI(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, UI_Type As PI.Entity.UI_Type, loginUserId As Integer) As List(Of TELTATRA.Business.BLSHLOK_UI)
        <OperationContract()>
        Function GetAllAccessLevelPaging(BusinessVerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Int64) As List(Of Lookup)
        <OperationContract(Name:="SaveAccessLevel2")>
        Function SaveAccessLevel(ClientID As Integer, ID As Integer, Description As String, BusinessVerticalId As Long) As System.Int32
        <OperationContract()>
        Function DeleteAccessLevelNew(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllEnterpriseShlokUI_AccessLevels(businessVerticalId As Long, GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        <OperationContract()>
        Function GetRecordLogInfoByID(TableName As String, ID As String) As PI.Entity.RecordLogInfo
        <OperationContract()>
        Function GetAllLookupCommissionPlans(clientId As Integer, languageId As Integer, verticalId As Integer, year As Integer, quarter As String) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetObjectDetails(id As Long, clientId As Integer) As PI.Entity.Establishment
        <OperationContract()>
        Function MassUpdateCheckListExecutionDatas(ClientID As Integer, UserID As Integer, ScheduleIDs() As Integer, dictionaryList As List(Of CustomDictionary)) As Object
        <OperationContract()>
        Function GetICarIntegrationSettings(clientId As Integer) As BLICarIntegration
        <OperationContract()>
        Function SaveOrUpdateICarIntegrationSettings(settingsData As BLICarIntegration, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetDatabyClientAddressId(clientId As Integer) As BLICarCompanyInfo
        <OperationContract()>
        Function SaveData(objEntity As BLICarCompanyInfo) As Long
        <OperationContract()>
        Function DeleteData(clientId As Integer) As Long
        <OperationContract()>
        Function GetAllCompany(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
        <OperationContract()>
        Function GetAllWorkshops(userId As Integer, clientId As Integer, empressaId As String) As List(Of BLLookupItems)
        <OperationContract()>
        Function GetAllSectionWorkshops(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
        <OperationContract()>
        Sub RefreshAllBrands(userId As Integer, clientId As Integer)
        <OperationContract()>
        Sub RefreshAllBrandsAssociate(userId As Integer, clientId As Integer)
        <OperationContract()>
        Function GetResultsDescription(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, id As Int64, jtSorting As String) As List(Of BLPIResultDescription)
        <OperationContract()>
        Function InsertResult(ProductResult As BLPIResultDescription) As Long
        <OperationContract()>
        Function GetResultData(ResultId As Long) As BLPIResultDescription
        <OperationContract()>
        Function UpdateResult(clientEntity As BLPIResultDescription) As String
        <OperationContract()>
        Function DeleteResultData(ResultId As Long) As String
        <OperationContract()>
        Function GetProductChecklistGroup(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, productId As Integer, jtSorting As String) As List(Of BLProductChecklistGroup)
        <OperationContract()>
        Function SaveProductChecklistGroup(ProductChecklist As BLProductChecklistGroup, ByRef messageKey As String) As Long
        <OperationContract(Name:="GetProductChecklistGroup2")>
        Function GetProductChecklistGroup(groupId As Long) As BLProductChecklistGroup
        <OperationContract()>
        Function DeleteProductChecklistGroup(groupId As Long) As Long
        ' PropertyInspector.12.svc.vb
        <OperationContract()>
        Function GetGroupInspectionResult(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, productId As Integer, jtSorting As String) As List(Of BLGroupInspectionResult)
        <OperationContract()>
        Function SaveGroupInspectionResult(ProductChecklist As BLGroupInspectionResult, ByRef messageKey As String) As Long
        <OperationContract(Name:="GetGroupInspectionResult2")>
        Function GetGroupInspectionResult(groupId As Long) As BLGroupInspectionResult
        <OperationContract()>
        Function DeleteGroupInspectionResult(groupId As Long) As Long
        <OperationContract()>
        Function GetBudgetPlanDetails(ID_PI_BudgetPlan As Integer) As BudgetPlans
        <OperationContract()>
        Function GetPIBudgetPlanValuesByID(userId As Integer, ID_PI_BudgetPlan As Integer) As DataTable
        <OperationContract()>
        Function SaveBudgetPlanDetails(BudgetPlanDetails As BudgetPlans) As Integer
        <OperationContract()>
        Function GetMonthlyCommissionPlanDetails(Year As Integer, Month As Integer) As List(Of BudgetPlans)
        <OperationContract()>
        Function GetMonthlyCommissionPIBudgetPlanValues(Year As Integer, Month As Integer) As DataTable
        <OperationContract()>
        Function DeleteCommissionPlan(budgetId As Long) As Boolean
        <OperationContract()>
        Function UpdateERPIntegrateStatus(id As Long, exportedFileName As String) As Long
        <OperationContract()>
        Function GetMonthlyCommissionReportCount(year As Integer, month As Integer, budgetPlanid As Long) As Integer
        <OperationContract()>
        Function DeleteMonthlyExportedRecord(year As Integer, month As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicateCommissionRecords(budgetId As Long, commissionPlan As String, year As Integer, quarter As String) As Integer
        <OperationContract()>
        Function GetCascadingDropdownMasterByID(ID As Integer) As CascadingDropdownMaster
        <OperationContract()>
        Function SaveCascadingMaster(objData As CascadingDropdownMaster) As Integer
        <OperationContract()>
        Function DeleteCascadingMaster(ID As Integer) As Boolean
        <OperationContract()>
        Function DeleteCascadingDropdownValues(ID As Long, CascadingMasterID As Integer, ParentID As Long) As Long?
        <OperationContract()>
        Function GetCascadingDropdownValuesByParentID(CascadingMasterID As Integer, ParentID As Long) As List(Of CascadingDropdown)
        <OperationContract()>
        Function GetCascadingLevelDetailsByLevelID(CascadingMasterID As Integer, LevelID As Integer) As List(Of CascadingLevelDetails)
        <OperationContract()>
        Function SaveCascadingDropDownValue(objData As CascadingDropdown) As Long
        <OperationContract()>
        Function SaveOrUpdateCascadingLevel(objData As CascadingLevelDetails) As Long
        <OperationContract()>
        Function GetCascadingMasterPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CascadingDropdownMaster)
        <OperationContract()>
        Function GetCascadingMasterDescriptions() As List(Of CascadingDropdownMaster)
        <OperationContract()>
        Function GetUserTypeByEmail(emailId As String, clientID As Integer) As String
        <OperationContract()>
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser
        <OperationContract()>
        Function GetPasswordExpiry(userId As Integer, IsExternalUser As Boolean, ISExternalV2User As Boolean) As Boolean
        <OperationContract()>
        Function GetExternalUserbyId(entityID As Nullable(Of Long), establishmentId As Nullable(Of Long), contactId As Nullable(Of Long)) As ExternalUser
        <OperationContract()>
        Function GetExternalUserbyEmailId(emailId As String) As ExternalUser
        <OperationContract()>
        Function CheckExistingPasswordForClientPortal(userEmail As String, password As String, clientId As Integer) As Boolean
        <OperationContract()>
        Function ValidateClientPortalAccess(clientId As Integer, entityID As Long, establishmentId As Long, contactId As Long, emailId As String) As Boolean
        <OperationContract(), ServiceKnownType(GetType(ExternalUser)), KnownTypesBehavior>
        Function ValidateClientPortalUserEmailId(clientId As Integer, entityID As Long, establishmentId As Long, externalUserId As Integer, contactId As Long, emailId As String) As List(Of Object)
        <OperationContract()>
        Function GetPortalLink(clientId As Integer, verticalId As Long) As String
        <OperationContract()>
        Function GetContactDetails(userId As String) As Contacts
        <OperationContract()>
        Function GetExternalUserDetails(emailId As String, userType As String, clientId As Integer) As ExternalUser
        <OperationContract()>
        Function IsExecutionStarted(scheduleId As Integer, Optional inspectionStatusId As StatusInformation = Nothing) As Boolean
        <OperationContract()>
        Function CloneInspectionDetails(userId As Integer, ScheduleID As Long, inspectorId As Integer, scheduleDate As String, scheduleStartTime As String, scheduleEndTime As String, price As Decimal, vatPercentage As Decimal, copyInspectionData As Boolean, requestTypeId As Long) As String
        <OperationContract()>
        Function GetEntityOrEstablishmentIDByEmail(emailId As String, clientID As Integer, ByRef contactId As Long) As Long
        <OperationContract()>
        Function GetAllInspectionsListNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, EntityID As Long, EstablishmentID As Long, productId As Integer, ChecklistID As Integer, StartDate As String, EndDate As String, IsShowClosedInspection As Boolean, filterCondition As String, pageSize As Integer, pageIndex As Integer, ShowDownloadedInspection As Boolean, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAllProjectObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, projectId As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        <OperationContract()>
        Function GetAllProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Sub GetEmailContacts(entityId As Integer, pExecutionid As Integer, ByRef strToEmail As String, ByRef strCCEmail As String, type As String)
        <OperationContract()>
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As Long, parentId1 As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional parentsIDs As String = "") As List(Of Lookup)
        <OperationContract()>
        Function GetAllObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Nullable(Of Long), ObjectType As Integer, isShowParentObject As Nullable(Of Boolean), ByRef recordCount As Long) As List(Of Establishment)
    End Interface
End Namespace
