Imports TELTATRA.Business
Imports PI.Business

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Exposes the configuration lookups and their maintenance as a WCF contract, covering request
    ''' types, currencies, EAC reference values, Ecnomic activities, risk factors, equipment,
    ''' natureza, entity types, document numbering, titles, parse text, postal codes, email
    ''' templates, gas types and import logs. Only members marked OperationContract are published to
    ''' clients, and WCF requires each published operation name in the contract to be unique.
    ''' </summary>
    <ServiceContract()>
    Public Interface IConfiguration
        ''' <summary>
        ''' Each operation is request-reply. Every ByRef parameter in these signatures is sent to
        ''' the service, and its final value comes back in the reply message, so a client gets the
        ''' return value and the updated argument from a single call.
        ''' </summary>
        <OperationContract()>
        Function GetRequestType() As List(Of BLRequestType)
        ''' <summary>
        ''' GetRequestTypeByID returns a List rather than one BLRequestType, so callers must handle
        ''' an empty list or one with several items. The ById lookups for currency, EAC reference
        ''' value, Ecnomic activities, risk factor, pass cutoff configuration and entity types have
        ''' the same list shape. The equipment, natureza, postal code, title and parse lookups
        ''' return a single object.
        ''' </summary>
        <OperationContract()>
        Function GetRequestTypeByID(pID As Long) As List(Of BLRequestType)
        ''' <summary>
        ''' messageKey is ByRef, so the string the service leaves in it travels back alongside the
        ''' Long result. The Update, currency, EAC reference value, DocNoManager, title, parse,
        ''' parse style and gas type saves follow this same result-plus-messageKey pattern.
        ''' </summary>
        <OperationContract()>
        Function InsertRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
        ''' <summary>
        ''' The GetPaging operations take pageIndex and pageSize, return one page as a list and hand
        ''' recordCount back ByRef. filterCondition and Sorting are plain strings, and this contract
        ''' fixes no format for them.
        ''' </summary>
        <OperationContract()>
        Function GetPagingRequestType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLRequestType)
        ''' <summary>
        ''' Delete results are not uniform across this contract. This one returns Long, while
        ''' Ecnomic activities, equipment, equipment type, natureza, entity types, postal code,
        ''' email template, gas type and pass cutoff deletes return String, and DeleteDocNoManager
        ''' returns Boolean. Each result must be read by its own signature.
        ''' </summary>
        <OperationContract()>
        Function DeleteRequestType(RequestTypeID As Long) As Long
        <OperationContract()>
        Function GetCurrency() As List(Of BLCurrency)
        <OperationContract()>
        Function GetCurrencyByID(pID As Long) As List(Of BLCurrency)
        <OperationContract()>
        Function InsertCurrency(pData As BLCurrency, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateCurrency(pData As BLCurrency, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetPagingCurrency(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCurrency)
        <OperationContract()>
        Function DeleteCurrency(CurrencyID As Long) As Long
        <OperationContract()>
        Function GetAllCurrencies() As List(Of BLCurrency)
        <OperationContract()>
        Function GetEACReferenceValue(pId As Long) As List(Of BLEACReferenceValue)
        <OperationContract()>
        Function InsertEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long
        ''' <summary>
        ''' DeleteEACReferenceValue needs both pId and pEconomicActivityId, so a caller holding only
        ''' the row id cannot call it.
        ''' </summary>
        <OperationContract()>
        Function DeleteEACReferenceValue(pId As Long, pEconomicActivityId As Long) As Long
        ''' <summary>
        ''' Unlike the request type and currency paging calls, GetPagingEACReferenceValue has no
        ''' Sorting parameter, so callers cannot choose an order through this contract.
        ''' </summary>
        <OperationContract()>
        Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue)
        <OperationContract()>
        Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue)
        <OperationContract()>
        Function GetAllFilterData(searchText As String) As List(Of BLEACReferenceValue)
        ''' <summary>
        ''' This call pages differently from the GetPaging operations. It takes searchText and a
        ''' startIndex instead of a pageIndex, and it returns its count through ByRef dataCount
        ''' rather than recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllEcnomicActivities(searchText As String, startIndex As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities)
        ''' <summary>
        ''' The Ecnomic activities insert, update and delete return String instead of an id or
        ''' count, and they have no messageKey parameter.
        ''' </summary>
        <OperationContract()>
        Function InsertEcnomicActivities(ecnomicActivitiesEntity As BLEcnomicActivities) As String
        <OperationContract()>
        Function UpdateEcnomicActivities(ecnomicActivitiesEntity As BLEcnomicActivities) As String
        <OperationContract()>
        Function GetEcnomicActivities(EcnomicActivitiesID As Long) As List(Of BLEcnomicActivities)
        <OperationContract()>
        Function DeleteEcnomicActivities(economicActivitiesID As Long) As String
        ''' <summary>
        ''' The CheckDuplication operations take the value to test together with a record id and
        ''' answer with a number or Boolean. The contract gives that result no fixed meaning, so
        ''' callers must interpret it as the service implementation defines.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForEcnomicActivitiesCode(code As String, ecnomicActivitiesId As Long) As Integer
        <OperationContract()>
        Function CheckDuplicationForEcnomicActivities(Description As String, ecnomicActivitiesId As Long) As Integer
        <OperationContract()>
        Function GetPagingEconomicActivities(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEcnomicActivities)
        <OperationContract()>
        Function GetAllRiskFactor() As List(Of BLRiskFactor)
        ''' <summary>
        ''' GetAllRiskScaleValue returns BLRiskFactor items keyed by an Integer RiskFactorId. The
        ''' scale entries therefore share the risk factor type rather than having a type of their
        ''' own.
        ''' </summary>
        <OperationContract()>
        Function GetAllRiskScaleValue(RiskFactorId As Integer) As List(Of BLRiskFactor)
        ''' <summary>
        ''' The risk factor and its scale entries arrive together in one request, with the scale
        ''' sent as a List(Of BLRiskFactor). UpdateRiskFactor additionally carries pEditRiskFactCode
        ''' to identify the code being edited.
        ''' </summary>
        <OperationContract()>
        Function InsertRiskFactor(pEntity As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long
        <OperationContract()>
        Function UpdateRiskFactor(pEnitty As BLRiskFactor, pEditRiskFactCode As Integer, Riskscale As List(Of BLRiskFactor)) As Long
        <OperationContract()>
        Function CheckDuplicationRisk(pCode As Integer, pDescription As String) As Long
        <OperationContract()>
        Function DeleteRisk(pCode As Integer) As Long
        <OperationContract()>
        Function GetRiskFactor(pCode As Integer) As List(Of BLRiskFactor)
        <OperationContract()>
        Function GetPagingRiskFactor(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRiskFactor)
        ''' <summary>
        ''' One operation covers both insert and update and returns an Integer. Equipment, equipment
        ''' history and natureza use the same single-save shape, though natureza returns Long.
        ''' </summary>
        <OperationContract()>
        Function SaveORUpdateEquipmentType(data As BLEquipmentType) As Integer
        <OperationContract()>
        Function GetEquipmentTypeById(equipmentTypeId As Integer) As BLEquipmentType
        <OperationContract()>
        Function GetEquipmentsType() As List(Of BLEquipmentType)
        <OperationContract()>
        Function DeleteEquipmentType(EquipmentTypeId As Long) As String
        <OperationContract()>
        Function CheckDuplicationForEquipmentType(code As String, equipmentTypeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingEquipmentType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipmentType)
        <OperationContract()>
        Function SaveORUpdateEquipment(data As BLEquipment) As Integer
        <OperationContract()>
        Function SaveORUpdateEquipmentHistory(data As BLEquipmentHistory) As Integer
        <OperationContract()>
        Function GetEquipmentById(equipmentId As Integer) As BLEquipment
        <OperationContract()>
        Function GetEquipments() As List(Of BLEquipment)
        <OperationContract()>
        Function DeleteEquipment(EquipmentId As Long) As String
        ''' <summary>
        ''' DeleteEquipmentHistory takes an EquipmentId, not a history id.
        ''' </summary>
        <OperationContract()>
        Function DeleteEquipmentHistory(EquipmentId As Long) As String
        <OperationContract()>
        Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment)
        <OperationContract()>
        Function DeletePassCutoffConfiguration(pId As Long) As String
        <OperationContract()>
        Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration)
        <OperationContract()>
        Function GetAllPassCutoffConfiguration(id_product As Long) As List(Of BLPassCutoffConfiguration)
        ''' <summary>
        ''' userid comes before the usual paging arguments here. Positional callers must pass it
        ''' first, or the page values shift by one place.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPassCutoffConfiguration(userid As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration)
        <OperationContract()>
        Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration)
        ''' <summary>
        ''' Both messageKey and fieldKey are ByRef, so the service can return two strings with the
        ''' Long result. InsertEntityTypes and UpdateEntityTypes carry the same pair but return
        ''' String.
        ''' </summary>
        <OperationContract()>
        Function InsertPassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function UpdatePassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function GetAllNaturezas() As List(Of BLNatureza)
        <OperationContract()>
        Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long
        <OperationContract()>
        Function GetNaturezaById(naturezaId As Integer) As BLNatureza
        <OperationContract()>
        Function DeleteNatureza(naturezaId As Long) As String
        <OperationContract()>
        Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer
        <OperationContract()>
        Function GetPagingNatureza(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza)
        <OperationContract()>
        Function GetAllEntityTypes() As List(Of BLEntityType)
        <OperationContract()>
        Function GetEntityTypesInfo() As List(Of BLEntityType)
        ''' <summary>
        ''' DataContractSerializer writes a Char as its numeric character code. Non-.NET clients of
        ''' GetByEntityTypes and CheckDuplicationForEntityType therefore exchange a number, not a
        ''' one-letter string.
        ''' </summary>
        <OperationContract()>
        Function GetByEntityTypes(pEntityType As Char) As List(Of BLEntityType)
        <OperationContract()>
        Function InsertEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String
        <OperationContract()>
        Function GetEntityTypes(pEntityTypeId As Long) As List(Of BLEntityType)
        <OperationContract()>
        Function UpdateEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String
        <OperationContract()>
        Function DeletesEntityTypes(pEntityTypeId As Long) As String
        <OperationContract()>
        Function FilterEntityType(description As String) As List(Of BLEntityType)
        <OperationContract()>
        Function CheckDuplicationForEntityTypeDescription(Description As String, ID As Integer) As Integer
        <OperationContract()>
        Function CheckDuplicationForEntityType(EntityType As Char, ID As Integer) As Integer
        <OperationContract()>
        Function GetPagingEntityTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEntityType)
        <OperationContract()>
        Function SaveDocNoManager(pDocNoManager As BLDocNoManager, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetDocNoManager(pDocNoManagerID As Long) As BLDocNoManager
        <OperationContract()>
        Function DeleteDocNoManager(pDocNoManager As Long) As Boolean
        ''' <summary>
        ''' Document number management paging takes no filter or sort string, only pageIndex,
        ''' pageSize and ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetPagingDocumentNumberManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLDocNoManager)
        <OperationContract()>
        Function GetAllDocumentTypes() As List(Of String)
        ''' <summary>
        ''' Two DateTime arguments are sent with their DateTimeKind preserved by the serializer, so
        ''' a Local value arrives carrying the sender's offset. The call returns the document number
        ''' as a String, and GetDocumentNoExist checks by DocType alone.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentNo(DocType As String, EmployeeId As Long, InspectionCreateddate As DateTime, Inspectionscheduledate As DateTime, productId As Integer) As String
        <OperationContract()>
        Function GetDocumentNoExist(DocType As String) As Boolean
        <OperationContract()>
        Function SaveTitle(entity As BLTitle, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetTitle(p_TitleId As Long) As BLTitle
        <OperationContract()>
        Function DeleteTitle(p_TitleId As Long) As Long
        ''' <summary>
        ''' filterContition is spelled this way in the title and parse paging signatures and in the
        ''' import log queries. Clients that bind by parameter name must use that spelling.
        ''' </summary>
        <OperationContract()>
        Function GetTitlePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLTitle)
        <OperationContract()>
        Function SaveParse(entity As BLParseText, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetParse(p_TitleId As Long) As BLParseText
        <OperationContract()>
        Function DeleteParse(p_TitleId As Long) As Long
        <OperationContract()>
        Function GetParsePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLParseText)
        <OperationContract()>
        Function GetMaxSortNo(Id As Long, PlaceHolderText As String) As Long
        <OperationContract()>
        Function SaveParseTextStyle(entity As BLParseTextStyle, ByRef messageKey As String) As Long
        ''' <summary>
        ''' IsExisParseStyle takes three separate ids (style, parse table, inspection type) and
        ''' answers with a Boolean.
        ''' </summary>
        <OperationContract()>
        Function IsExisParseStyle(parsestyleId As Integer, PraseTableId As Integer, InspectionTypeId As Integer) As Boolean
        <OperationContract()>
        Function GetDataByParseTableId(ParseTextId As Integer) As List(Of BLParseTextStyle)
        <OperationContract()>
        Function GetParseStyleById(p_ParseStyleId As Long) As BLParseTextStyle
        <OperationContract()>
        Function DeleteParseStyleByid(p_ParseStyleId As Long) As Long
        ''' <summary>
        ''' GetPagingAssetNumber pages over BLEstablishment records, not a type of its own.
        ''' </summary>
        <OperationContract()>
        Function GetPagingAssetNumber(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
        <OperationContract()>
        Function GetPagingPostalCode(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPostalCode)
        <OperationContract()>
        Function GetPagingPostalCodePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPostalCode)
        <OperationContract()>
        Function GetAllCountrys() As List(Of BLCountry)
        <OperationContract()>
        Function DeletesPostalCode(ParamId As Long) As String
        <OperationContract()>
        Function GetPostalCodeById(ParamID As Integer) As BLPostalCode
        <OperationContract()>
        Function CheckDuplicationForPostalCodeCode(Code As String, locality As String, ID As Integer) As Integer
        <OperationContract()>
        Function InsertPostalCode(ParamPostalcode As BLPostalCode) As Long
        <OperationContract()>
        Function UpdatePostalCode(ParamPostalcode As BLPostalCode) As Long
        ''' <summary>
        ''' ID_Country is Nullable(Of Integer), so a caller may send Nothing instead of a country
        ''' id.
        ''' </summary>
        <OperationContract()>
        Function GetAllPostalCodeByCountryId(ID_Country As Nullable(Of Integer)) As List(Of BLPostalCode)
        ''' <summary>
        ''' GetAllPostalCode and GetAllDDAddressRepository take existingRecordCount instead of a
        ''' page index. GetAllAddressRepository uses pageindex, so the two address calls are not
        ''' interchangeable.
        ''' </summary>
        <OperationContract()>
        Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of Business.PostalcodeIpad)
        <OperationContract()>
        Function GetAllDDAddressRepository(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories)
        <OperationContract()>
        Function GetAllAddressRepository(searchText As String, pageindex As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories)
        <OperationContract()>
        Function GetLocalidebyPostalCode(ID_PostalCode As Long) As String
        <OperationContract()>
        Function GetPostalCodeForResources(ID_PostalCode As Long) As BLPostalCode
        <OperationContract()>
        Function GetPostalCodeIDbyPostalCode(PostalCode As String) As BLPostalCode
        <OperationContract()>
        Function GetallEmailTemplate() As List(Of BLEmailTemplate)
        <OperationContract()>
        Function GetEmailTypeID(code As String) As String
        ''' <summary>
        ''' The email template paging uses its own naming: Pageno, PageSize and ByRef PageCount,
        ''' plus technicianID and IsStatic.
        ''' </summary>
        <OperationContract()>
        Function GetPagingEmailTemplate(technicianID As Long, Pageno As Integer, PageSize As Integer, ByRef PageCount As Integer, filter As String, IsStatic As Boolean) As List(Of BLEmailTemplate)
        <OperationContract()>
        Function GetEmailTemplateById(templateId As Integer) As BLEmailTemplate
        <OperationContract()>
        Function DeleteEmailTemplateById(templateId As Integer) As String
        <OperationContract()>
        Function UpdateEmailTemplateById(templateId As BLEmailTemplate) As Long
        ''' <summary>
        ''' productId and checkListId are Integer?, so either may be sent as Nothing.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationEmailTemplate(TempateId As Integer, Description As String, productId As Integer?, checkListId As Integer?) As Boolean
        <OperationContract()>
        Function SaveGasType(entity As BLGasType, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetGasType(GasTypeId As Long) As BLGasType
        <OperationContract()>
        Function GetPagingGasType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLGasType)
        <OperationContract()>
        Function DeleteGasType(GasTypeId As Long) As String
        ''' <summary>
        ''' Import log paging adds an ImportFromDate to ImportToDate range on top of the usual
        ''' paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetImportedDataByPaging(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ScheduleImportLog)
        <OperationContract()>
        Function GetQuarterlyObjectiveImportByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImport)
        <OperationContract()>
        Function GetQuarterlyObjectiveImportDetailsByPaging(ID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImportDetails)
        ''' <summary>
        ''' WCF forbids two operations with the same name in one contract, so this overload is
        ''' published as GetQuarterlyObjectiveImportDetailsByPaging2. .NET callers sharing this
        ''' interface still pick it by its argument list, while clients built from service metadata
        ''' see the name ending in 2.
        ''' </summary>
        <OperationContract(Name:="GetQuarterlyObjectiveImportDetailsByPaging2")>
        Function GetQuarterlyObjectiveImportDetailsByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long) As Boolean
        ''' <summary>
        ''' DoRollBack takes the user, client, vertical and language ids plus importId, and reports
        ''' only a Boolean.
        ''' </summary>
        <OperationContract()>
        Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean
        <OperationContract()>
        Function GetInvoiceObjectPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)
        ''' <summary>
        ''' The entity id parameter is spelled endityId in this operation.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceEntityPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, endityId As Long) As List(Of BLInvoiceReport)
        ''' <summary>
        ''' The return type is qualified as PI.Business.BLEntity, so that namespace's BLEntity is
        ''' the one bound here.
        ''' </summary>
        <OperationContract()>
        Function GetPagingEntityPopup(EntityType As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Business.BLEntity)
        <OperationContract()>
        Function GetEntityTypeByID(EntityTypeID As Long) As String
        ''' <summary>
        ''' GetEntityByEntityTypeID and GetObject have identical signatures and both return
        ''' BLInvoiceReport lists, so callers must choose by name.
        ''' </summary>
        <OperationContract()>
        Function GetEntityByEntityTypeID(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport)
        <OperationContract()>
        Function GetObject(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport)
        <OperationContract()>
        Function GetCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLInvoiceReport)
        <OperationContract()>
        Function GetReport() As List(Of PIList)
        <OperationContract()>
        Function GetEntityPopupData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities)
        <OperationContract()>
        Function GetPagingObjectPopup(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAssociatedEntities)
    End Interface
End Namespace
