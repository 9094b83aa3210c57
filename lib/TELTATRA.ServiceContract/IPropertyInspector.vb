Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Partial Public Interface IPropertyInspector
        <OperationContract()>
        Function DeleteAccessLevels(AccessLevelID As Long) As String
        <OperationContract()>
        Function GetAccessLevel(AccessLevelID As Long) As List(Of BLAccessLevel)
        <OperationContract()>
        Function GetAllAccessLevels() As List(Of BLAccessLevel)
        <OperationContract()>
        Function GetAccessLevelsForDropDown() As List(Of BLAccessLevel)
        <OperationContract()>
        Function SaveAccessLevel(lstAccesslevelNew As List(Of BLAccessLevel), lstAccesslevelUpdate As List(Of BLAccessLevel)) As Boolean
        <OperationContract()>
        Function InsertAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteAccessLevel(pId As Integer) As Long
        <OperationContract()>
        Function InsertSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteSHLOK_UI_AccessLevels(pId As Integer) As Long
        <OperationContract()>
        Function GetSHLOK_UI_AccessLevel(IdShlok_UI As Long, GroupId As Long) As BL_SHLOK_UI_AccessLevels
        <OperationContract()>
        Function GetAllSHLOK_UI_AccessLevel(GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        <OperationContract()>
        Function DeleteSHLOK_UI(pId As Integer) As Long
        <OperationContract()>
        Function UpdateSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        <OperationContract()>
        Function InsertSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetAllSHLOK_UI(clientId As Integer, uiType As BLSHLOK_UI.UI_Type) As List(Of BLSHLOK_UI)
        <OperationContract()>
        Function GetSHLOK_UI(IdSHLOK_UI As Long) As BLSHLOK_UI
        <OperationContract()>
        Function GetProjectName(Technicoid As Long) As List(Of CHLiteProjects)
        <OperationContract()>
        Function GetClientProj(TechnicoId As Long) As List(Of CHLiteProjects)
        <OperationContract()>
        Function GetGroupObjectName(projectid As Integer, Technicoid As Long) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetObjectName(projectid As Integer, gObjectID As Integer, Technicoid As Long) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetServiceName(Gobjectid As Integer, TechnicoId As Integer, Projectid As Integer) As List(Of BLServiceInfo)
        <OperationContract()>
        Function GetNature(projectid As Integer) As Long
        <OperationContract()>
        Function GetZonaName(AgendamentorId As Integer) As List(Of BLZona)
        <OperationContract()>
        Function AddZonas() As List(Of BLZona)
        <OperationContract()>
        Function AddZona() As BLZona
        <OperationContract()>
        Function InsertZona(lstzona As List(Of BLZona)) As Boolean
        <OperationContract()>
        Function DeleteZona(zoneid As Integer, AgendaMendorid As Integer) As Boolean
        <OperationContract()>
        Function GetAllClientTypes() As List(Of BLClientType)
        <OperationContract()>
        Function InsertClientTypes(clientEntity As BLClientType) As String
        <OperationContract()>
        Function InsertClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
        <OperationContract()>
        Function UpdateClientTypes(clientEntity As BLClientType) As String
        <OperationContract()>
        Function UpdateClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
        <OperationContract()>
        Function GetClientType(ClientTypeId As Long) As BLClientType
        <OperationContract()>
        Function DeleteClientTypes(ClientTypeId As Long) As String
        <OperationContract()>
        Function FilterClientType(description As String) As List(Of BLClientType)
        <OperationContract()>
        Function CheckDuplicationForClientType(description As String, clienttypeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingClientType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLClientType)
        <OperationContract()>
        Function GetAllCoverages() As List(Of BLCoverage)
        <OperationContract()>
        Function InsertCoverages(CoverageEntity As BLCoverage) As String
        <OperationContract()>
        Function UpdateCoverages(CoverageEntity As BLCoverage) As String
        <OperationContract()>
        Function GetCoverage(CoverageId As Long) As List(Of BLCoverage)
        <OperationContract()>
        Function DeleteCoverages(CoverageId As Long) As String
        <OperationContract()>
        Function FilterCoverage(description As String) As List(Of BLCoverage)
        <OperationContract()>
        Function CheckDuplicationForCoverage(description As String, CoverageId As Integer) As Integer
        <OperationContract()>
        Function GetPagingCoverage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCoverage)
        <OperationContract()>
        Function GetAllPIServiceTypes(enterpriseId As Integer) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function InsertPIServcieTypes(PIServcieTypeEntity As BLPIServiceTypes) As String
        <OperationContract(Name:="InsertPIServcieTypes2")>
        Function InsertPIServcieTypes(PIServcieTypeEntity As PI.Entity.BLPIServiceTypes, IsMenuImageUpdate As Boolean) As String
        <OperationContract()>
        Function UpdatePIServcieTypes(entity As BLPIServiceTypes) As String
        <OperationContract()>
        Function GetPIServcieType(PIServiceTypeId As Long) As List(Of BLPIServiceTypes)
        <OperationContract(Name:="GetPIServcieType2")>
        Function GetPIServcieType(clientId As Integer, PIServiceTypeId As Long) As List(Of PI.Entity.BLPIServiceTypes)
        <OperationContract()>
        Function GetPIServiceTypeByID(productId As Long) As BLPIServiceTypes
        <OperationContract()>
        Function DeletePIServcieTypes(PIServiceTypeId As Long) As String
        <OperationContract()>
        Function FilterPIServcieTypes(description As String) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function CheckDuplicationForPIServcieTypes(description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Integer
        <OperationContract(Name:="CheckDuplicationForPIServcieTypes2")>
        Function CheckDuplicationForPIServcieTypes(clientID As Integer, description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Tuple(Of Integer, String)
        <OperationContract()>
        Function GetProjectObjectForProjectIdforServiceExecution(ProjectId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetProjectObjectsFilter(pProjectId As Integer, pTechnicoId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetPagingPIServiceType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function GetAllCivilStatus() As List(Of BLCivilStatus)
        <OperationContract()>
        Function InsertCivilStatus(clientEntity As BLCivilStatus) As String
        <OperationContract()>
        Function UpdateCivilStatus(clientEntity As BLCivilStatus) As String
        <OperationContract()>
        Function GetCivilStatus(CivilStatusId As Long) As List(Of BLCivilStatus)
        <OperationContract()>
        Function DeleteCivilStatus(CivilStatusID As Long) As String
        <OperationContract()>
        Function FilterCivilStatus(description As String) As List(Of BLCivilStatus)
        <OperationContract()>
        Function CheckDuplicationForCivilStatus(description As String, civilstatusId As Integer) As Integer
        <OperationContract()>
        Function GetPagingCivilStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCivilStatus)
        <OperationContract()>
        Function GetAllCountrys() As List(Of BLCountry)
        <OperationContract()>
        Function InsertCountry(clientEntity As BLCountry, ByRef message As String) As String
        <OperationContract()>
        Function UpdateCountry(clientEntity As BLCountry, ByRef message As String) As String
        <OperationContract()>
        Function GetCountry(CountryId As Long) As List(Of BLCountry)
        <OperationContract()>
        Function DeleteCountry(CountryId As Long) As String
        <OperationContract()>
        Function FilterCountry(description As String) As List(Of BLCountry)
        <OperationContract()>
        Function GetPagingCountry(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCountry)
        <OperationContract()>
        Function GetAllTechnicoTypes() As List(Of BLTechnicoType)
        <OperationContract()>
        Function InsertTechnicoType(clientEntity As BLTechnicoType) As String
        <OperationContract()>
        Function UpdateTechnicoType(clientEntity As BLTechnicoType) As String
        <OperationContract()>
        Function GetTechnicoType(TechnicoTypeId As Long) As BLTechnicoType
        <OperationContract()>
        Function DeleteTechnicoType(TechnicoTypeId As Long) As String
        <OperationContract()>
        Function FilterTechnicoType(description As String) As List(Of BLTechnicoType)
        <OperationContract()>
        Function CheckDuplicationForTechnicoTypes(description As String, TechnicoTypeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTechnicoTypes(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of BLTechnicoType)
        <OperationContract()>
        Function GetAllObjectAttributes() As List(Of BLObjectAttribute)
        <OperationContract()>
        Function InsertObjectAttribute(clientEntity As BLObjectAttribute) As String
        <OperationContract()>
        Function UpdateObjectAttribute(clientEntity As BLObjectAttribute) As String
        <OperationContract()>
        Function GetObjectAttribute(ObjectAttribulteId As Long) As List(Of BLObjectAttribute)
        <OperationContract()>
        Function DeleteObjectAttribute(ObjectAttributeId As Long) As String
        <OperationContract()>
        Function CheckDuplicationForObjectAttribute(Description As String, ObjectAttributeId As Long) As Long
        <OperationContract()>
        Function FilteredObjectAttribute(Description As String) As List(Of BLObjectAttribute)
        <OperationContract()>
        Function GetPagingObjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLObjectAttribute)
        <OperationContract()>
        Function GetAllRegions() As List(Of BLRegions)
        <OperationContract()>
        Function InsertRegions(regionEntity As BLRegions) As String
        <OperationContract()>
        Function UpdateRegions(regionEntity As BLRegions) As String
        <OperationContract()>
        Function GetRegion(regionID As Long) As List(Of BLRegions)
        <OperationContract()>
        Function DeleteRegions(regionID As Long) As String
        <OperationContract()>
        Function FilteredRegions(description As String) As List(Of BLRegions)
        <OperationContract()>
        Function CheckDuplicationForRegions(description As String, regionId As Integer) As Integer
        <OperationContract()>
        Function GetPagingRegions(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRegions)
        <OperationContract()>
        Function GetAllRelatorioTypes() As List(Of BLRelatorioType)
        <OperationContract()>
        Function GetAllCodeTRICEA() As List(Of BLCodeTRICEA)
        <OperationContract()>
        Function GetCodeTRICEA(CodeTRICEAID As Long) As List(Of BLCodeTRICEA)
        <OperationContract()>
        Function CheckDuplicationForCodeTRICEA(description As String, CodeTRICEAId As Long) As Integer
        <OperationContract()>
        Function CheckDuplicationForCodeTRICEACode(code As String, CodeTRICEAId As Long) As Integer
        <OperationContract()>
        Function InsertCodeTRICEA(CodeTRICEAEntity As BLCodeTRICEA) As String
        <OperationContract()>
        Function UpdateCodeTRICEA(CodeTRICEAEntity As BLCodeTRICEA) As String
        <OperationContract()>
        Function DeleteCodeTRICEA(CodeTRICEAID As Long) As String
        <OperationContract()>
        Function GetPagingCodeTRICEA(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCodeTRICEA)
        <OperationContract()>
        Function GetAllPerfilOfClients() As List(Of BLPerfilofClients)
        <OperationContract()>
        Function InsertPerfilofClients(perfilofClientEntity As BLPerfilofClients) As String
        <OperationContract()>
        Function UpdatePerfilofClients(perfilofClientEntity As BLPerfilofClients) As String
        <OperationContract()>
        Function GetPerfilOfClient(perfilofClientID As Long) As List(Of BLPerfilofClients)
        <OperationContract()>
        Function DeletePerfilofClients(perfilofClientID As Long) As String
        <OperationContract()>
        Function FilteredPerfilofClients(description As String) As List(Of BLPerfilofClients)
        <OperationContract()>
        Function CheckDuplicationForPerfilofClients(description As String, perfilofClientId As Integer) As Integer
        <OperationContract()>
        Function GetPagingPerfilOfClients(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPerfilofClients)
        <OperationContract()>
        Function GetAllTypologias() As List(Of BLTypologia)
        <OperationContract()>
        Function InsertTypologia(TypologiaEntity As BLTypologia) As String
        <OperationContract()>
        Function UpdateTypologia(TypologiaEntity As BLTypologia) As String
        <OperationContract()>
        Function GetTypologia(TypologiaId As Long) As List(Of BLTypologia)
        <OperationContract()>
        Function DeleteTypologia(TypologiaId As Long) As String
        <OperationContract()>
        Function FilterTypologia(description As String) As List(Of BLTypologia)
        <OperationContract()>
        Function CheckDuplicationForTypologia(description As String, TypologiaId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTypologias(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTypologia)
        <OperationContract()>
        Function GetAllTypes() As List(Of BLTypes)
        <OperationContract()>
        Function GetTypesInfo() As List(Of BLTypes)
        <OperationContract()>
        Function InsertTypes(pEntity As BLTypes) As String
        <OperationContract()>
        Function GetTypes(pTypeId As Long) As BLTypes
        <OperationContract()>
        Function UpdateTypes(pEntity As BLTypes) As String
        <OperationContract()>
        Function DeletesTypes(pTypeId As Long) As String
        <OperationContract()>
        Function FilterType(description As String) As List(Of BLTypes)
        <OperationContract()>
        Function CheckDuplicationForType(description As String, TypeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTypes)
        <OperationContract()>
        Function GetAllEconomicActivity() As List(Of BLEconomicActivity)
        <OperationContract()>
        Function GetEconomicActivity(pId As Integer) As List(Of BLEconomicActivity)
        <OperationContract()>
        Function InsertEconomicActivity(pEntity As BLEconomicActivity) As Long
        <OperationContract()>
        Function UpdateEconomicActivity(pEntity As BLEconomicActivity) As Long
        <OperationContract()>
        Function DeleteEconomicActivity(pId As Integer) As Long
        <OperationContract()>
        Function FilterEconomicActivity(pDescription As String) As List(Of BLEconomicActivity)
        <OperationContract()>
        Function CheckDuplicationEconomic(pID As Integer, pDescription As String) As Long
        <OperationContract()>
        Function GetAllPIAddressType() As List(Of BLPIAddressType)
        <OperationContract()>
        Function InsertPiAddressType(AddressType As BLPIAddressType) As Long
        <OperationContract()>
        Function UpdatePIAddressType(AddressType As BLPIAddressType) As Long
        <OperationContract()>
        Function GetPIAddressType(pID As Long) As List(Of BLPIAddressType)
        <OperationContract()>
        Function DeletePIAddressType(pId As Long) As String
        <OperationContract()>
        Function SendNotificationToPendingInspection(RelatorioTemplateID As Integer, lstCertificate As List(Of BLCertificateGeneration), IsEmail As Boolean, ByRef errcode As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0) As String
        <OperationContract()>
        Function GetStatisticsDGEG(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, isShowCancelledInsp As Boolean, ByRef errorCode As String) As DataTable
        <OperationContract()>
        Function GetStatisticsDGEGInspector(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
        <OperationContract()>
        Function GetStatisticsDGEGCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As Generic.List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As DataTable
        <OperationContract()>
        Function GetExportToExcelStatisticsDGEGOthersCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As String
        <OperationContract()>
        Function GetStatisticsDGEGInspectorExportExcel(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
        <OperationContract()>
        Function GetAllPaymentMethod() As List(Of BLPaymentMethod)
        <OperationContract()>
        Function InsertPaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String
        <OperationContract()>
        Function UpdatePaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String
        <OperationContract()>
        Function CheckDuplicationForPaymentMethod(PICode As String, ERPCode As String, INTCode As String, description As String, PaymentMethodId As Long) As Integer
        <OperationContract()>
        Function GetPagingPaymentMethod(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPaymentMethod)
        <OperationContract()>
        Function DeletePaymentMethod(PaymentID As Long) As String
        <OperationContract()>
        Function GetPaymentMethod(PaymentMethodID As Long) As BLPaymentMethod
        <OperationContract()>
        Function GetDistrict(DistrictID As Long) As BLDistrict
        <OperationContract()>
        Function GetAllDistricts() As List(Of BLDistrict)
        <OperationContract()>
        Function InsertDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String
        <OperationContract()>
        Function UpdateDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String
        <OperationContract()>
        Function CheckDuplicationForDistrict(description As String, DistrictId As Long, CountryID As Integer) As Integer
        <OperationContract()>
        Function GetPagingDistrict(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As List(Of BLDistrict)
        <OperationContract()>
        Function DeleteDistrictData(DistrictID As Long) As Long
        <OperationContract()>
        Function GetCounty(CountyID As Long) As BLCounty
        <OperationContract()>
        Function InsertCounty(CountyEntity As BLCounty, ByRef message As String) As String
        <OperationContract()>
        Function UpdateCounty(CountyEntity As BLCounty, ByRef message As String) As String
        <OperationContract()>
        Function CheckDuplicationForCounty(description As String, DistrictId As Long) As Integer
        <OperationContract()>
        Function GetPagingCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As List(Of BLCounty)
        <OperationContract()>
        Function DeleteCountyData(CountyID As Long) As Long
        <OperationContract()>
        Function GetProductIdByScheduleId(scheduleId As Long) As Integer
        <OperationContract()>
        Function GetAgendamentorAppointmentInfo(pScheduleFilterId As Long, ScheduleFilter As Integer, dateFrom As Date, dateTo As Date, blnChecklist As Boolean, blnTechnico As Boolean, blnAddress As Boolean, ID_Product As Integer, delegationAddressId As Integer) As List(Of AppointmentInfo)
        <OperationContract()>
        Function ValidateModifyEntityType(pEntityId As Long) As Integer
        <OperationContract()>
        Function GetClientPortalUsersPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, entityId As Long) As List(Of BLExternalUser)
        <OperationContract()>
        Function GetExternalUsersById(externalUsersId As Long) As BLExternalUser
        <OperationContract()>
        Function DeleteExternalUser(externalUserId As Long) As Long
        <OperationContract()>
        Function CheckDuplicateEntityPortalUserEmailId(externalUserId As Long, eMailId As String) As Boolean
        <OperationContract()>
        Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal
        <OperationContract()>
        Function GetProjectKeyInfo(scheduleId As Long) As ScheduledProjects
        <OperationContract()>
        Function GetAllInvoiceApplication() As List(Of BLInvoiceApplication)
        <OperationContract()>
        Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As BLPanelManagement
        <OperationContract()>
        Function GetPanelAdvisoryDetail(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        <OperationContract()>
        Function GetAnnaualConsultantReport(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        <OperationContract()>
        Function GetManagementReport_1(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        <OperationContract()>
        Function GetManagementReport_2(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        <OperationContract()>
        Function GetManagementReport_3(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        <OperationContract()>
        Function InsertRelatorioTemplateUsers(templateUsers As List(Of BLRelatorioTemplateUsers)) As Integer
        <OperationContract()>
        Function GetRelatorioTemplateUsers(relatorioTemplateId As Integer) As List(Of BLRelatorioTemplateUsers)
        <OperationContract()>
        Function DeleteRelatorioTemplateUsers(relatorioTemplateId As Long) As String
        <OperationContract()>
        Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, endTime As Date, price As Decimal, vatPercent As Decimal, requestTypeId As Long, ByRef message As String) As Long
        <OperationContract()>
        Function GetPagingInspectionMailsByAgendamentorId(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, InspectionFromDate As Date, InspectionToDate As Date, agendamentorId As Long, MailSentDate As Date, MailStatus As String, API_MailStatus As String, productID As Integer, objectId As Long) As List(Of BLInspectionMails)
        <OperationContract()>
        Function GetInspectionMailsById(Id As Long) As BLInspectionMails
        <OperationContract()>
        Function ResendInspectionMail(loMail As BLInspectionMails) As Boolean
        <OperationContract()>
        Function RefershInspectionProductChecklist(managementId As Long) As Boolean
        <OperationContract()>
        Function GetAllDocNoProductMappingByDocNoId(docNoId As Long) As List(Of BLDocNo_ProductMapping)
        <OperationContract()>
        Function InsertDocNoProductMappingByDocNoId(docNoId As Long, lstDocProduct As List(Of BLDocNo_ProductMapping)) As Boolean
        <OperationContract()>
        Function DeleteDocNoProductMappingByDocNoId(docNoId As Long) As Boolean
        <OperationContract()>
        Function CheckDocumentTypeExist(DocumentType As String, year As Integer, Id As Long) As Boolean
        <OperationContract()>
        Function GetDocumentTypeProducts(DocumentType As String, year As Integer, Id As Long) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function GetAllCompanyAddressRegionsByClientAddressId(clientAddressId As Long) As List(Of BLCompanyAddressRegions)
        <OperationContract()>
        Function GetAllCompanyRegionsByClientID(ClientID As Integer, clientAddressId As Long) As List(Of Integer)
        <OperationContract()>
        Function InsertCompanyAddressRegionsByclientAddressId(clientAddressId As Long, lstCompanyAddress As List(Of BLCompanyAddressRegions)) As Boolean
        <OperationContract()>
        Function DeleteCompanyAddressRegionsByclientAddressId(clientAddressId As Long) As Boolean
        <OperationContract()>
        Function InsertCompanyBranchUsers(EmployeeId As Integer, ClientAddressId As Integer, CreatedUserId As Integer) As Boolean
        <OperationContract()>
        Function getCompanyBranchUsersId(EmployeeId As Integer, ClientAddressId As Integer) As Integer
        <OperationContract()>
        Function DeleteCompanyBranchUsers(CompanyBranchUsersId As Long) As Boolean
    End Interface
End Namespace
