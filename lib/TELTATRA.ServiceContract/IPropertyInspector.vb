Imports TELTATRA.Business
Imports PI.Entity
Imports BLPIServiceTypes = TELTATRA.Business.BLPIServiceTypes

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Partial Public Interface IPropertyInspector
        Inherits IOBeServices, ICoreBusinessService
        ''' <summary>
        ''' The name is the plural DeleteAccessLevels, with a Long id and a String result.
        ''' DeleteAccessLevel further down takes an Integer and returns a Long, so they are separate
        ''' operations with different result handling.
        ''' </summary>
        <OperationContract()>
        Function DeleteAccessLevels(AccessLevelID As Long) As String
        ''' <summary>
        ''' Even a single id yields a List, so callers read the list rather than receive one object.
        ''' </summary>
        <OperationContract()>
        Function GetAccessLevel(AccessLevelID As Long) As List(Of BLAccessLevel)
        <OperationContract()>
        Function GetAllAccessLevels() As List(Of BLAccessLevel)
        ''' <summary>
        ''' The element type is the same BLAccessLevel as in GetAllAccessLevels, so both results
        ''' bind to the same client code.
        ''' </summary>
        <OperationContract()>
        Function GetAccessLevelsForDropDown() As List(Of BLAccessLevel)
        ''' <summary>
        ''' New and updated rows arrive as two separate lists, and one Boolean reports both. The
        ''' overload named SaveAccessLevel2 takes scalar fields instead, and the Name attribute is
        ''' what keeps the two apart on the wire.
        ''' </summary>
        <OperationContract()>
        Function SaveAccessLevel(lstAccesslevelNew As List(Of BLAccessLevel), lstAccesslevelUpdate As List(Of BLAccessLevel)) As Boolean
        ''' <summary>
        ''' messageKey is ByRef: the caller's string is sent, and the service's final value returns
        ''' in the reply next to the Long.
        ''' </summary>
        <OperationContract()>
        Function InsertAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
        ''' <summary>
        ''' This follows the InsertAccessLevel pattern: the whole entity goes in, and a Long plus a
        ''' ByRef messageKey come out.
        ''' </summary>
        <OperationContract()>
        Function UpdateAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
        ''' <summary>
        ''' pId is an Integer, so ids above 2147483647, which GetAccessLevel accepts as a Long,
        ''' cannot be passed here.
        ''' </summary>
        <OperationContract()>
        Function DeleteAccessLevel(pId As Integer) As Long
        ''' <summary>
        ''' The Insert operations for SHLOK_UI access levels use the same
        ''' entity-plus-ByRef-messageKey shape as the access-level inserts above.
        ''' </summary>
        <OperationContract()>
        Function InsertSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
        ''' <summary>
        ''' The delete takes an Integer pId, while the lookups below use Long ids.
        ''' </summary>
        <OperationContract()>
        Function DeleteSHLOK_UI_AccessLevels(pId As Integer) As Long
        ''' <summary>
        ''' Two keys are required together, IdShlok_UI and GroupId, so a caller cannot fetch by
        ''' either one alone.
        ''' </summary>
        <OperationContract()>
        Function GetSHLOK_UI_AccessLevel(IdShlok_UI As Long, GroupId As Long) As BL_SHLOK_UI_AccessLevels
        ''' <summary>
        ''' The list is filtered by GroupId alone.
        ''' </summary>
        <OperationContract()>
        Function GetAllSHLOK_UI_AccessLevel(GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        ''' <summary>
        ''' The delete takes an Integer id and returns a Long, matching DeleteSHLOK_UI_AccessLevels.
        ''' </summary>
        <OperationContract()>
        Function DeleteSHLOK_UI(pId As Integer) As Long
        <OperationContract()>
        Function UpdateSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        ''' <summary>
        ''' Insert and Update share the entity-plus-ByRef-messageKey shape, so callers must read
        ''' messageKey from the reply in both.
        ''' </summary>
        <OperationContract()>
        Function InsertSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        ''' <summary>
        ''' uiType is the nested enum BLSHLOK_UI.UI_Type, and only its defined members can be
        ''' serialized. GetAllEnterpriseShlokUI further down uses a different enum,
        ''' PI.Entity.UI_Type.
        ''' </summary>
        <OperationContract()>
        Function GetAllSHLOK_UI(clientId As Integer, uiType As BLSHLOK_UI.UI_Type) As List(Of BLSHLOK_UI)
        <OperationContract()>
        Function GetSHLOK_UI(IdSHLOK_UI As Long) As BLSHLOK_UI
        ''' <summary>
        ''' The signature and return type match GetClientProj, so the two differ only by operation
        ''' name.
        ''' </summary>
        <OperationContract()>
        Function GetProjectName(Technicoid As Long) As List(Of CHLiteProjects)
        <OperationContract()>
        Function GetClientProj(TechnicoId As Long) As List(Of CHLiteProjects)
        ''' <summary>
        ''' projectid is Integer while Technicoid is Long, and both are required.
        ''' </summary>
        <OperationContract()>
        Function GetGroupObjectName(projectid As Integer, Technicoid As Long) As List(Of BLProjectObjects)
        ''' <summary>
        ''' gObjectID narrows GetGroupObjectName's inputs. All three ids must be sent.
        ''' </summary>
        <OperationContract()>
        Function GetObjectName(projectid As Integer, gObjectID As Integer, Technicoid As Long) As List(Of BLProjectObjects)
        ''' <summary>
        ''' The parameter order differs from the methods above: Gobjectid, TechnicoId and Projectid.
        ''' TechnicoId is Integer here but Long in GetProjectName.
        ''' </summary>
        <OperationContract()>
        Function GetServiceName(Gobjectid As Integer, TechnicoId As Integer, Projectid As Integer) As List(Of BLServiceInfo)
        ''' <summary>
        ''' A single Long comes back for the project, with no list.
        ''' </summary>
        <OperationContract()>
        Function GetNature(projectid As Integer) As Long
        ''' <summary>
        ''' The zonas are keyed by AgendamentorId, whose capital A is the element name on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetZonaName(AgendamentorId As Integer) As List(Of BLZona)
        ''' <summary>
        ''' There are no parameters. The plural version returns a list of BLZona, and AddZona
        ''' returns one.
        ''' </summary>
        <OperationContract()>
        Function AddZonas() As List(Of BLZona)
        <OperationContract()>
        Function AddZona() As BLZona
        ''' <summary>
        ''' A whole list is sent in one request, and one Boolean reports the outcome.
        ''' </summary>
        <OperationContract()>
        Function InsertZona(lstzona As List(Of BLZona)) As Boolean
        ''' <summary>
        ''' Both the zone id and AgendaMendorid are required, and the latter keeps that spelling as
        ''' its wire element name.
        ''' </summary>
        <OperationContract()>
        Function DeleteZona(zoneid As Integer, AgendaMendorid As Integer) As Boolean
        <OperationContract()>
        Function GetAllClientTypes() As List(Of BLClientType)
        ''' <summary>
        ''' Insert returns a String. The Data variant below adds a ByRef messageKey for a second
        ''' text value.
        ''' </summary>
        <OperationContract()>
        Function InsertClientTypes(clientEntity As BLClientType) As String
        ''' <summary>
        ''' This is the variant of InsertClientTypes that also carries messageKey back in the reply.
        ''' </summary>
        <OperationContract()>
        Function InsertClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
        <OperationContract()>
        Function UpdateClientTypes(clientEntity As BLClientType) As String
        ''' <summary>
        ''' This is the ByRef messageKey variant of UpdateClientTypes.
        ''' </summary>
        <OperationContract()>
        Function UpdateClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
        ''' <summary>
        ''' ClientTypeId is Long here, but CheckDuplicationForClientType takes an Integer id.
        ''' </summary>
        <OperationContract()>
        Function GetClientType(ClientTypeId As Long) As BLClientType
        ''' <summary>
        ''' The delete reports through a String rather than a Boolean.
        ''' </summary>
        <OperationContract()>
        Function DeleteClientTypes(ClientTypeId As Long) As String
        ''' <summary>
        ''' The filter is a single description String.
        ''' </summary>
        <OperationContract()>
        Function FilterClientType(description As String) As List(Of BLClientType)
        ''' <summary>
        ''' Along with the description, the record's own id is passed as an Integer, which limits it
        ''' to 2147483647.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForClientType(description As String, clienttypeId As Integer) As Integer
        ''' <summary>
        ''' The common paging shape is pageIndex, pageSize, a ByRef recordCount, then
        ''' filterCondition and Sorting as strings. recordCount is returned in the reply. Filter and
        ''' sort arrive as raw text, so their syntax is agreed outside the contract.
        ''' </summary>
        <OperationContract()>
        Function GetPagingClientType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLClientType)
        <OperationContract()>
        Function GetAllCoverages() As List(Of BLCoverage)
        ''' <summary>
        ''' As with client types, Insert and Update return String and pass the whole entity.
        ''' </summary>
        <OperationContract()>
        Function InsertCoverages(CoverageEntity As BLCoverage) As String
        <OperationContract()>
        Function UpdateCoverages(CoverageEntity As BLCoverage) As String
        ''' <summary>
        ''' Even by id, a List of coverages comes back.
        ''' </summary>
        <OperationContract()>
        Function GetCoverage(CoverageId As Long) As List(Of BLCoverage)
        <OperationContract()>
        Function DeleteCoverages(CoverageId As Long) As String
        <OperationContract()>
        Function FilterCoverage(description As String) As List(Of BLCoverage)
        ''' <summary>
        ''' This takes the description and an Integer CoverageId, the same shape as the client type
        ''' check.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCoverage(description As String, CoverageId As Integer) As Integer
        ''' <summary>
        ''' The paging shape matches GetPagingClientType without a Sorting argument.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCoverage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCoverage)
        ''' <summary>
        ''' Because of the alias at the top of the file, BLPIServiceTypes here means
        ''' TELTATRA.Business.BLPIServiceTypes, not the PI.Entity type of the same name. That alias
        ''' settles which of the two imported namespaces supplies the type.
        ''' </summary>
        <OperationContract()>
        Function GetAllPIServiceTypes(enterpriseId As Integer) As List(Of BLPIServiceTypes)
        ''' <summary>
        ''' This takes the Business BLPIServiceTypes. The overload after it takes the PI.Entity
        ''' type.
        ''' </summary>
        <OperationContract()>
        Function InsertPIServcieTypes(PIServcieTypeEntity As BLPIServiceTypes) As String
        ''' <summary>
        ''' WCF needs each operation name to be unique, so this overload is published as
        ''' InsertPIServcieTypes2. It takes PI.Entity.BLPIServiceTypes plus IsMenuImageUpdate.
        ''' </summary>
        <OperationContract(Name:="InsertPIServcieTypes2")>
        Function InsertPIServcieTypes(PIServcieTypeEntity As PI.Entity.BLPIServiceTypes, IsMenuImageUpdate As Boolean) As String
        ''' <summary>
        ''' Update takes the Business type, so callers holding the PI.Entity type must convert it
        ''' first.
        ''' </summary>
        <OperationContract()>
        Function UpdatePIServcieTypes(entity As BLPIServiceTypes) As String
        ''' <summary>
        ''' This is the Long-id form. The overload after it adds clientId.
        ''' </summary>
        <OperationContract()>
        Function GetPIServcieType(PIServiceTypeId As Long) As List(Of BLPIServiceTypes)
        ''' <summary>
        ''' Published as GetPIServcieType2, this form takes a clientId and returns PI.Entity items
        ''' rather than Business items.
        ''' </summary>
        <OperationContract(Name:="GetPIServcieType2")>
        Function GetPIServcieType(clientId As Integer, PIServiceTypeId As Long) As List(Of PI.Entity.BLPIServiceTypes)
        ''' <summary>
        ''' The parameter is named productId, yet the result is a single BLPIServiceTypes rather
        ''' than a list.
        ''' </summary>
        <OperationContract()>
        Function GetPIServiceTypeByID(productId As Long) As BLPIServiceTypes
        <OperationContract()>
        Function DeletePIServcieTypes(PIServiceTypeId As Long) As String
        <OperationContract()>
        Function FilterPIServcieTypes(description As String) As List(Of BLPIServiceTypes)
        ''' <summary>
        ''' pCode is ByRef and travels back next to the Integer result.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForPIServcieTypes(description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Integer
        ''' <summary>
        ''' Published as CheckDuplicationForPIServcieTypes2, this form adds clientID and returns a
        ''' Tuple of Integer and String while still passing pCode ByRef. Two string values can
        ''' therefore come back.
        ''' </summary>
        <OperationContract(Name:="CheckDuplicationForPIServcieTypes2")>
        Function CheckDuplicationForPIServcieTypes(clientID As Integer, description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Tuple(Of Integer, String)
        ''' <summary>
        ''' ProjectId is the only input here.
        ''' </summary>
        <OperationContract()>
        Function GetProjectObjectForProjectIdforServiceExecution(ProjectId As Integer) As List(Of BLProjectObjects)
        ''' <summary>
        ''' Both ids are Integer and carry the p prefix in their wire names.
        ''' </summary>
        <OperationContract()>
        Function GetProjectObjectsFilter(pProjectId As Integer, pTechnicoId As Integer) As List(Of BLProjectObjects)
        ''' <summary>
        ''' The paging shape matches GetPagingCoverage, without Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPIServiceType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function GetAllCivilStatus() As List(Of BLCivilStatus)
        ''' <summary>
        ''' The parameter is named clientEntity although its type is BLCivilStatus. The name is only
        ''' the wire element name.
        ''' </summary>
        <OperationContract()>
        Function InsertCivilStatus(clientEntity As BLCivilStatus) As String
        <OperationContract()>
        Function UpdateCivilStatus(clientEntity As BLCivilStatus) As String
        ''' <summary>
        ''' Even by id, a List comes back.
        ''' </summary>
        <OperationContract()>
        Function GetCivilStatus(CivilStatusId As Long) As List(Of BLCivilStatus)
        <OperationContract()>
        Function DeleteCivilStatus(CivilStatusID As Long) As String
        <OperationContract()>
        Function FilterCivilStatus(description As String) As List(Of BLCivilStatus)
        ''' <summary>
        ''' This takes the description and an Integer id, in the same order as the other duplication
        ''' checks.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCivilStatus(description As String, civilstatusId As Integer) As Integer
        ''' <summary>
        ''' This uses the same four-argument paging shape as the other masters without Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCivilStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCivilStatus)
        <OperationContract()>
        Function GetAllCountrys() As List(Of BLCountry)
        ''' <summary>
        ''' Unlike most masters, Insert and Update carry a ByRef message, so a second string comes
        ''' back with the String result.
        ''' </summary>
        <OperationContract()>
        Function InsertCountry(clientEntity As BLCountry, ByRef message As String) As String
        <OperationContract()>
        Function UpdateCountry(clientEntity As BLCountry, ByRef message As String) As String
        <OperationContract()>
        Function GetCountry(CountryId As Long) As List(Of BLCountry)
        ''' <summary>
        ''' DeleteCountry takes a Long and returns a String. V3DeleteCountry further down takes an
        ''' Integer and returns a Boolean.
        ''' </summary>
        <OperationContract()>
        Function DeleteCountry(CountryId As Long) As String
        <OperationContract()>
        Function FilterCountry(description As String) As List(Of BLCountry)
        ''' <summary>
        ''' This includes Sorting as a fifth paging argument, like the client type paging.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCountry(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCountry)
        <OperationContract()>
        Function GetAllTechnicoTypes() As List(Of BLTechnicoType)
        ''' <summary>
        ''' Technico types are inserted and updated as whole entities with a String result.
        ''' </summary>
        <OperationContract()>
        Function InsertTechnicoType(clientEntity As BLTechnicoType) As String
        <OperationContract()>
        Function UpdateTechnicoType(clientEntity As BLTechnicoType) As String
        ''' <summary>
        ''' This returns a single BLTechnicoType, while most master Gets return lists.
        ''' </summary>
        <OperationContract()>
        Function GetTechnicoType(TechnicoTypeId As Long) As BLTechnicoType
        <OperationContract()>
        Function DeleteTechnicoType(TechnicoTypeId As Long) As String
        <OperationContract()>
        Function FilterTechnicoType(description As String) As List(Of BLTechnicoType)
        ''' <summary>
        ''' The id is an Integer, so ids above 2147483647 cannot be checked.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTechnicoTypes(description As String, TechnicoTypeId As Integer) As Integer
        ''' <summary>
        ''' The arguments are named jtStartIndex, jtPageSize, ByRef pageCount, name and jtSorting.
        ''' Only their positions match the other paging operations, and their names are the wire
        ''' element names.
        ''' </summary>
        <OperationContract()>
        Function GetPagingTechnicoTypes(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of BLTechnicoType)
        <OperationContract()>
        Function GetAllObjectAttributes() As List(Of BLObjectAttribute)
        <OperationContract()>
        Function InsertObjectAttribute(clientEntity As BLObjectAttribute) As String
        <OperationContract()>
        Function UpdateObjectAttribute(clientEntity As BLObjectAttribute) As String
        ''' <summary>
        ''' The parameter keeps the spelling ObjectAttribulteId, and since parameter names are XML
        ''' element names, correcting it would change the message.
        ''' </summary>
        <OperationContract()>
        Function GetObjectAttribute(ObjectAttribulteId As Long) As List(Of BLObjectAttribute)
        <OperationContract()>
        Function DeleteObjectAttribute(ObjectAttributeId As Long) As String
        ''' <summary>
        ''' Both the id and the result are Long here, where most duplication checks use Integer.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForObjectAttribute(Description As String, ObjectAttributeId As Long) As Long
        ''' <summary>
        ''' The name starts with Filtered rather than Filter, and it takes the description string.
        ''' </summary>
        <OperationContract()>
        Function FilteredObjectAttribute(Description As String) As List(Of BLObjectAttribute)
        ''' <summary>
        ''' This uses the four-argument paging shape without Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingObjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLObjectAttribute)
        <OperationContract()>
        Function GetAllRegions() As List(Of BLRegions)
        <OperationContract()>
        Function InsertRegions(regionEntity As BLRegions) As String
        <OperationContract()>
        Function UpdateRegions(regionEntity As BLRegions) As String
        ''' <summary>
        ''' Even by id, a List of regions comes back.
        ''' </summary>
        <OperationContract()>
        Function GetRegion(regionID As Long) As List(Of BLRegions)
        <OperationContract()>
        Function DeleteRegions(regionID As Long) As String
        <OperationContract()>
        Function FilteredRegions(description As String) As List(Of BLRegions)
        ''' <summary>
        ''' This takes the description and an Integer regionId.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForRegions(description As String, regionId As Integer) As Integer
        <OperationContract()>
        Function GetPagingRegions(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRegions)
        <OperationContract()>
        Function GetAllRelatorioTypes() As List(Of BLRelatorioType)
        ''' <summary>
        ''' There are no parameters. A single id fetch follows as GetCodeTRICEA.
        ''' </summary>
        <OperationContract()>
        Function GetAllCodeTRICEA() As List(Of BLCodeTRICEA)
        <OperationContract()>
        Function GetCodeTRICEA(CodeTRICEAID As Long) As List(Of BLCodeTRICEA)
        ''' <summary>
        ''' This checks by description, and the next operation checks by code. Both take a Long id
        ''' and return an Integer.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCodeTRICEA(description As String, CodeTRICEAId As Long) As Integer
        ''' <summary>
        ''' This is the code-based twin of the description check, with the same Long id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCodeTRICEACode(code As String, CodeTRICEAId As Long) As Integer
        <OperationContract()>
        Function InsertCodeTRICEA(CodeTRICEAEntity As BLCodeTRICEA) As String
        <OperationContract()>
        Function UpdateCodeTRICEA(CodeTRICEAEntity As BLCodeTRICEA) As String
        <OperationContract()>
        Function DeleteCodeTRICEA(CodeTRICEAID As Long) As String
        ''' <summary>
        ''' This uses the four-argument paging shape.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCodeTRICEA(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCodeTRICEA)
        <OperationContract()>
        Function GetAllPerfilOfClients() As List(Of BLPerfilofClients)
        ''' <summary>
        ''' The PerfilofClients masters follow the same String-returning Insert and Update pattern.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForPerfilofClients(description As String, perfilofClientId As Integer) As Integer
        <OperationContract()>
        Function GetPagingPerfilOfClients(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPerfilofClients)
        <OperationContract()>
        Function GetAllTypologias() As List(Of BLTypologia)
        ''' <summary>
        ''' Typologia masters are inserted and updated as whole entities with String results.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer TypologiaId.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTypologia(description As String, TypologiaId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTypologias(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTypologia)
        <OperationContract()>
        Function GetAllTypes() As List(Of BLTypes)
        ''' <summary>
        ''' The shape matches GetAllTypes, a parameterless list of BLTypes, under a second operation
        ''' name.
        ''' </summary>
        <OperationContract()>
        Function GetTypesInfo() As List(Of BLTypes)
        <OperationContract()>
        Function InsertTypes(pEntity As BLTypes) As String
        ''' <summary>
        ''' This returns one BLTypes for a Long id.
        ''' </summary>
        <OperationContract()>
        Function GetTypes(pTypeId As Long) As BLTypes
        <OperationContract()>
        Function UpdateTypes(pEntity As BLTypes) As String
        ''' <summary>
        ''' The operation keeps the name DeletesTypes on the wire.
        ''' </summary>
        <OperationContract()>
        Function DeletesTypes(pTypeId As Long) As String
        <OperationContract()>
        Function FilterType(description As String) As List(Of BLTypes)
        <OperationContract()>
        Function CheckDuplicationForType(description As String, TypeId As Integer) As Integer
        ''' <summary>
        ''' This includes the Sorting argument, like GetPagingClientType.
        ''' </summary>
        <OperationContract()>
        Function GetPagingTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTypes)
        <OperationContract()>
        Function GetAllEconomicActivity() As List(Of BLEconomicActivity)
        ''' <summary>
        ''' The id is an Integer pId, yet a List comes back.
        ''' </summary>
        <OperationContract()>
        Function GetEconomicActivity(pId As Integer) As List(Of BLEconomicActivity)
        ''' <summary>
        ''' Insert and Update return Long here rather than String.
        ''' </summary>
        <OperationContract()>
        Function InsertEconomicActivity(pEntity As BLEconomicActivity) As Long
        <OperationContract()>
        Function UpdateEconomicActivity(pEntity As BLEconomicActivity) As Long
        <OperationContract()>
        Function DeleteEconomicActivity(pId As Integer) As Long
        <OperationContract()>
        Function FilterEconomicActivity(pDescription As String) As List(Of BLEconomicActivity)
        ''' <summary>
        ''' The argument order is reversed from the other checks: id first, then pDescription. The
        ''' result is a Long.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationEconomic(pID As Integer, pDescription As String) As Long
        <OperationContract()>
        Function GetAllPIAddressType() As List(Of BLPIAddressType)
        ''' <summary>
        ''' Insert and Update return Long. Delete returns String.
        ''' </summary>
        <OperationContract()>
        Function InsertPiAddressType(AddressType As BLPIAddressType) As Long
        <OperationContract()>
        Function UpdatePIAddressType(AddressType As BLPIAddressType) As Long
        <OperationContract()>
        Function GetPIAddressType(pID As Long) As List(Of BLPIAddressType)
        <OperationContract()>
        Function DeletePIAddressType(pId As Long) As String
        ''' <summary>
        ''' errcode is ByRef and is the last required parameter. VB requires the Optional clientID
        ''' and languageId, both defaulting to 0, to follow it. IsEmail is a required Boolean.
        ''' </summary>
        <OperationContract()>
        Function SendNotificationToPendingInspection(RelatorioTemplateID As Integer, lstCertificate As List(Of BLCertificateGeneration), IsEmail As Boolean, ByRef errcode As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0) As String
        ''' <summary>
        ''' The DataTable reply is serialized with its schema, which WCF can only do when the
        ''' table's TableName is set. Three values also come back through ByRef: the two counts and
        ''' errorCode.
        ''' </summary>
        <OperationContract()>
        Function GetStatisticsDGEG(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, isShowCancelledInsp As Boolean, ByRef errorCode As String) As DataTable
        ''' <summary>
        ''' This replaces isShowCancelledInsp with technicianId and keeps the same three ByRef
        ''' outputs.
        ''' </summary>
        <OperationContract()>
        Function GetStatisticsDGEGInspector(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
        ''' <summary>
        ''' delegationAddressId is ByRef here, so its value can come back changed. ids_Natureza is a
        ''' List(Of Integer) written through the Generic namespace.
        ''' </summary>
        <OperationContract()>
        Function GetStatisticsDGEGCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As Generic.List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As DataTable
        ''' <summary>
        ''' The parameters are the same as GetStatisticsDGEGCounty, including the ByRef
        ''' delegationAddressId, but the result is a String.
        ''' </summary>
        <OperationContract()>
        Function GetExportToExcelStatisticsDGEGOthersCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As String
        ''' <summary>
        ''' The parameters match GetStatisticsDGEGInspector exactly, and a DataTable comes back
        ''' under a separate name.
        ''' </summary>
        <OperationContract()>
        Function GetStatisticsDGEGInspectorExportExcel(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
        <OperationContract()>
        Function GetAllPaymentMethod() As List(Of BLPaymentMethod)
        <OperationContract()>
        Function InsertPaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String
        ''' <summary>
        ''' Insert and Update carry a ByRef message, as the country operations do.
        ''' </summary>
        <OperationContract()>
        Function UpdatePaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String
        ''' <summary>
        ''' Four codes and a description are checked together against a Long id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForPaymentMethod(PICode As String, ERPCode As String, INTCode As String, description As String, PaymentMethodId As Long) As Integer
        ''' <summary>
        ''' This includes Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPaymentMethod(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPaymentMethod)
        <OperationContract()>
        Function DeletePaymentMethod(PaymentID As Long) As String
        ''' <summary>
        ''' This returns a single BLPaymentMethod.
        ''' </summary>
        <OperationContract()>
        Function GetPaymentMethod(PaymentMethodID As Long) As BLPaymentMethod
        ''' <summary>
        ''' This returns a single BLDistrict for a Long id.
        ''' </summary>
        <OperationContract()>
        Function GetDistrict(DistrictID As Long) As BLDistrict
        <OperationContract()>
        Function GetAllDistricts() As List(Of BLDistrict)
        ''' <summary>
        ''' This is the ByRef message pattern again.
        ''' </summary>
        <OperationContract()>
        Function InsertDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String
        <OperationContract()>
        Function UpdateDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String
        ''' <summary>
        ''' CountryID is passed as well, so the check is scoped by country in its inputs.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForDistrict(description As String, DistrictId As Long, CountryID As Integer) As Integer
        ''' <summary>
        ''' The filter is named filterDescription, and Sorting follows.
        ''' </summary>
        <OperationContract()>
        Function GetPagingDistrict(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As List(Of BLDistrict)
        ''' <summary>
        ''' DeleteDistrictData returns a Long, unlike the String-returning deletes.
        ''' </summary>
        <OperationContract()>
        Function DeleteDistrictData(DistrictID As Long) As Long
        ''' <summary>
        ''' This returns a single BLCounty for a Long id.
        ''' </summary>
        <OperationContract()>
        Function GetCounty(CountyID As Long) As BLCounty
        <OperationContract()>
        Function InsertCounty(CountyEntity As BLCounty, ByRef message As String) As String
        <OperationContract()>
        Function UpdateCounty(CountyEntity As BLCounty, ByRef message As String) As String
        ''' <summary>
        ''' Only the description and DistrictId are passed, with no county id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCounty(description As String, DistrictId As Long) As Integer
        ''' <summary>
        ''' The filter is named filterDescription, and Sorting follows.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As List(Of BLCounty)
        <OperationContract()>
        Function DeleteCountyData(CountyID As Long) As Long
        ''' <summary>
        ''' A Long schedule id goes in and an Integer product id comes out.
        ''' </summary>
        <OperationContract()>
        Function GetProductIdByScheduleId(scheduleId As Long) As Integer
        ''' <summary>
        ''' dateFrom and dateTo are non-nullable Dates, so a VB caller passing Nothing sends
        ''' 0001-01-01. Three Boolean flags travel with them.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorAppointmentInfo(pScheduleFilterId As Long, ScheduleFilter As Integer, dateFrom As Date, dateTo As Date, blnChecklist As Boolean, blnTechnico As Boolean, blnAddress As Boolean, ID_Product As Integer, delegationAddressId As Integer) As List(Of AppointmentInfo)
        ''' <summary>
        ''' The input is a Long entity id and the result an Integer.
        ''' </summary>
        <OperationContract()>
        Function ValidateModifyEntityType(pEntityId As Long) As Integer
        ''' <summary>
        ''' The filter parameter is spelled filterContition, and that spelling is its wire name.
        ''' entityId comes after the usual paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetClientPortalUsersPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, entityId As Long) As List(Of BLExternalUser)
        <OperationContract()>
        Function GetExternalUsersById(externalUsersId As Long) As BLExternalUser
        ''' <summary>
        ''' The delete returns a Long.
        ''' </summary>
        <OperationContract()>
        Function DeleteExternalUser(externalUserId As Long) As Long
        ''' <summary>
        ''' Both the user id and the email are passed, and the result is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateEntityPortalUserEmailId(externalUserId As Long, eMailId As String) As Boolean
        ''' <summary>
        ''' The result is a Decimal, which is serialized as xs:decimal, so a percentage such as
        ''' 23.00 keeps exact base-10 digits.
        ''' </summary>
        <OperationContract()>
        Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal
        ''' <summary>
        ''' A Long schedule id returns a ScheduledProjects object.
        ''' </summary>
        <OperationContract()>
        Function GetProjectKeyInfo(scheduleId As Long) As ScheduledProjects
        <OperationContract()>
        Function GetAllInvoiceApplication() As List(Of BLInvoiceApplication)
        ''' <summary>
        ''' iWorkingDays is ByRef and comes back with the typed result. The five report operations
        ''' below share this exact parameter list.
        ''' </summary>
        <OperationContract()>
        Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As BLPanelManagement
        ''' <summary>
        ''' The parameter list is identical to GetPanelManagementData, but the result is a
        ''' DataTable, so it needs a TableName to serialize.
        ''' </summary>
        <OperationContract()>
        Function GetPanelAdvisoryDetail(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ''' <summary>
        ''' The parameters are shared with the panel operations, and a DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetAnnaualConsultantReport(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ''' <summary>
        ''' This has the same parameter list and DataTable result. The _1 suffix is part of the
        ''' operation name.
        ''' </summary>
        <OperationContract()>
        Function GetManagementReport_1(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ''' <summary>
        ''' The signature is identical to GetManagementReport_1.
        ''' </summary>
        <OperationContract()>
        Function GetManagementReport_2(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ''' <summary>
        ''' The signature is identical to GetManagementReport_1.
        ''' </summary>
        <OperationContract()>
        Function GetManagementReport_3(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable
        ''' <summary>
        ''' A list of template users goes in, and one Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertRelatorioTemplateUsers(templateUsers As List(Of BLRelatorioTemplateUsers)) As Integer
        ''' <summary>
        ''' The id is an Integer here, but DeleteRelatorioTemplateUsers takes a Long.
        ''' </summary>
        <OperationContract()>
        Function GetRelatorioTemplateUsers(relatorioTemplateId As Integer) As List(Of BLRelatorioTemplateUsers)
        <OperationContract()>
        Function DeleteRelatorioTemplateUsers(relatorioTemplateId As Long) As String
        ''' <summary>
        ''' ScheduleDate, starttime and endTime are three separate Date values. price and vatPercent
        ''' are Decimal, and message is ByRef.
        ''' </summary>
        <OperationContract()>
        Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, endTime As Date, price As Decimal, vatPercent As Decimal, requestTypeId As Long, ByRef message As String) As Long
        ''' <summary>
        ''' All four dates are non-nullable, so omitted values arrive as 0001-01-01. MailStatus and
        ''' API_MailStatus are free strings.
        ''' </summary>
        <OperationContract()>
        Function GetPagingInspectionMailsByAgendamentorId(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, InspectionFromDate As Date, InspectionToDate As Date, agendamentorId As Long, MailSentDate As Date, MailStatus As String, API_MailStatus As String, productID As Integer, objectId As Long) As List(Of BLInspectionMails)
        <OperationContract()>
        Function GetInspectionMailsById(Id As Long) As BLInspectionMails
        ''' <summary>
        ''' The whole BLInspectionMails object is sent back in for the resend.
        ''' </summary>
        <OperationContract()>
        Function ResendInspectionMail(loMail As BLInspectionMails) As Boolean
        ''' <summary>
        ''' The operation keeps the spelling RefershInspectionProductChecklist on the wire.
        ''' </summary>
        <OperationContract()>
        Function RefershInspectionProductChecklist(managementId As Long) As Boolean
        <OperationContract()>
        Function GetAllDocNoProductMappingByDocNoId(docNoId As Long) As List(Of BLDocNo_ProductMapping)
        ''' <summary>
        ''' The docNoId comes with a list of mappings in one request.
        ''' </summary>
        <OperationContract()>
        Function InsertDocNoProductMappingByDocNoId(docNoId As Long, lstDocProduct As List(Of BLDocNo_ProductMapping)) As Boolean
        <OperationContract()>
        Function DeleteDocNoProductMappingByDocNoId(docNoId As Long) As Boolean
        ''' <summary>
        ''' The inputs are DocumentType, year and Id, and a Boolean comes out.
        ''' </summary>
        <OperationContract()>
        Function CheckDocumentTypeExist(DocumentType As String, year As Integer, Id As Long) As Boolean
        ''' <summary>
        ''' The inputs match CheckDocumentTypeExist, but a product list comes back.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentTypeProducts(DocumentType As String, year As Integer, Id As Long) As List(Of BLPIServiceTypes)
        <OperationContract()>
        Function GetAllCompanyAddressRegionsByClientAddressId(clientAddressId As Long) As List(Of BLCompanyAddressRegions)
        ''' <summary>
        ''' This returns a List(Of Integer) of ids rather than entity objects.
        ''' </summary>
        <OperationContract()>
        Function GetAllCompanyRegionsByClientID(ClientID As Integer, clientAddressId As Long) As List(Of Integer)
        ''' <summary>
        ''' The address id comes with a list of BLCompanyAddressRegions in one request.
        ''' </summary>
        <OperationContract()>
        Function InsertCompanyAddressRegionsByclientAddressId(clientAddressId As Long, lstCompanyAddress As List(Of BLCompanyAddressRegions)) As Boolean
        <OperationContract()>
        Function DeleteCompanyAddressRegionsByclientAddressId(clientAddressId As Long) As Boolean
        ''' <summary>
        ''' Three Integer ids are passed, including the creating user.
        ''' </summary>
        <OperationContract()>
        Function InsertCompanyBranchUsers(EmployeeId As Integer, ClientAddressId As Integer, CreatedUserId As Integer) As Boolean
        ''' <summary>
        ''' The lowercase name getCompanyBranchUsersId is the operation name on the wire.
        ''' </summary>
        <OperationContract()>
        Function getCompanyBranchUsersId(EmployeeId As Integer, ClientAddressId As Integer) As Integer
        <OperationContract()>
        Function DeleteCompanyBranchUsers(CompanyBranchUsersId As Long) As Boolean
        ''' <summary>
        ''' This takes the description and an Integer TagId.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTag(description As String, TagId As Integer) As Integer
        ''' <summary>
        ''' The PaymentTerm masters use whole entities with String results.
        ''' </summary>
        <OperationContract()>
        Function InsertPaymentTerm(clientEntity As BLPaymentTerm) As String
        <OperationContract()>
        Function UpdatePaymentTerm(clientEntity As BLPaymentTerm) As String
        ''' <summary>
        ''' This returns a single BLPaymentTerm.
        ''' </summary>
        <OperationContract()>
        Function GetPaymentTerm(PaymentTermID As Long) As BLPaymentTerm
        <OperationContract()>
        Function DeletePaymentTerm(PaymentTermID As Long) As String
        ''' <summary>
        ''' The brackets around Sorting only escape the identifier. Its wire element name is still
        ''' Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingPaymentTerm(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, [Sorting] As String) As List(Of BLPaymentTerm)
        ''' <summary>
        ''' Three codes are checked against an Integer id, without a description.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForPaymentTerm(PICode As String, ERPCode As String, INTCode As String, PaymentTermId As Integer) As Integer
        ''' <summary>
        ''' The Taxrate masters follow the same String-returning pattern.
        ''' </summary>
        <OperationContract()>
        Function InsertTaxrate(clientEntity As BLTaxRate) As String
        <OperationContract()>
        Function UpdateTaxrate(clientEntity As BLTaxRate) As String
        ''' <summary>
        ''' This returns a single BLTaxRate.
        ''' </summary>
        <OperationContract()>
        Function GetTaxrate(TaxrateID As Long) As BLTaxRate
        <OperationContract()>
        Function DeleteTaxrate(TaxrateID As Long) As String
        <OperationContract()>
        Function GetPagingTaxrate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTaxRate)
        ''' <summary>
        ''' Only the ERP and INT codes are checked, together with an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTaxrate(ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer
        ''' <summary>
        ''' The Language masters use whole entities with String results.
        ''' </summary>
        <OperationContract()>
        Function InsertLanguage(clientEntity As BLLanguage) As String
        <OperationContract()>
        Function UpdateLanguage(clientEntity As BLLanguage) As String
        ''' <summary>
        ''' This returns one BLLanguage for a Long id.
        ''' </summary>
        <OperationContract()>
        Function GetLanguage(LanguageID As Long) As BLLanguage
        <OperationContract()>
        Function GetAllLanguages() As List(Of BLLanguage)
        <OperationContract()>
        Function DeleteLanguage(LanguageID As Long) As String
        <OperationContract()>
        Function GetPagingLanguage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLLanguage)
        ''' <summary>
        ''' The fourth parameter's wire name is TaxrateId, and callers generating proxies will see
        ''' that name.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForLanguage(PICode As String, ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer
        ''' <summary>
        ''' userId is a String here, not a number, and the password is also plain String text in the
        ''' message. A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function ValidateSupportPortalUsers(userId As String, password As String) As Long
        ''' <summary>
        ''' The paging arguments come pageSize before pageIndex, followed by a ByRef Long
        ''' recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetUsersEnvironments(userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EnvironmentDetails)
        <OperationContract()>
        Function GetEnvironmentbyId(id As Long) As EnvironmentDetails
        ''' <summary>
        ''' A single Long result serves the whole save.
        ''' </summary>
        <OperationContract()>
        Function SaveEnvironment(obj As EnvironmentDetails) As Long
        <OperationContract()>
        Function DeleteEnvironment(id As Long) As Boolean
        ''' <summary>
        ''' There are no parameters. The result reuses PI.Entity.Lookup.
        ''' </summary>
        <OperationContract()>
        Function GetSupportUsers() As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' This uses jt-style paging with a ByRef Long RecordCount. ComponentType and Search are
        ''' free strings.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskStatusPaging(ClientID As Integer, VerticalId As Long, ComponentType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of TM_TaskStatus)
        <OperationContract()>
        Function GetTaskStatusbyID(ID As Integer) As TM_TaskStatus
        ''' <summary>
        ''' The whole TM_TaskStatus object is sent, and a Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskStatus(objStatus As TM_TaskStatus) As Long
        ''' <summary>
        ''' The id is an Integer, and a Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTaskStatus(ID As Integer) As Boolean
        ''' <summary>
        ''' Four Integer context ids come with one Long execution detail id.
        ''' </summary>
        <OperationContract()>
        Function ChangeResponseToPositive(clientID As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, executionDetailsId As Long) As Long
        ''' <summary>
        ''' ID_ReportConfig comes first, ahead of the client and vertical ids, and then jt-style
        ''' paging follows.
        ''' </summary>
        <OperationContract()>
        Function GetAllGYRScoreConfigurationPaging(ID_ReportConfig As Long, ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI_GYRScoreConfiguration)
        <OperationContract()>
        Function GetGYRScoreConfigurationbyID(ID As Integer) As PI_GYRScoreConfiguration
        ''' <summary>
        ''' The whole configuration object is sent, and a Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveGYRConfiguration(objStatus As PI_GYRScoreConfiguration) As Long
        <OperationContract()>
        Function DeleteGYRConfiguration(ID As Integer) As Boolean
        ''' <summary>
        ''' This is jt-style paging with a Long RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllInspectionStatusPaging(ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of InspectionStatus)
        <OperationContract()>
        Function GetInspectionStatusbyID(ID As Integer) As InspectionStatus
        ''' <summary>
        ''' The save returns a Long.
        ''' </summary>
        <OperationContract()>
        Function SaveInspectionStatus(objStatus As InspectionStatus) As Long
        ''' <summary>
        ''' A DataSet comes back, carrying its tables and schema in the reply. recCount is a ByRef
        ''' Integer, and lstFilter is a list of BLListFilterColumns.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As DataSet
        ''' <summary>
        ''' This is jt-style paging for ChecklistKPI.
        ''' </summary>
        <OperationContract()>
        Function GetAllChecklistKPIPaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ChecklistKPI)
        <OperationContract()>
        Function GetChecklistKPIbyID(ID As Integer) As ChecklistKPI
        ''' <summary>
        ''' SaveChecklistKPI returns an Integer, where most saves return Long.
        ''' </summary>
        <OperationContract()>
        Function SaveChecklistKPI(objData As ChecklistKPI) As Integer
        <OperationContract()>
        Function DeleteChecklistKPI(ID As Integer) As Boolean
        ''' <summary>
        ''' The reply is a CH_tblAgendamentor object. The start and end DateTimes and
        ''' reInspectionComment are required.
        ''' </summary>
        <OperationContract()>
        Function ReInspection(loginUserId As Integer, scheduleID As Integer, scheduleStartDateTime As DateTime, scheduleEndDateTime As DateTime, inspector As Integer, checklistId As Integer, reInspectionComment As String) As CH_tblAgendamentor
        ''' <summary>
        ''' The four Nullable values can each be sent as nil, so a caller can leave any field unset
        ''' in the request. ScheduleIds is a Long array. The list-based overload is published as
        ''' InspectionMassUpdate2.
        ''' </summary>
        <OperationContract()>
        Function InspectionMassUpdate(ScheduleIds As Long(), ScheduleStartDateTime As Nullable(Of DateTime), ScheduleEndDateTime As Nullable(Of DateTime), Inspector As Nullable(Of Integer), ChecklistId As Nullable(Of Integer)) As Boolean
        ''' <summary>
        ''' The operation keeps the spelling UpdateSchduleTiming, as does its SchduleID parameter,
        ''' on the wire.
        ''' </summary>
        <OperationContract()>
        Function UpdateSchduleTiming(SchduleID As Integer, TechnicoId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean
        ''' <summary>
        ''' This takes an ObjectId in place of TechnicoId, with the same date and user arguments as
        ''' UpdateSchduleTiming.
        ''' </summary>
        <OperationContract()>
        Function UpdateObjectandTiming(SchduleID As Integer, ObjectId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean
        <OperationContract()>
        Function GetQuickInspectionInfo(SchduleID As Integer) As QuickInspectionInfo
        ''' <summary>
        ''' ClientID is a Long here, while most operations take client ids as Integer.
        ''' </summary>
        <OperationContract()>
        Function GetUnscheduledInspectionList(ClientID As Long) As List(Of UnscheduleInspection)
        ''' <summary>
        ''' The three ids are mixed: Integer, Long and Integer.
        ''' </summary>
        <OperationContract()>
        Function GetUserSettings(clientId As Integer, verticalId As Long, userId As Integer) As UserSettingsDetails
        ''' <summary>
        ''' The save takes the same UserSettingsDetails type that GetUserSettings returns.
        ''' </summary>
        <OperationContract()>
        Function SaveUserSettings(objData As UserSettingsDetails) As Long
        ''' <summary>
        ''' A user id is looked up from an email string.
        ''' </summary>
        <OperationContract()>
        Function GetUserID(email As String) As Integer
        <OperationContract()>
        Function GetAllBackupTypes() As List(Of BLBackupTypes)
        ''' <summary>
        ''' One operation covers both save and update. The ByRef messageKey comes back with the
        ''' Long.
        ''' </summary>
        <OperationContract()>
        Function BackupHistorySaveOrUpdate(loBackup As BLBackupHistory, ByRef messageKey As String) As Long
        ''' <summary>
        ''' Both the acting user and the backup id are required.
        ''' </summary>
        <OperationContract()>
        Function DeleteBackupHistory(loginUserId As Integer, backupHistoryId As Long) As Boolean
        <OperationContract()>
        Function GetTransparancyUserId() As List(Of BLTransparancyData)
        ''' <summary>
        ''' jt-style paging is used, but RecordCount is an Integer here rather than a Long.
        ''' </summary>
        <OperationContract()>
        Function GetObjectChecklistSettingsPaging(ProductID As Integer, ChecklistID As Integer, ObjectID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.ObjectChecklistSettings)
        ''' <summary>
        ''' The save takes the PI.Entity settings type and returns a Long.
        ''' </summary>
        <OperationContract()>
        Function SaveObjectChecklistSetting(objData As PI.Entity.ObjectChecklistSettings) As Long
        <OperationContract()>
        Function DeleteObjectChecklistSetting(ID As Long) As Boolean
        ''' <summary>
        ''' The contact masters return Long from Insert, Update and Delete.
        ''' </summary>
        <OperationContract()>
        Function InsertContact(pEntityContactDetails As BLContacts) As Long
        <OperationContract()>
        Function UpdateContact(pEntityContactDetails As BLContacts) As Long
        <OperationContract()>
        Function DeleteContact(pContactId As Long) As Long
        ''' <summary>
        ''' The name, id, type string and parent id are checked together, all with the p prefix in
        ''' their wire names.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationContact(p_strContactName As String, p_intContactId As Long, p_strType As String, pParentID As Long) As Long
        ''' <summary>
        ''' The parent id, type and contact id come before the paging arguments, and filterCondition
        ''' comes last.
        ''' </summary>
        <OperationContract()>
        Function GetContactsPagingData(p_intParentId As Long, p_strType As String, p_intContactId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLContacts)
        <OperationContract()>
        Function GetAllClients() As List(Of BLClients)
        ''' <summary>
        ''' The operation keeps the name GetCLientCode, with a capital L, on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetCLientCode(clientId As Integer) As String
        <OperationContract()>
        Function GetClientsLookup(searchText As String) As List(Of BLClients)
        ''' <summary>
        ''' UpdateClients returns a String. UpdateClientData returns a Long with a ByRef messageKey.
        ''' </summary>
        <OperationContract()>
        Function UpdateClients(clientEntity As BLClients) As String
        ''' <summary>
        ''' The messageKey comes back ByRef alongside the Long.
        ''' </summary>
        <OperationContract()>
        Function UpdateClientData(client As BLClients, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetClient(clientID As Long) As List(Of BLClients)
        ''' <summary>
        ''' Seven Boolean flags pick which fields Searchtext is matched against. They come before
        ''' the paging arguments and filterContition.
        ''' </summary>
        <OperationContract()>
        Function FilteredClients(ClientCode As Boolean, ClientName As Boolean, Mobile As Boolean, Phone As Boolean, NIF As Boolean, Fax As Boolean, Email As Boolean, EmployeeId As Integer, ClientTypeId As Integer, PerfilOfClientId As Integer, Searchtext As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClients)
        ''' <summary>
        ''' This checks the client code description against an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForClientcode(description As String, clientId As Integer) As Integer
        ''' <summary>
        ''' This is the same shape, for the client name.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForClientName(descClientName As String, clientId As Integer) As Integer
        ''' <summary>
        ''' A client and its address are both sent in one request.
        ''' </summary>
        <OperationContract()>
        Function InsertClientDetailsandAddress(entityclient As BLClients, entityclientaddress As BLClientAddress) As Integer
        ''' <summary>
        ''' This adds a ByRef messageKey to InsertClientDetailsandAddress.
        ''' </summary>
        <OperationContract()>
        Function InsertClientData(client As BLClients, clientAddress As BLClientAddress, ByRef messageKey As String) As Integer
        <OperationContract()>
        Function DeleteClientDetailsandAddress(clientID As Long) As String
        ''' <summary>
        ''' The paging filter is spelled filterContition.
        ''' </summary>
        <OperationContract()>
        Function GetClientsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClients)
        <OperationContract()>
        Function GetAllEmployeeDetails(enterpriseId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetEmployeesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' System.Int32 and System.String are the same types as Integer and String. ProductId and
        ''' DelegationId follow the usual paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetTechnicoPagingData(pageIndex As System.Int32, pageSize As System.Int32, ByRef recordCount As System.Int32, filterCondition As System.String, ProductId As Integer, DelegationId As Integer) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' The insert returns an Integer, and the two updates return String.
        ''' </summary>
        <OperationContract()>
        Function InsertEmployeeBasic(entityEmployee As BLEmployeeBasics) As Integer
        <OperationContract()>
        Function UpdateEmployeeBasic(Entity As BLEmployeeBasics) As String
        ''' <summary>
        ''' The operation keeps the spelling UpdatExternalEmployeeBasic on the wire.
        ''' </summary>
        <OperationContract()>
        Function UpdatExternalEmployeeBasic(Entity As BLEmployeeBasics) As String
        <OperationContract()>
        Function UpdateEmployeeSignatureImage(entityEmployee As BLEmployeeBasics) As Integer
        ''' <summary>
        ''' A Long id returns a List, so callers read the list for one employee.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetExternalEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetPasswordHistory(EmployeeId As Long) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function DeleteEmployeeDetails(EmployeeId As Long) As String
        ''' <summary>
        ''' The four duplicate checks each take one text field plus an Integer EmployeeId.
        ''' </summary>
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
        ''' <summary>
        ''' Region and Service are lists of Integer ids. The result type is BLEmployeeAddress, not
        ''' BLEmployeeBasics.
        ''' </summary>
        <OperationContract()>
        Function FilterEmployeeBasic(EmpCode As String, UserName As String, EmpName As String, DesignationId As Integer, Sex As String, Region As List(Of Integer), Service As List(Of Integer), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function GetAllEmployeeEmailId() As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' An Integer goes in and an Integer comes out.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeFromClient(pEmployeeId As Integer) As Integer
        <OperationContract()>
        Function GetEmployeeEmailId(EmployeeId As Integer) As String
        <OperationContract()>
        Function GetEmployeePermissionId(EmployeeId As Integer) As Integer
        <OperationContract()>
        Function GetDesignationType(Designationid As Integer) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' EmployeeId is a String here rather than a number.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeLoginDetail(EmployeeId As String) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' A list of service ids goes in and a list of employee ids comes out.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeIdsForServices(ServiceIds As List(Of Integer)) As List(Of Integer)
        <OperationContract()>
        Function GetAllTechnicoFortheSelectedProducts(ServiceIds As List(Of Integer)) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' delegationAddressId adds a second filter to the service-based lookup above.
        ''' </summary>
        <OperationContract()>
        Function GetAllTechnicoForProductAndDelegation(ServiceIds As List(Of Integer), delegationAddressId As Integer) As List(Of BLEmployeeBasics)
        ''' <summary>
        ''' The new password is passed as plain String text along with the user name, login and
        ''' email.
        ''' </summary>
        <OperationContract()>
        Function PasswordSendEmail(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String) As Boolean
        ''' <summary>
        ''' The four Optional Long parameters default to 0, and the result is a Long rather than the
        ''' Boolean PasswordSendEmail returns.
        ''' </summary>
        <OperationContract()>
        Function SendExternalUserPassword(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String, Optional entityId As Long = 0, Optional clientId As Long = 0, Optional languageId As Long = 0, Optional contactId As Long = 0) As Long
        ''' <summary>
        ''' This returns license info for a user, and GetClientLicenseInfo takes a client instead.
        ''' Both use BLLicenseInfo.
        ''' </summary>
        <OperationContract()>
        Function GetUserLicenseInfo(userId As Integer) As BLLicenseInfo
        <OperationContract()>
        Function GetClientLicenseInfo(clientId As Integer) As BLLicenseInfo
        ''' <summary>
        ''' One operation saves or updates.
        ''' </summary>
        <OperationContract()>
        Function SaveORUpdateLicenseInfo(data As BLLicenseInfo) As Integer
        ''' <summary>
        ''' The three Integer ids are checked together.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateUserEquipment(equipmentId As Integer, userEquipmentId As Integer, employeeId As Integer) As Integer
        <OperationContract()>
        Function GetUserEquipmentsInfo(userId As Integer, userEquipmentId As Integer) As List(Of PI.Entity.UserEquipments)
        <OperationContract()>
        Function SaveORUpdateUserEqipment(data As PI.Entity.UserEquipments) As Integer
        <OperationContract()>
        Function DeleteUserEquipments(userEquipmentId As Integer) As Boolean
        ''' <summary>
        ''' userId follows the usual five paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingUserEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, userId As Integer) As List(Of PI.Entity.UserEquipments)
        ''' <summary>
        ''' PackageCode and InvoiceSeries are free strings.
        ''' </summary>
        <OperationContract()>
        Function UpdateEmployeeDetailsOthers(loginUserId As Integer, employeedId As Integer, PackageCode As String, InvoiceSeries As String) As Long
        ''' <summary>
        ''' NewPassword travels as a String. adminLogin is a Boolean flag.
        ''' </summary>
        <OperationContract()>
        Function GeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, NewPassword As String, languageId As Integer, adminLogin As Boolean) As String
        ''' <summary>
        ''' The password is compared as plain String input, and adminLogin selects which account
        ''' type applies.
        ''' </summary>
        <OperationContract()>
        Function CheckExistingPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean
        ''' <summary>
        ''' This takes the same inputs as CheckExistingPassword.
        ''' </summary>
        <OperationContract()>
        Function CheckHistoryPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean
        <OperationContract()>
        Function GetERPUserNameAndPassword(userId As Integer) As BLEmployeeBasics
        ''' <summary>
        ''' The whole BLEmployeeBasics object is sent.
        ''' </summary>
        <OperationContract()>
        Function UpdateERPUserNameAndPassword(entity As BLEmployeeBasics) As Long
        ''' <summary>
        ''' The paging filter is spelled filterContition, and the result is BLEmployeeAddress.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeAddress(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress)
        <OperationContract()>
        Function GetEmployeeAddressPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress)
        ''' <summary>
        ''' The insert returns an Integer and the update a String.
        ''' </summary>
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
        ''' <summary>
        ''' A whole list of regions goes in one request.
        ''' </summary>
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
        ''' <summary>
        ''' A whole list of services goes in one request.
        ''' </summary>
        <OperationContract()>
        Function InsertEmployeeService(EmployeeService As List(Of BLEmployeeServices)) As Integer
        <OperationContract()>
        Function UpdateEmployeeService(Entity As BLEmployeeServices) As String
        <OperationContract()>
        Function EditEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices)
        <OperationContract()>
        Function DeleteEmployeeService(EmployeeId As Long) As String
        ''' <summary>
        ''' EmployeeIds is a single String for several ids, and the contract sets no separator.
        ''' </summary>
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
        ''' <summary>
        ''' clientid is Optional with a Long default of 0, so proxy clients must pass it explicitly.
        ''' </summary>
        <OperationContract()>
        Function DeleteClientAddress(clientaddressID As Long, Optional clientid As Long = 0) As String
        ''' <summary>
        ''' The check returns address rows rather than a Boolean.
        ''' </summary>
        <OperationContract()>
        Function CheckDependencyForClientaddress(clientaddressId As Integer) As List(Of BLClientAddress)
        ''' <summary>
        ''' ismainaddress is a required Boolean.
        ''' </summary>
        <OperationContract()>
        Function UpdateClientAddressforMainAddress(clientaddresId As Integer, ismainaddress As Boolean) As Integer
        ''' <summary>
        ''' ClientId comes before the usual paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetClientsAddressPagingData(ClientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLClientAddress)
        <OperationContract()>
        Function GetProjectsForClients(clientid As Integer) As List(Of BLClientProjects)
        ''' <summary>
        ''' Both ProjectId and ParentId are required.
        ''' </summary>
        <OperationContract()>
        Function GetProjectGO(ProjectId As Integer, ParentId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function InsertProjectObjectsEstablishment(lstProjectObjectEstablishment As List(Of BLProjectObjects)) As Boolean
        ''' <summary>
        ''' The project objects and their attribute values arrive as two separate lists.
        ''' </summary>
        <OperationContract()>
        Function InsertProjectObject(entityProjectObjects As List(Of BLProjectObjects), ProjectGOorObjectAttributeValues As List(Of BLProjectObjectAttributes)) As Long
        <OperationContract()>
        Function GetProjectObjectForBulkcreate(ProejctObjectId As Long) As List(Of BLProjectObjects)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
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
        ''' <summary>
        ''' Attribute ids and values arrive as separate lists, and the contract does not tie their
        ''' lengths together. Idade, Aream2 and TipologiaId are Strings.
        ''' </summary>
        <OperationContract()>
        Function SavePropagate(ObjectAttributeIds As List(Of Integer), ObjectAttributeValues As List(Of String), ParentId As Integer, IsRelatoria As Boolean, ServicesIds As List(Of Integer), TobeDeletingObjectAttributeIds As List(Of Integer), TobeDeletingServiceIds As List(Of Integer), Idade As String, Aream2 As String, TipologiaId As String) As Integer
        <OperationContract()>
        Function GetParentAddress(ProjectObjectId As Integer) As List(Of BLProjectObjectParent)
        ''' <summary>
        ''' The Optional Integers default to Nothing, which for Integer is 0, so omitting NaturezaId
        ''' sends the same as passing 0. The Optional Strings default to a null reference.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectObjectAtrributes(ProjectObjectId As Integer, ObjectName As String, Optional NaturezaId As Integer = Nothing, Optional TypologiaId As Integer = Nothing, Optional Idade As String = Nothing, Optional Area As String = Nothing, Optional relatoriotypeid As Integer = Nothing) As Integer
        <OperationContract()>
        Function UpdateProjectObjectName(ProjectObjectId As Integer, ObjectName As String) As Integer
        <OperationContract()>
        Function GetContactsProjectObjects(pProjectObjectId As Integer) As List(Of BLContacts)
        <OperationContract()>
        Function GetCoverageValues(pProjectObjectId As Integer) As List(Of BLCoverageValues)
        ''' <summary>
        ''' A list of coverage values is sent in one request.
        ''' </summary>
        <OperationContract()>
        Function InsertCoverageValues(lstCoverageValues As List(Of BLCoverageValues)) As Boolean
        <OperationContract()>
        Function DeleteCoverageValue(CoverageValueId As Long) As Long
        ''' <summary>
        ''' Objects and services arrive as two lists in one request.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectObjectGlobalEdit(projectObjects As List(Of BLProjectObjects), projectServices As List(Of BLProjectServices)) As Boolean
        <OperationContract()>
        Function GetProjectObjectIdByParentId(ProjectObjectId As Long) As Long
        <OperationContract()>
        Function GetValueForLoadingTreeview(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectObjectDocuments)
        <OperationContract()>
        Function GetProjectDocumentForLevel(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectDocuments)
        ''' <summary>
        ''' ProjectDocumentId is a Nullable Integer and can be sent as nil.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectDocuments(ProjectDocumentId As System.Nullable(Of Integer), Projectid As Integer) As List(Of BLProjectDocuments)
        ''' <summary>
        ''' ProjectObjectId and EstablishmentId are nullable, so either may be sent as nil.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectDocumentsByProjectObjectId(ProjectObjectId As System.Nullable(Of Integer), Projectid As Integer, EstablishmentId As System.Nullable(Of Long)) As List(Of BLProjectDocuments)
        ''' <summary>
        ''' EquipmentId is nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAllEquipmentHistory(EquipmentId As System.Nullable(Of Integer)) As List(Of BLEquipmentHistory)
        <OperationContract()>
        Function InsertAllProjectDocument(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String
        ''' <summary>
        ''' This is the ByRef messageKey form of InsertAllProjectDocument.
        ''' </summary>
        <OperationContract()>
        Function InsertAllProjectDocumentData(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
        ''' <summary>
        ''' UserId is a Long here.
        ''' </summary>
        <OperationContract()>
        Function InsertOrUpdateAdditionalSignature(additionalSignature As PI.Entity.PI_CheckListAdditonalSignature, UserId As Long) As Long
        ''' <summary>
        ''' Its overload with a businessverticalId is published as GetEmployeeDetailsByID2.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeDetailsByID(ID As Integer) As PI.Entity.UserDetails
        ''' <summary>
        ''' This has twenty-one parameters. Three date filters are Nullable DateTime, and
        ''' isAllowToShareCetificate is a Short.
        ''' </summary>
        <OperationContract()>
        Function GetCertificateGenerationList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, certificateStatus As String, inspectionResult As String, sentEmailStatus As Boolean, printedStatus As Boolean, SelectStatus As String, ID_Product As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Nullable(Of DateTime), lastMailedDateFilter As Nullable(Of DateTime), lastPrintedDateFilter As Nullable(Of DateTime), delegationAddressId As Integer, paperOrEmail As String, isAllowToShareCetificate As Short) As List(Of Business.BLCertificateGeneration)
        <OperationContract()>
        Function FilterPIAddressType(pDescription As String) As List(Of BLPIAddressType)
        ''' <summary>
        ''' The id comes second, after pDescription.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationPIAddressType(pDescription As String, pId As Integer) As Integer
        ''' <summary>
        ''' The result type is written Business.BLPIAddressType.
        ''' </summary>
        <OperationContract()>
        Function GetPagingAddressType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of Business.BLPIAddressType)
        <OperationContract()>
        Function GetAllScale() As List(Of BLScale)
        ''' <summary>
        ''' The scale masters use whole entities with String results.
        ''' </summary>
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
        ''' <summary>
        ''' Besides the Integer result, p_DupRest returns one Char through the reply. p_ScaleVal is
        ''' a Decimal.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForScale(description As String, p_ScaleVal As Decimal, ScaleId As Integer, ByRef p_DupRest As Char) As Integer
        ''' <summary>
        ''' This uses the four-argument paging shape.
        ''' </summary>
        <OperationContract()>
        Function GetPagingScale(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLScale)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForImageType(description As String, ImageTypeId As Integer) As Integer
        ''' <summary>
        ''' The filter is spelled filterContition, and Sorting follows.
        ''' </summary>
        <OperationContract()>
        Function GetImageTypeMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of Business.BLImageTypeMaster)
        <OperationContract()>
        Function GetAllImage() As List(Of BLImageMaster)
        ''' <summary>
        ''' Insert takes a list of images, while Update takes one. Both return Long with a ByRef
        ''' messageKey.
        ''' </summary>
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
        ''' <summary>
        ''' There are no parameters, and a single BLImageMaster comes back. The plural form after it
        ''' returns a list.
        ''' </summary>
        <OperationContract()>
        Function ImageExecution() As BLImageMaster
        <OperationContract()>
        Function ImageExecutions() As List(Of BLImageMaster)
        ''' <summary>
        ''' The filter is spelled filterContition.
        ''' </summary>
        <OperationContract()>
        Function GetImageMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLImageMaster)
        ''' <summary>
        ''' Insert and Update return String.
        ''' </summary>
        <OperationContract()>
        Function InsertObservation(poObservation As BLObservation) As String
        <OperationContract()>
        Function UpdateObservation(poObservation As BLObservation) As String
        <OperationContract()>
        Function GetObservation(ObservationId As Long) As List(Of BLObservation)
        ''' <summary>
        ''' The id is named ObservationStatusID. The Integer-id overload is published as
        ''' DeleteObservation2.
        ''' </summary>
        <OperationContract()>
        Function DeleteObservation(ObservationStatusID As Long) As String
        <OperationContract()>
        Function FilterObservation(description As String) As List(Of BLObservation)
        <OperationContract()>
        Function CheckDuplicationForObservation(description As String, ObservationId As Integer) As Integer
        <OperationContract()>
        Function GetPagingObservation(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLObservation)
        ''' <summary>
        ''' The Long parameter is named p_ObserID.
        ''' </summary>
        <OperationContract()>
        Function IDExistInCheckListConfiquration(p_ObserID As Long) As Boolean
        ''' <summary>
        ''' The observation details masters use the same String-returning pattern.
        ''' </summary>
        <OperationContract()>
        Function InsertObservationDetails(poObservation As BLObservationDetails) As String
        <OperationContract()>
        Function UpdateObservationDetails(poObservation As BLObservationDetails) As String
        <OperationContract()>
        Function GetAllObservationDetails(ObservationId As Long) As List(Of BLObservationDetails)
        ''' <summary>
        ''' Both the detail id and the observation id are required.
        ''' </summary>
        <OperationContract()>
        Function DeleteObservationDetails(ObservationDetailID As Long, ObservationID As Long) As String
        ''' <summary>
        ''' ObservationId comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingObservationDetail(ObservationId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLObservationDetails)
        <OperationContract()>
        Function GetObservationDetails(ObservationDetailId As Long) As List(Of BLObservationDetails)
        ''' <summary>
        ''' This returns a Boolean, unlike the Integer duplication checks.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCorrectiveActions(description As String, CorrectiveActionsId As Integer) As Integer
        ''' <summary>
        ''' The PI variant adds the group id between the description and the id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForCorrectiveActionsPI(description As String, Id_PI_CorrectiveActionsGroup As Integer, CorrectiveActionsId As Integer) As Integer
        ''' <summary>
        ''' technicianID comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCorrectiveActions(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLCorrectiveActions)
        ''' <summary>
        ''' The parameter is a Long named intPIServiceTypeId.
        ''' </summary>
        <OperationContract()>
        Function GetCorrectiveActionsByPIServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActions)
        <OperationContract()>
        Function GetAllProjectAttributes() As List(Of BLProjectAttributes)
        ''' <summary>
        ''' The project attribute masters use String results.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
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
        ''' <summary>
        ''' A list of service types and one Integer pIServiceID arrive together.
        ''' </summary>
        <OperationContract()>
        Function UpdateServices_PIServiceTypeId(entity As List(Of BLServiceTypes), pIServiceID As Integer) As String
        <OperationContract()>
        Function GetServiceType(serviceTypeID As Long) As List(Of BLServiceTypes)
        ''' <summary>
        ''' A Long id returns a list.
        ''' </summary>
        <OperationContract()>
        Function GetPI_ServiceTypeWithUncheckedValueId(PIServiceTypeId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetPI_ServiceBYPIServiceId(piserviceTypeId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function DeleteServiceType(serviceTypeID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForServiceTypes(desServiceType As String, serviceTypeId As Integer) As Integer
        ''' <summary>
        ''' The PI service id scopes the check.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForServiceTypesByPIServiceId(desServiceType As String, PIServiceTypeId As Integer, serviceTypeId As Integer) As Integer
        ''' <summary>
        ''' A List(Of Long) comes back rather than a scalar.
        ''' </summary>
        <OperationContract()>
        Function SaveShowHideConfiguration(id As Long, isActive As Boolean, checklistId As Integer) As List(Of Long)
        ''' <summary>
        ''' The Decimal result keeps exact digits across the wire.
        ''' </summary>
        <OperationContract()>
        Function GetCarga(serviceTypeid As Long) As Decimal
        ''' <summary>
        ''' The execution variant takes a ScheduleId and also returns a Decimal.
        ''' </summary>
        <OperationContract()>
        Function GetCargaByExecutionId(ScheduleId As Long) As Decimal
        ''' <summary>
        ''' There are no parameters, and a Long comes back.
        ''' </summary>
        <OperationContract()>
        Function GetMaxServiceId() As Long
        <OperationContract()>
        Function GetServiceTypeForObject(pObjectId As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllProjects() As List(Of BLProjects)
        ''' <summary>
        ''' p_booCancelled is Optional and defaults to False for VB callers that use this interface.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectsWithOutCancelled(Optional p_booCancelled As Boolean = False) As List(Of BLProjects)
        ''' <summary>
        ''' A project goes in with a list of BLProjectRelatarioType, and an Integer comes out.
        ''' </summary>
        <OperationContract()>
        Function InsertProjects(ProjectsEntity As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType)) As Integer
        ''' <summary>
        ''' This returns a Long with a ByRef messageKey.
        ''' </summary>
        <OperationContract()>
        Function InsertProjectData(ProjectsEntity As BLProjects, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateProjects(ProjectsEntity As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType)) As String
        ''' <summary>
        ''' This returns a Long with a ByRef messageKey.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectData(ProjectsEntity As BLProjects, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteProjects(ProjectsID As Long) As String
        ''' <summary>
        ''' CancelProjects and ReOpenProjects take the same Long and return String.
        ''' </summary>
        <OperationContract()>
        Function CancelProjects(ProjectsID As Long) As String
        <OperationContract()>
        Function ReOpenProjects(ProjectsID As Long) As String
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForProjects(description As String, ProjectsId As Integer) As Integer
        <OperationContract()>
        Function GetClientsName() As List(Of BLProjects)
        <OperationContract()>
        Function GetGastor() As List(Of BLProjects)
        ''' <summary>
        ''' The PI variant returns the same BLProjects list type as GetGastor.
        ''' </summary>
        <OperationContract()>
        Function GetGastorForPI() As List(Of BLProjects)
        <OperationContract()>
        Function GetSynchronizationStatus() As List(Of BLProjects)
        ''' <summary>
        ''' Ten filter values come before the paging arguments. The three Integer ids and two string
        ''' filters are all required.
        ''' </summary>
        <OperationContract()>
        Function FilterProjectBasic(Project As String, InformcanoCliente As String, FilterObservation As String, Mobile As String, InformcanoTecnicos As String, TechnicoId As Integer, GestorCommertialId As Integer, ClientId As Integer, RelatorioId As Integer, ProjectSyncStatus As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLProjects)
        ''' <summary>
        ''' StartDate and EndDate are non-nullable DateTimes.
        ''' </summary>
        <OperationContract()>
        Function FilteredProjectForRelatorio(Project As String, ClientId As Integer, StartDate As DateTime, EndDate As DateTime) As List(Of BLProjects)
        ''' <summary>
        ''' The string-keyed overload is published as GetClientId2.
        ''' </summary>
        <OperationContract()>
        Function GetClientId(ProjectId As Integer) As Integer
        ''' <summary>
        ''' CloseProject returns a Long.
        ''' </summary>
        <OperationContract()>
        Function CloseProject(ProjectId As Integer) As Long
        <OperationContract()>
        Function CheckAllReportDelivered(ProjectId As Integer) As Boolean
        <OperationContract()>
        Function GetProjectRelatorioType(ProjectId As Integer) As List(Of BLProjectRelatarioType)
        ''' <summary>
        ''' NewProjectName is the only text input.
        ''' </summary>
        <OperationContract()>
        Function InsertCopyofProjects(ProjectId As Integer, NewProjectName As String) As Long
        <OperationContract()>
        Function GetAllProjectsSummery(ProjectId As Integer) As List(Of BlProjectSummery)
        <OperationContract()>
        Function GetRelatorioIdOfObjects(ProjectId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetProjectObjectForProjectId(ProjectId As Integer) As List(Of BLProjectObjects)
        ''' <summary>
        ''' The Integer pProjectId and Long result distinguish this from the two-argument
        ''' UpdateProjectStatus in the other contract.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectStatus(pProjectId As Integer) As Long
        <OperationContract()>
        Function GetProjectsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLProjects)
        ''' <summary>
        ''' ProjectType and GetOption are free strings.
        ''' </summary>
        <OperationContract()>
        Function GetProjectObjectByProjectIdAndType(ProjectId As Integer, ProjectType As String, GetOption As String) As Integer
        <OperationContract()>
        Function GetAllRelatorioTemplatesIfCustom() As List(Of BLRelatorioTemplate)
        ''' <summary>
        ''' productId and checklistID narrow the templates.
        ''' </summary>
        <OperationContract()>
        Function GetRelatorioTemplatesIfCustom(productId As Integer, checklistID As Integer) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplateByPIServiceTypeId(intPIServiceTypeId As Integer) As List(Of BLRelatorioTemplate)
        ''' <summary>
        ''' The result uses LookupData.
        ''' </summary>
        <OperationContract()>
        Function GetReportTemplates(productId As Integer, checklistID As Integer) As List(Of LookupData)
        ''' <summary>
        ''' The scheduleID is an Int64, the same type as Long.
        ''' </summary>
        <OperationContract()>
        Function GetReportTemplatesByScheduleID(scheduleID As Int64) As List(Of LookupData)
        <OperationContract()>
        Function CheckReportTemplateDependencyRecords(templateId As Integer) As Boolean
        <OperationContract()>
        Function GetAllDesignations() As List(Of BLDesignation)
        <OperationContract()>
        Function GetAllPIEntities() As List(Of BLEntity)
        ''' <summary>
        ''' Both messageKey and fieldKey are ByRef, so two strings come back with the Long.
        ''' </summary>
        <OperationContract()>
        Function InsertPIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        ''' <summary>
        ''' This has the same two ByRef outputs as InsertPIEntity.
        ''' </summary>
        <OperationContract()>
        Function UpdatePIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
        <OperationContract()>
        Function DeletePIEntity(pEntityId As Long) As Long
        ''' <summary>
        ''' This includes Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetEntityPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of BLEntity)
        ''' <summary>
        ''' Two Integer ids go in and a Long comes out.
        ''' </summary>
        <OperationContract()>
        Function CheckEntityInProject(pEntityId As Integer, pProjectId As Integer) As Long
        ''' <summary>
        ''' The NIF string is checked with an entity id and a type id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationPIEntityForNIF(pEntityNIF As String, pEntityId As Integer, pEntityTypeId As Integer) As Long
        ''' <summary>
        ''' pEntityType is a single Char. existingRecordCount and pageSize come before the ByRef
        ''' dataCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllPIEntitiesNIFSelection(pEntityType As Char, searchText As String, searchOption As Integer, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity)
        <OperationContract()>
        Function GetAllPIEntitiesByEntityType(pEntityTypeID As Long) As List(Of BLEntity)
        <OperationContract()>
        Function GetEntityEmailbyId(pEntityTypeID As Long) As String
        ''' <summary>
        ''' ClientId accompanies the Long EntityId.
        ''' </summary>
        <OperationContract()>
        Function GetEntitybyId(EntityId As Long, ClientId As Integer) As PI.Entity.Entity
        ''' <summary>
        ''' ClientId is passed separately from the entity object.
        ''' </summary>
        <OperationContract()>
        Function SaveEntity(objData As PI.Entity.Entity, ClientId As Integer) As Long
        ''' <summary>
        ''' This uses jt-style paging with an Integer RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetEntityProductSettingsPaging(ProductID As Integer, EntityID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.EntityProduct)
        <OperationContract()>
        Function SaveEntityProductSetting(objData As PI.Entity.EntityProduct) As Long
        <OperationContract()>
        Function DeleteEntityProductSetting(ID As Long) As Boolean
        <OperationContract()>
        Function GetAllEstablishment() As List(Of BLEstablishment)
        ''' <summary>
        ''' Insert, Update and Delete return Long.
        ''' </summary>
        <OperationContract()>
        Function InsertEstablishment(pEntityDetails As BLEstablishment) As Long
        <OperationContract()>
        Function UpdateEstablishment(pEntityDetails As BLEstablishment) As Long
        <OperationContract()>
        Function GetEstablishment(pEntityId As Long) As List(Of BLEstablishment)
        <OperationContract()>
        Function DeleteEstablishment(pEntityId As Long) As Long
        ''' <summary>
        ''' Three Boolean flags choose the fields Searchtext applies to, as in FilteredClients.
        ''' </summary>
        <OperationContract()>
        Function FilteredEstablishment(ProjectId As Integer, NameofEstablishment As Boolean, Addresses As Boolean, PostalCode As Boolean, EntityId As Integer, Searchtext As String) As List(Of Business.BLEstablishment)
        ''' <summary>
        ''' The name, entity id and establishment id are checked together.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForEstalishmentEntity(EstalishmentName As String, EntityId As Integer, EstablistmentId As Integer) As Integer
        ''' <summary>
        ''' isValidateDateRange is a nullable Boolean. The date filters travel as Strings.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, entityId As Long, AddressFilter As String, ValidityDateFilter As String, nextDateFilter As String, isValidateDateRange As Boolean?, strFromDate As String, strToDate As String) As List(Of Business.BLEstablishment)
        ''' <summary>
        ''' The entity id comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetEstablishmentForEntity(pPIEntityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLEstablishment)
        ''' <summary>
        ''' The client id comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetClientProjectsPI(pPIClientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLProjects)
        <OperationContract()>
        Function GetAllEstablishmentForProjects(pProjectId As Long) As List(Of BLEstablishment)
        ''' <summary>
        ''' The asset number is a String checked against an Integer establishment id.
        ''' </summary>
        <OperationContract()>
        Function CheckUniqueValidationForAssetNumber(establishmentId As Integer, assetNumber As String) As Boolean
        <OperationContract()>
        Function GetEstablishmentEmailbyId(pEntityTypeID As Long) As String
        <OperationContract()>
        Function GetMailMessagebyId(MailId As Long, ID As Long) As String
        ''' <summary>
        ''' The filtering inputs are Integer and Long values, and isReSend is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetEmailNotificationsList(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, serviceTemplateId As Long, conditionField As Integer, durationDays As Integer, isReSend As Boolean) As List(Of PI.Entity.ContractAssets)
        ''' <summary>
        ''' The contract asset ids arrive as a List(Of Long).
        ''' </summary>
        <OperationContract()>
        Function SendEmailNotifications(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, contractAssetIds As List(Of Long), serviceTemplateId As Long) As Boolean
        ''' <summary>
        ''' This uses jt-style paging with a Long RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationListPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ServiceCommunicationTemplate)
        <OperationContract()>
        Function DeleteServiceTemplate(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Long) As Boolean
        ''' <summary>
        ''' fromDate and toDate are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationHistoryPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of PI.Entity.NotificationHistory)
        ''' <summary>
        ''' jobId comes last, after the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationHistoryDetailsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, ByRef recordCount As Integer, filterContition As String, jobId As Integer) As List(Of PI.Entity.NotificationHistory)
        <OperationContract()>
        Function CheckInspectionCreatedForObject(objectId As Long) As Long
        ''' <summary>
        ''' isFromChecklistConfiguration is a required flag.
        ''' </summary>
        <OperationContract()>
        Function DeleteCheckList(clientId As Integer, verticalId As Integer, languageId As Integer, CheckListId As Long, isFromChecklistConfiguration As Boolean) As Boolean
        ''' <summary>
        ''' The file path is split into path, name, extension and saved name strings. messageKeyCode
        ''' and newChecklistId are both ByRef outputs.
        ''' </summary>
        <OperationContract()>
        Function SaveImportChecklist(clientId As Integer, verticalID As Integer, languageID As Integer, description As String, productId As Integer, fromChecklistId As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, isTemplate As Boolean, ByRef messageKeyCode As String, ByRef newChecklistId As Long) As Boolean
        ''' <summary>
        ''' This uses jt-style paging keyed by serviceTypeId.
        ''' </summary>
        <OperationContract()>
        Function GetAllResultTypePaging(serviceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistResultType)
        <OperationContract()>
        Function SaveResultType(objData As PI.Entity.ChecklistResultType) As Integer
        <OperationContract()>
        Function DeleteResultType(resultTypeId As Long) As Boolean
        <OperationContract()>
        Function GetParentNameById(id As Long) As String
        ''' <summary>
        ''' This uses jt-style paging with a Long RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllCriticalCombinationsPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CriticalCombinations)
        <OperationContract()>
        Function GetCriticalCombinationbyId(ID As Long) As PI.Entity.CriticalCombinations
        <OperationContract()>
        Function GetAllCriticalCombinationsDetailsPaging(ID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CriticalCombinationsDetails)
        ''' <summary>
        ''' clientId and verticalId are passed outside the object.
        ''' </summary>
        <OperationContract()>
        Function SaveCriticalCombinations(clientId As Integer, verticalId As Integer, objData As PI.Entity.CriticalCombinations) As Long
        <OperationContract()>
        Function SaveCriticalCombinationsDetails(objData As PI.Entity.CriticalCombinationsDetails) As Long
        <OperationContract()>
        Function DeleteCriticalCombinations(ID As Long) As Boolean
        <OperationContract()>
        Function DeleteCriticalCombinationsDetails(ID As Long) As Boolean
        ''' <summary>
        ''' Four Integer ids go in and a Boolean comes out.
        ''' </summary>
        <OperationContract()>
        Function ValidateChecklistConvertToTemplate(clientId As Integer, verticalId As Integer, languageId As Integer, checklistId As Integer) As Boolean
        <OperationContract()>
        Function CheckCheckListExecutionDetailDependencyRecords(checklistId As Integer) As Boolean
        <OperationContract()>
        Function DeleteChecklistConfigurationsByChecklistId(checklistId As Integer) As Boolean
        ''' <summary>
        ''' This uses jt-style paging for bookmarks.
        ''' </summary>
        <OperationContract()>
        Function GetAllBookmarkMaster(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.BookmarkMaster)
        <OperationContract()>
        Function GetBookmarkMasterByID(id As Integer) As PI.Entity.BookmarkMaster
        ''' <summary>
        ''' SaveBookmarkMaster returns an Integer.
        ''' </summary>
        <OperationContract()>
        Function SaveBookmarkMaster(objData As PI.Entity.BookmarkMaster) As Integer
        <OperationContract()>
        Function DeleteBookmarkMaster(id As Integer) As Boolean
        ''' <summary>
        ''' productId is a String here, and the dates are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, productId As String, startDate As Date, endDate As Date, type As String, searchText As String) As List(Of BLProjectsList)
        ''' <summary>
        ''' Published as InspectionMassUpdate2, this overload takes a list of BLMassUpdate rows
        ''' instead of one set of values.
        ''' </summary>
        <OperationContract(Name:="InspectionMassUpdate2")>
        Function InspectionMassUpdate(lstInspectionData As List(Of BLMassUpdate)) As Boolean
        ''' <summary>
        ''' lookupMasterId comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingLookupValues(lookupMasterId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLLookupValues)
        ''' <summary>
        ''' The list-based overload is published as SaveLookupValues2.
        ''' </summary>
        <OperationContract()>
        Function SaveLookupValues(pLookupValues As BLLookupValues) As Long
        <OperationContract()>
        Function DeleteLookupValues(pLookupValuesId As Long) As Boolean
        ''' <summary>
        ''' Four Optional parameters end the list. isViewAll is an Integer, not a Boolean. All
        ''' defaults exist only for VB callers that use this interface.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isViewAll As Integer = 0, Optional isExternalUser As Boolean = False, Optional attributeId As Integer = 0, Optional isExportToExcel As Boolean = False) As System.Data.DataSet
        ' PropertyInspector.3.svc.vb
        <OperationContract()>
        Function UpdateProjectDocument(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String
        ''' <summary>
        ''' This is the ByRef messageKey form of UpdateProjectDocument.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectDocumentData(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
        <OperationContract()>
        Function GetProjectDocument(projectDocumentID As Long) As List(Of BLProjectDocuments)
        <OperationContract()>
        Function DeleteProjectDocument(projectDocumentID As Long) As String
        ''' <summary>
        ''' A whole list of mappings is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertAllRelatorioMapping(entityTemplateMappingItem As List(Of BLTemplateMapping)) As String
        <OperationContract()>
        Function UpdateAllRelatorioMapping(entityTemplateMappingItem As List(Of BLTemplateMapping)) As String
        ''' <summary>
        ''' An Integer id returns relatorio rows.
        ''' </summary>
        <OperationContract()>
        Function GetTemplateMappingItem(pTemplateId As Integer) As List(Of BLProjectRelatorio)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertProjectServices(entity As BLProjectServices) As String
        ''' <summary>
        ''' Two Integer ids go in and an Integer comes out.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForProjectServiceType(ServiceId As Integer, ProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function GetProjectServicesTypePI(ProjectObjectId As Integer) As List(Of BLProjectServices)
        ''' <summary>
        ''' The result uses the TELTATRA.Business type, written out in full.
        ''' </summary>
        <OperationContract()>
        Function GetProjectServicesType(ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLPIServiceTypes)
        <OperationContract()>
        Function GetProjectServices(ProjectObjectId As Integer) As List(Of BLProjectServices)
        ''' <summary>
        ''' The delete returns an Integer.
        ''' </summary>
        <OperationContract()>
        Function DeleteProjectServices(ProjectServiceId As Integer) As Integer
        <OperationContract()>
        Function DeleteProjectObjects(ProjectObjectId As Integer) As Integer
        <OperationContract()>
        Function DeleteProjectObjectsInSchedule(ProjectObjectId As Integer) As Integer
        ''' <summary>
        ''' ProjectIds is a single String for several ids.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectServices(ProjectIds As String) As List(Of BLProjectServices)
        ''' <summary>
        ''' The id is spelled TechinicoId on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetTechnicoWiseService(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectServices)
        <OperationContract()>
        Function GetTechnicoWiseObject(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectObjects)
        <OperationContract()>
        Function GetTechnicoWiseGO(ProjectId As Integer, TechinicoId As Integer) As List(Of BLProjectObjects)
        ''' <summary>
        ''' Six Boolean flags and several ids filter the rows. pObjects comes last.
        ''' </summary>
        <OperationContract()>
        Function FilterServiceExecutionData(ProjectId As Integer, TechinicoId As Integer, ServiceId As Integer, ZonaId As Integer, ElementId As Integer, Type As String, GraydoAnamalia As String, Analises As Boolean, Observacoes As Boolean, MedidaCorrechvas As Boolean, Photos As Boolean, Attachment As Boolean, SearchText As String, pObjects As Integer) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetServiceExecution(ProjectExecutionID As Integer) As List(Of BLProjectServiceExecution)
        ''' <summary>
        ''' A list goes in and a Boolean comes out.
        ''' </summary>
        <OperationContract()>
        Function EditProjectServiceExecution(lstServExecution As List(Of BLProjectServiceExecution)) As Boolean
        <OperationContract()>
        Function DeleteServiceExecutionData(ServiceExecutionId As Integer) As Boolean
        ''' <summary>
        ''' All three Integer parameters are Optional with default 0.
        ''' </summary>
        <OperationContract()>
        Function GetServiceExecutionData(Optional ElementId As Integer = 0, Optional ZonaId As Integer = 0, Optional AgendamentorId As Integer = 0) As List(Of BLProjectServiceExecution)
        <OperationContract()>
        Function GetProjectServiceExecution(ProjectID As Integer, ProjectObjectId As Integer) As List(Of BLProjectServiceExecution)
        ''' <summary>
        ''' SubTemplateId narrows the sibling query.
        ''' </summary>
        <OperationContract()>
        Function GetProjectServiceExecutionService(ProjectID As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLProjectServiceExecution)
        ''' <summary>
        ''' Five Integer ids are required.
        ''' </summary>
        <OperationContract()>
        Function GetServiceTypesFormObjectService(ProjectId As Integer, ProjectObjectId As Integer, ProjectServiceId As Integer, Goid As Integer, TechnicoId As Integer) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetProjectServiceDetails(ProjectServiceId As Integer) As BLProjectServices
        ''' <summary>
        ''' A list goes in and a Long comes out.
        ''' </summary>
        <OperationContract()>
        Function InsertAllProjectServices(ProjectService As List(Of BLProjectServices)) As Long
        ''' <summary>
        ''' The name begins with Get, but the result is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectServciesTypePI(ProjectSeviceType As List(Of Integer), ProjectIdPI As Integer) As Boolean
        <OperationContract()>
        Function GetAllServiceTypesForProject(ProjectObjectId As Integer) As List(Of BLServiceTypes)
        ''' <summary>
        ''' The operation keeps the spelling GetUnsechduleService on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetUnsechduleService(ProjectObjectId As Integer, pPIServiceTypeID As Integer) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllServiceTypesPI() As List(Of BLServiceTypesPI)
        ''' <summary>
        ''' Carga is an Integer here while GetCarga returns a Decimal. A VB caller passing 2.5
        ''' through implicit conversion sends 2, since CInt rounds half to even.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectServices(ProjectServiceId As Integer, Carga As Integer, IsRelatorio As Boolean) As Long
        ''' <summary>
        ''' A list goes in for deletion.
        ''' </summary>
        <OperationContract()>
        Function deleteProjectRelatorioType(ProjectRelatorioType As List(Of BLProjectRelatarioType)) As Boolean
        ''' <summary>
        ''' pPhotoNames is a single String for photo names.
        ''' </summary>
        <OperationContract()>
        Function UpdatePhotosServiceWeb(pPhotoNames As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
        <OperationContract()>
        Function UpdatePhotoServices(pEntityPhotos As BLProjectServiceExecution) As Long
        <OperationContract()>
        Function GetPhotosServices(pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As List(Of BLPhotoManagement)
        ''' <summary>
        ''' Five ids plus the attachment string are checked.
        ''' </summary>
        <OperationContract()>
        Function CheckPhotosDuplicate(pPhotoAttachement As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
        ''' <summary>
        ''' The delete is keyed by a path string.
        ''' </summary>
        <OperationContract()>
        Function DeletePhotoServiceweb(pPhotoAttacementPath As String) As Integer
        ''' <summary>
        ''' A list of BLPhotoManagement rows is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertPhotoNamesWeb(pPhotoManagement As List(Of TELTATRA.Business.BLPhotoManagement)) As Integer
        ''' <summary>
        ''' ID_Product follows the usual paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingServiceTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)
        ''' <summary>
        ''' filter and filterCondition are both passed, with jtSorting in between.
        ''' </summary>
        <OperationContract()>
        Function GetAllChecklistIndex(filter As String, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)
        <OperationContract()>
        Function GetAllRelatorioTemplates() As List(Of BLRelatorioTemplate)
        ''' <summary>
        ''' A template goes in with its service types.
        ''' </summary>
        <OperationContract()>
        Function InsertRelatorioTemplate(RelatorioTemplateEntity As BLRelatorioTemplate, entityServiceType As List(Of BLServiceTypes)) As String
        <OperationContract()>
        Function GetRelatorioTemplate(RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
        ''' <summary>
        ''' This has the same input as GetRelatorioTemplate.
        ''' </summary>
        <OperationContract()>
        Function GetRelatorioTemplateWithoutResumo(RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function DeleteRelatorioTemplate(RelatorioTemplateID As Long) As String
        ''' <summary>
        ''' This is the Boolean-returning delete beside the String-returning
        ''' DeleteRelatorioTemplate.
        ''' </summary>
        <OperationContract()>
        Function DeleteRelatorioTemplateByID(RelatorioTemplateID As Long) As Boolean
        <OperationContract()>
        Function UpdateRelatorioTemplate(entityRelatorioTemplate As BLRelatorioTemplate, entityServiceType As List(Of BLServiceTypes)) As String
        <OperationContract()>
        Function GetRelatorioTemplateService(pRelatorioTemplateId As Long) As List(Of BLRelatorioService)
        ''' <summary>
        ''' type follows the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetRelatorioFilterData(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, type As String) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioAllFilterData(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, type As String) As List(Of BLRelatorioTemplate)
        <OperationContract()>
        Function GetRelatorioTemplateData(ClientID As Long) As List(Of BLRelatorioTemplate)
        ''' <summary>
        ''' projectId and templateId follow the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCustomReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, projectId As Integer, templateId As Integer) As List(Of BLProjectRelatorio)
        <OperationContract()>
        Function CheckIsCustomTemplate(templateId As Integer) As Integer
        ''' <summary>
        ''' Two lists of Integer ids are sent.
        ''' </summary>
        <OperationContract()>
        Function CustomReportData(projectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of CustomReport)
        ''' <summary>
        ''' Three ids are checked together.
        ''' </summary>
        <OperationContract()>
        Function DefaultCertficatePresentIntheTable(RelaterioId As Long, PIServiceTypeId As Integer, checklistId As Integer) As Boolean
        <OperationContract()>
        Function PIGetCertificateMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function PIGetInvoiceMappingViews() As List(Of BLTemplateMappingGrid)
        <OperationContract()>
        Function GetRelatorioTemplateVersion(RelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        ''' <summary>
        ''' The version insert returns a String.
        ''' </summary>
        <OperationContract()>
        Function InsertRelatorioTemplateVersion(RelatorioTemplateVersion As BLRelatorioTemplateVersion) As String
        ''' <summary>
        ''' pTemplateVersionId accompanies the entity.
        ''' </summary>
        <OperationContract()>
        Function UpdateRelatorioMainTemplateVersion(entity As BLRelatorioTemplateVersion, pTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetMainVersionids(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        ''' <summary>
        ''' There are no parameters, and an Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function GetMainTemplateMaximum() As Integer
        <OperationContract()>
        Function GetMainTemplateVersionId(MainTemplateId As Integer) As Integer
        ''' <summary>
        ''' The document comes back as a String.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentMainVersion(pRelatorioTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetAllRelatorioSubTemplates() As List(Of BLRelatorioSubTemplate)
        <OperationContract()>
        Function GetServiceExecutionSubTemplates() As List(Of BLRelatorioSubTemplate)
        ''' <summary>
        ''' The subtemplate insert returns a String.
        ''' </summary>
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
        ''' <summary>
        ''' This has the same shape as the main template versions.
        ''' </summary>
        <OperationContract()>
        Function InsertRelatorioSubTemplateVersion(RelatorioSubTemplateVersion As BLRelatorioSubTemplateVersion) As String
        <OperationContract()>
        Function UpdateRelatorioSubTemplateVersion(entity As BLRelatorioSubTemplateVersion, pTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetVersionId(pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion)
        ''' <summary>
        ''' The operation keeps the spelling GetSubTemplateMaximim on the wire.
        ''' </summary>
        <OperationContract()>
        Function GetSubTemplateMaximim() As Integer
        <OperationContract()>
        Function GetSubTemplateVersionId(SubTemplateId As Integer) As Integer
        <OperationContract()>
        Function GetDocumentSubVersion(pRelatorioSubTemplateVersionId As Integer) As String
        <OperationContract()>
        Function GetElementsForMapping(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLGetElementsForMappping)
        ''' <summary>
        ''' SubTemplateId narrows GetElementsForMapping.
        ''' </summary>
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
        ''' <summary>
        ''' A list of merge details comes with the description, creator and merge id.
        ''' </summary>
        <OperationContract()>
        Function InsertTemplateMergeDetails(lstTemplateDet As List(Of BLMastTemplateMergeDetail), hTemplateDesc As String, CreatedBy As Integer, aMergId As Integer) As Integer
        <OperationContract()>
        Function DeleteTemplateMerge(MergeId As Integer) As Long
        ''' <summary>
        ''' The lowercase name chkDuplicateTemplateMerge is the operation name on the wire.
        ''' </summary>
        <OperationContract()>
        Function chkDuplicateTemplateMerge(MergDesc As String, MergId As Integer) As Boolean
        <OperationContract()>
        Function GetRelatorioInfo(ProjectObjectId As Integer, ProjectRelatorioId As Integer) As List(Of BLRelatorioInfo)
        ''' <summary>
        ''' A Long report id is passed.
        ''' </summary>
        <OperationContract()>
        Function PIGetRelatorioInfo(p_ReportgenId As Long) As List(Of BLReportMappingNew)
        ''' <summary>
        ''' The message and its group members arrive together.
        ''' </summary>
        <OperationContract()>
        Function InsertInternalMessagingDetails(entityInternalMessage As BLInternalMessaging, entityTranGroupMembers As List(Of BLInternalMessagingGroupMembers)) As String
        <OperationContract()>
        Function GetRecordForLoginUser(LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        ''' <summary>
        ''' isMessageRead is a Boolean filter.
        ''' </summary>
        <OperationContract()>
        Function GetReadorUnreadMessage(isMessageRead As Boolean, LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function GetCountForUnReadMessage(LoginUserId As Integer) As Integer
        ''' <summary>
        ''' The employee and group ids are lists, and MarkUnread is an Integer.
        ''' </summary>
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
        ''' <summary>
        ''' Three Boolean flags pick the fields searched.
        ''' </summary>
        <OperationContract()>
        Function FilteredSentMessage(IsToUser As Boolean, IsSubject As Boolean, IsMessage As Boolean, ClientId As Integer, ProjectId As Integer, Status As String, SearchText As String, LoginUserId As Integer) As List(Of BLFilterInternalMessage)
        <OperationContract()>
        Function UpdateSentMessage(Groupid As List(Of Integer)) As String
        ''' <summary>
        ''' status is a free String.
        ''' </summary>
        <OperationContract()>
        Function UpdateStatus(employeeid As Integer, groupid As Integer, status As String) As String
        ''' <summary>
        ''' setupId is passed outside the entity.
        ''' </summary>
        <OperationContract()>
        Function InsertSetup(setupEntity As BLSetup, setupId As Integer) As String
        <OperationContract()>
        Function GetSetupData() As List(Of BLSetup)
        <OperationContract()>
        Function GetAllBookMark() As List(Of BLBookMarkMaster)
        ''' <summary>
        ''' The bookmark masters use String results.
        ''' </summary>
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
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForBookMark(description As String, BookMarkId As Integer) As Integer
        ''' <summary>
        ''' The filter is spelled filterContition, and Sorting follows.
        ''' </summary>
        <OperationContract()>
        Function GetBookMarkMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of BLBookMarkMaster)
        ' PropertyInspector.16.svc.vb
        <OperationContract()>
        Function GetAllClientReportTemplate(clientId As Integer, searchReportType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ReportTemplate)
        <OperationContract()>
        Function GetClientReportTemplateByID(ID As Integer) As ReportTemplate
        ''' <summary>
        ''' reportVersionId is ByRef, so a second id comes back with the Integer.
        ''' </summary>
        <OperationContract()>
        Function SaveReportTemplate(objData As ReportTemplate, ByRef reportVersionId As Long) As Integer
        <OperationContract()>
        Function DeleteReportTemplate(ID As Integer) As Boolean
        <OperationContract()>
        Function GetReportMappingBasedOnReportTemplateID(reportTemplateId As Integer) As List(Of ReportMapping)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetStaticControlsOfReportMapping() As List(Of TemplateMappingGrids)
        ''' <summary>
        ''' Five ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetReportMappingFields(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer) As List(Of TemplateMappingGrids)
        <OperationContract()>
        Function SaveReportMapping(objData As List(Of ReportMapping)) As Boolean
        ''' <summary>
        ''' A list of strings goes in with the template id.
        ''' </summary>
        <OperationContract()>
        Function SaveReportMappingWhenImportFile(objData As List(Of String), reportTemplatId As Integer) As Boolean
        ''' <summary>
        ''' This uses jt-style paging keyed by serviceConfigId.
        ''' </summary>
        <OperationContract()>
        Function GetAllObservationPaging(clientId As Integer, serviceConfigId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of MultiLineObservation)
        <OperationContract()>
        Function GetObservationByID(ID As Integer) As MultiLineObservation
        <OperationContract()>
        Function SaveObservation(objData As MultiLineObservation) As Integer
        ''' <summary>
        ''' Published as DeleteObservation2, since the Long-id DeleteObservation already holds the
        ''' plain name.
        ''' </summary>
        <OperationContract(Name:="DeleteObservation2")>
        Function DeleteObservation(ID As Integer) As Boolean
        ''' <summary>
        ''' entityId sits between Search and the jt paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetAllBrandPaging(clientId As Integer, Search As String, entityId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of Brand)
        <OperationContract()>
        Function GetBrandByID(ID As Integer) As Brand
        ''' <summary>
        ''' Four context ids come with the Brand object.
        ''' </summary>
        <OperationContract()>
        Function SaveBrand(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As Brand) As Integer
        <OperationContract()>
        Function DeleteBrand(ID As Integer) As Boolean
        ''' <summary>
        ''' Both import dates are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAllImportAssetsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ImportAssets)
        ''' <summary>
        ''' The file path pieces and a ByRef messageKeyCode are passed.
        ''' </summary>
        <OperationContract()>
        Function SaveAssetsImport(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        <OperationContract()>
        Function DeleteImportAssets(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllCertificationLevelPaging(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CertificationLevel)
        <OperationContract()>
        Function GetCertificationLevelbyID(ID As Integer) As CertificationLevel
        ''' <summary>
        ''' clientId and verticalId follow the object.
        ''' </summary>
        <OperationContract()>
        Function SaveCertificationLevel(objData As CertificationLevel, clientId As Integer, verticalId As Integer) As Integer
        <OperationContract()>
        Function DeleteCertificationLevel(ID As Integer) As Boolean
        <OperationContract()>
        Function CheckExtendedDescriptionMandatoryForLevel(ID As Long) As Boolean
        ''' <summary>
        ''' clientId follows the object.
        ''' </summary>
        <OperationContract()>
        Function SaveEntityRegistration(objData As EntityRegistration, clientId As Integer) As Long
        ''' <summary>
        ''' contactId is ByRef next to the Long result.
        ''' </summary>
        <OperationContract()>
        Function GetEntityRegistrationByGuid(guid As String, clientId As Integer, ByRef contactId As Long) As Long
        ''' <summary>
        ''' nif is a String, and a full Entity comes back.
        ''' </summary>
        <OperationContract()>
        Function ValidateEntityRegistrationNIF(clientId As Integer, verticalId As Integer, languageId As Integer, nif As String) As PI.Entity.Entity
        ''' <summary>
        ''' The dates are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAllEntityRegisterPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of EntityRegistration)
        ''' <summary>
        ''' A List(Of String) comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckNifExists(countryCode As String, nifNumber As String) As List(Of String)
        ''' <summary>
        ''' EmailTo is Optional and defaults to an empty string.
        ''' </summary>
        <OperationContract()>
        Function SaveBMNotifications(obj As Complaints, Optional EmailTo As String = "") As Long
        <OperationContract()>
        Function GetSubjectType() As List(Of PI_Subjects)
        ''' <summary>
        ''' searchShowIn is a free String.
        ''' </summary>
        <OperationContract()>
        Function GetAllBMNotifications(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, searchShowIn As String) As List(Of Complaints)
        <OperationContract()>
        Function GetServiceCommunicationTemplate(id As Long) As PI.Entity.ServiceCommunicationTemplate
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveServiceCommunicationTemplate(ServiceComm As PI.Entity.ServiceCommunicationTemplate) As Long
        ' PropertyInspector.17.svc.vb
        <OperationContract()>
        Function GetDynamicListPagingArchiveData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isExternalUser As Boolean = False) As DataSet
        ''' <summary>
        ''' Despite its name, this is an ordinary request-reply operation returning a DataSet, not a
        ''' task.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicListAsync(clientId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns)) As DataSet
        ''' <summary>
        ''' The arguments match the paged list without the paging parameters, and a String comes
        ''' back.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicListExportToExcel(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
        ''' <summary>
        ''' This has the same parameters as the Excel export.
        ''' </summary>
        <OperationContract()>
        Function GetGenericReportExportToPDF(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
        ''' <summary>
        ''' Four ids come before the jt paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ProjectDocuments)
        <OperationContract()>
        Function GetProjectdocuments(id As Long) As PI.Entity.ProjectDocuments
        ''' <summary>
        ''' Three context ids come with the object.
        ''' </summary>
        <OperationContract()>
        Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer
        <OperationContract()>
        Function DeleteProjectdocuments(id As Long) As Boolean
        ''' <summary>
        ''' validatedBy and validatedOn are nullable, so either can be sent as nil.
        ''' </summary>
        <OperationContract()>
        Function UpdateDocumentValidation(id As Long, validatedBy As Integer?, validatedOn As DateTime?) As Long
        <OperationContract()>
        Function GetV3EnterprisebyId(clientId As Integer) As PI.Entity.Enterprise
        ''' <summary>
        ''' userId accompanies the enterprise object.
        ''' </summary>
        <OperationContract()>
        Function SaveV3Enterprise(objEnterprise As PI.Entity.Enterprise, userId As Integer) As Integer
        ''' <summary>
        ''' This uses jt-style paging.
        ''' </summary>
        <OperationContract()>
        Function GetEnterpriseAddressList(clientId As Integer, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseAddress)
        <OperationContract()>
        Function GetEnterpriseAddressbyId(clientAddressId As Integer) As PI.Entity.EnterpriseAddress
        ''' <summary>
        ''' userId accompanies the address.
        ''' </summary>
        <OperationContract()>
        Function SaveEnterpriseAddress(objEnterpriseAddress As PI.Entity.EnterpriseAddress, userId As Integer) As Integer
        <OperationContract()>
        Function DeleteEnterpriseAddressbyId(clientAddressId As Integer) As Boolean
        <OperationContract()>
        Function GetEnterpriseVertical(clientId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' verticalId is an Integer array, and databaseName is a plain String.
        ''' </summary>
        <OperationContract()>
        Function ActivateVerticals(databaseName As String, clientId As Integer, verticalId As Integer(), languageId As Integer, userId As Integer) As Boolean
        <OperationContract()>
        Function GetLanguages() As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' ui_Type is a Long here.
        ''' </summary>
        <OperationContract()>
        Function GetEnterpriseHomeScreens(clientId As Integer, ui_Type As Long, UserId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' languageId is an Integer array. SaveSettingsV2 omits it.
        ''' </summary>
        <OperationContract()>
        Function SaveSettings(languageId As Integer(), data As EnterpriseSetting) As Long
        <OperationContract()>
        Function SaveSettingsV2(data As EnterpriseSetting) As Long
        <OperationContract()>
        Function GetCustomerLanguages(ClientId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' The result uses PI.Entity.BusinessVerticals.
        ''' </summary>
        <OperationContract()>
        Function GetScannerTypes(ClientId As Integer) As List(Of PI.Entity.BusinessVerticals)
        <OperationContract()>
        Function GetClientDetails(ClientId As Integer) As PI.Entity.EnterpriseSetting
        ''' <summary>
        ''' IsMobile and searchText come before the jt paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.TranslationLayer.Business.Translation)
        ''' <summary>
        ''' replaceText is added to the search arguments.
        ''' </summary>
        <OperationContract()>
        Function ReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, searchText As String, replaceText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As Boolean
        ''' <summary>
        ''' Both messageKeyCode and importTranslationId are ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveImportTranslation(clientId As Integer, verticalID As Integer, description As String, languageID As Integer, uploadType As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String, ByRef importTranslationId As Long) As Boolean
        ''' <summary>
        ''' DeviceType is added to the mobile flag.
        ''' </summary>
        <OperationContract()>
        Function GetAllTranslation(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, DeviceType As String, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.TranslationLayer.Business.Translation)
        ''' <summary>
        ''' This is a Sub without IsOneWay, so it is still request-reply and the caller waits for
        ''' completion or a fault.
        ''' </summary>
        <OperationContract()>
        Sub SaveEnterprisefromAdminPortal(objModel As Customers, LicenseKey As String)
        ''' <summary>
        ''' IsIpad is a Boolean flag.
        ''' </summary>
        <OperationContract()>
        Function SaveClientTranslations(Id As Long, clientId As Integer, value As String, IsIpad As Boolean) As Long
        ''' <summary>
        ''' deviceType, key and value are strings.
        ''' </summary>
        <OperationContract()>
        Function SaveTranslationsForDeviceTypes(Id As Long, clientId As Integer, verticalId As Integer, languageId As Integer, deviceType As String, key As String, value As String) As Long
        <OperationContract()>
        Function GetTranslation(id As Long) As PI.TranslationLayer.Business.Translation
        ''' <summary>
        ''' Published as GetClientId2, this overload takes a client code string; the name keeps it
        ''' apart from the Integer ProjectId form.
        ''' </summary>
        <OperationContract(Name:="GetClientId2")>
        Function GetClientId(clientCode As String) As Integer
        <OperationContract()>
        Function GetVerticalId(clientId As Integer) As Long
        ''' <summary>
        ''' Four Boolean flags and two strings are passed.
        ''' </summary>
        <OperationContract()>
        Function UpdateScannerDetails(clientId As Integer, verticalId As Integer, QRScanner As Boolean, LPRScanner As Boolean, IsScannerEnable As Boolean, EnableFeedbackModule As Boolean, FeedbackGUIDKey As String, PortalLoginLink As String) As Long
        ''' <summary>
        ''' fromDate and toDate are nullable.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionMailList(clientId As Integer, projectId As Integer, productId As Integer, agendamentorId As Integer, fromDate As DateTime?, toDate As DateTime?, objectId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.InspectionMail)
        <OperationContract()>
        Function GetMailDetailbyID(MailId As Integer) As PI.Entity.InspectionMail
        ''' <summary>
        ''' The parameters match GetInspectionsLocationData, and a DataSet comes back.
        ''' </summary>
        <OperationContract()>
        Function GetOperationalChartData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As System.Data.DataSet
        <OperationContract()>
        Function GetShowbyData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetFilterList(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of BLListFilterColumns)
        ''' <summary>
        ''' A filter and its details arrive together.
        ''' </summary>
        <OperationContract()>
        Function SaveFilters(clientId As Integer, verticalId As Integer, listcode As String, filter As ListsFilter, filterdetails As List(Of ListsFilterDetails)) As Boolean
        <OperationContract()>
        Function GetMainTemplateVersionIdV3(reportTemplateId As Integer) As Integer
        ''' <summary>
        ''' The dates are Strings here, and readStatus is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEntityEmailList(producerId As Long, search As String, fromDate As String, toDate As String, readStatus As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ServiceCommunication)
        <OperationContract()>
        Function GetAllBookMark_WithDescription(p_Description As String) As List(Of TELTATRA.Business.BLBookMarkMaster)
        <OperationContract()>
        Function CheckBookmarkMapping(p_BookMarkId As Long) As Boolean
        ''' <summary>
        ''' p_AgendamentorID is nullable.
        ''' </summary>
        <OperationContract()>
        Function CloseAgendamentorStatusForPI(p_AgendamentorID As System.Nullable(Of Integer), pTechnicoId As Long) As Integer
        <OperationContract()>
        Function ProjectIsOpenedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean
        ''' <summary>
        ''' This has the same four ids as ProjectIsOpenedForPI.
        ''' </summary>
        <OperationContract()>
        Function AllServicesCompletedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean
        <OperationContract()>
        Function GetCorrectiveActionsdata(CorrectiveActionsId As Long) As List(Of TELTATRA.Business.BLCorrectiveActions)
        ''' <summary>
        ''' p_SpecificationValue is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function UpdateSpecificationManagement(p_ChecklistExecutionId As Long, p_SpecificationValue As Boolean) As String
        ''' <summary>
        ''' type is a Short.
        ''' </summary>
        <OperationContract()>
        Function UpdatePrintOrMailSentDate(executionId As Long, loginUserId As Integer, type As Short) As Boolean
        ''' <summary>
        ''' pData is ByRef, so the whole object comes back in the reply and replaces the caller's
        ''' reference.
        ''' </summary>
        <OperationContract()>
        Function SaveChecklistExecutionLoging(ByRef pData As TELTATRA.Business.BLChecklistExecutionLoging) As Long
        <OperationContract()>
        Function GetChildConfiqurationList(pintServiceConfiqid As Long) As List(Of TELTATRA.Business.BLCheckListConfig)
        ''' <summary>
        ''' The operation keeps the spelling Confiquraion on the wire.
        ''' </summary>
        <OperationContract()>
        Function ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId As Integer) As Boolean
        <OperationContract()>
        Function GetInitalParent(p_intChildId As Long) As Long
        <OperationContract()>
        Function GetObservationsConfiq() As List(Of TELTATRA.Business.BLObservation)
        ''' <summary>
        ''' ImageName is a String.
        ''' </summary>
        <OperationContract()>
        Function UpdateChecklistPreAttachedImages(pChecklistConfigID As Long, ImageName As String) As Boolean
        <OperationContract()>
        Function DeleteChecklistPreAttachedImages(pChecklistConfigID As Long) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecution(p_ChecklistExecutionId As Long) As Boolean
        ''' <summary>
        ''' The Optional Integers default to Nothing, which is 0.
        ''' </summary>
        <OperationContract()>
        Function GetProjectDetails(ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As List(Of TELTATRA.Business.BLCheckListExecution)
        ''' <summary>
        ''' The date is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function UpdateReportGenerationDate(p_ChecklistExecutionId As Long, ReportGenerationDate As Date) As Boolean
        <OperationContract()>
        Function GetInspectionResult(executionId As Long) As String
        ''' <summary>
        ''' A Date comes back, so a missing value cannot be signalled as nil.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionDate(executionId As Long) As Date
        ''' <summary>
        ''' This has the same Optional defaults as GetProjectDetails.
        ''' </summary>
        <OperationContract()>
        Function GetProjectDetailsForCheckListExecutionDetails(ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        ''' <summary>
        ''' The execution and service ids are Long.
        ''' </summary>
        <OperationContract()>
        Function CalculateRiskFactor_ScaleWise(p_intExecutionId As Long, p_ProjectServiceId As Long) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetChecklistsExecutionCounts(projectId As Long, projectObjectId As Long) As List(Of TELTATRA.Business.ChecklistExecutionStatus)
        ''' <summary>
        ''' Four values are checked together.
        ''' </summary>
        <OperationContract()>
        Function CheckListConfigurationBookMarkExistChecking(p_checkListId As Long, questionId As Long, p_CheckListConfigId As Long, p_Bookmark As String) As Boolean
        ''' <summary>
        ''' booDetailReport is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function CheckListExecutionDetailsReportGeneration(p_intExecutionId As Long, booDetailReport As Boolean) As List(Of TELTATRA.Business.BLCheckListExecutionDetails)
        ''' <summary>
        ''' The date comes back as a String.
        ''' </summary>
        <OperationContract()>
        Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String
        <OperationContract()>
        Function CheckCompanyInfoExist(p_intChecklistId As Long) As Boolean
        <OperationContract()>
        Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intChecklistExecutionid As Long) As Long
        <OperationContract()>
        Function GetReportStatusForTypeofReport(pTypeofReport As String) As List(Of TELTATRA.Business.BLReportStatus)
        ''' <summary>
        ''' ReportId narrows the project query.
        ''' </summary>
        <OperationContract()>
        Function GetProjectRelatorioViewAsLevel(ProjectId As Integer, ReportId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetProjectRelatorioViewForGrid(ProjectId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorioView)
        ''' <summary>
        ''' ReportName is a String.
        ''' </summary>
        <OperationContract()>
        Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String
        <OperationContract()>
        Function GetRelatorioData(RelatorioId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetRelatorioDataForApproval(RelatorioId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        ''' <summary>
        ''' A list of relatorio rows is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertAllProjectRelatorio(ProjectRelatorioEntity As List(Of TELTATRA.Business.BLProjectRelatorio)) As String
        ''' <summary>
        ''' pRelatorioIdList is a List(Of Integer).
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForProjectReportName(pProjectid As Integer, pReportName As String, pProjectRelatorioId As Integer, pRelatorioIdList As List(Of Integer)) As Integer
        <OperationContract()>
        Function UpdateAllProjectRelatorio(ProjectRelatorioEntity As List(Of TELTATRA.Business.BLProjectRelatorio)) As String
        <OperationContract()>
        Function GetTemplateMappingItemforRelatorio(pTemplateId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        ''' <summary>
        ''' A list of Integer ids is sent.
        ''' </summary>
        <OperationContract()>
        Function DeleteAllProjectRelatorio(ProjectRelatorioId As List(Of Integer)) As String
        <OperationContract()>
        Function GetRelatorioName(ProjectId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        ''' <summary>
        ''' Two Integer ids are passed.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectRelatorioStatus(pProjectRelatorioId As Integer, pProjectRelatorioStatusId As Integer) As Integer
        <OperationContract()>
        Function GetAllProjectRelatorioTemplates(ProjectId As Integer) As List(Of TELTATRA.Business.BLRelatorioTemplate)
        <OperationContract()>
        Function GetPhotosForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLPhotoManagement)
        <OperationContract()>
        Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of TELTATRA.Business.BLPhotoManagement)
        ''' <summary>
        ''' Two lists of ids are sent.
        ''' </summary>
        <OperationContract()>
        Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of TELTATRA.Business.BLPhotoManagement)
        <OperationContract()>
        Function GetProjectServicesForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        <OperationContract()>
        Function GetMaintRelatorioId(ProjectObjectid As Integer) As Integer
        <OperationContract()>
        Function GetEmployeeInProjectService(pProjectId As Integer, pProjectObjectId As Integer) As List(Of TELTATRA.Business.BLEmployeeBasics)
        <OperationContract()>
        Function GetProjectObjectDocumentsForReport(pProjectObjectId As Integer) As List(Of TELTATRA.Business.BLProjectDocuments)
        <OperationContract()>
        Function CheckSubReportStatus(pRelatorioId As Integer) As Boolean
        ''' <summary>
        ''' The declared result is Object, so ServiceKnownType registers List(Of Integer) for the
        ''' serializer. A runtime value of any other unregistered type would fail to serialize.
        ''' </summary>
        <OperationContract(), ServiceKnownType(GetType(List(Of Integer))), KnownTypesBehavior>
        Function GetProjectServiceIds(pProjectIds As List(Of Integer)) As Object
        ''' <summary>
        ''' The date is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function UpdateReportActualdeleveryDate(pRelatorioId As Integer, pActualdeleveryDate As Date) As Boolean
        <OperationContract()>
        Function GetRelatorioInfoByProjectId(projectId As Integer) As List(Of TELTATRA.Business.BLRelatorioInfo)
        <OperationContract()>
        Function GetProjectRelatorioId(pProjectId As Integer, pProjectObjectId As Integer) As Integer
        ''' <summary>
        ''' A Date comes back.
        ''' </summary>
        <OperationContract()>
        Function GetSubReportPrezoLimit(RelatorioSubTemplateId As Integer, ProjectObjectId As Integer) As Date
        <OperationContract()>
        Function GetRelatorioDeadlineDate(pProjectObjectID As Integer) As Date
        <OperationContract()>
        Function GetProjectAgendamento() As List(Of TELTATRA.Business.BLProjectObjects)
        <OperationContract()>
        Function GetTechnicos() As List(Of TELTATRA.Business.BLEmployeeBasics)
        ''' <summary>
        ''' RegionIds is a single String.
        ''' </summary>
        <OperationContract()>
        Function GetRegionTechnicos(RegionIds As String) As List(Of TELTATRA.Business.BLEmployeeBasics)
        ''' <summary>
        ''' ProjectIds is a single String.
        ''' </summary>
        <OperationContract()>
        Function GetProjectObjectTree(ProjectIds As String) As List(Of TELTATRA.Business.BLProjectObjectTree)
        ''' <summary>
        ''' Month and Year are Integers.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorTiming(Month As Integer, Year As Integer) As List(Of TELTATRA.Business.BLAgendamentorTimings)
        <OperationContract()>
        Function GetAgendamentorObjects(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLGetAgendamentor)
        ''' <summary>
        ''' TechnicoId comes before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorObjectsPagingData(Month As Integer, Year As Integer, TechnicoId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function GetAgendamentorServices(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLGetAgendamentor)
        ''' <summary>
        ''' Both ids are nullable Longs.
        ''' </summary>
        <OperationContract()>
        Function UpdateAgendamentorStatus(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer
        <OperationContract()>
        Function ProjectIsOpened(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function AllServicesCompleted(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean
        ''' <summary>
        ''' This uses the same nullable ids as UpdateAgendamentorStatus.
        ''' </summary>
        <OperationContract()>
        Function CloseLITEProject(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer
        ''' <summary>
        ''' Three filters go in and a list of ids comes out.
        ''' </summary>
        <OperationContract()>
        Function FilterProjects(ClientName As String, ProjectName As String, GestorDeCommercialId As Integer) As List(Of Integer)
        <OperationContract()>
        Function GetAllAgendamentors() As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllAgendamentorReferenceNumber() As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAgendamentorTimingsReport(pAgendamentor As Integer) As List(Of TELTATRA.Business.BLAgendamentorTimings)
        <OperationContract()>
        Function GetAllAgendamentorForVerification() As List(Of TELTATRA.Business.BLGetAgendamentor)
        <OperationContract()>
        Function getServiceDetails(ProjectObjectId As Integer, TechnicoId As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        ''' <summary>
        ''' ScheduleDate is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function DeleteAgendamentor(ProjectObjectId As Integer, ScheduleDate As Date, LoginUser As Integer) As Boolean
        <OperationContract()>
        Function CheckAgendamentorProjectObjectStatus(pProjectObjectId As Integer, pScheduleDate As Date) As Boolean
        ''' <summary>
        ''' message and p_ProjectServiceID are both ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertAgendamentorNew(PropAgendamentors As TELTATRA.Business.BLAgendamentor, ByRef message As String, ByRef p_ProjectServiceID As Integer) As Integer
        ''' <summary>
        ''' IsNeedScheduleDate is Optional and defaults to False.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As DateTime, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of TELTATRA.Business.BLAgendamentor)
        ''' <summary>
        ''' Carga is a Double here, so decimal fractions are binary approximations.
        ''' </summary>
        <OperationContract()>
        Function getStartDate(technicoId As Integer, ScheduleDate As Date, Carga As Double) As List(Of TELTATRA.Business.BLAgendamentorSchedule)
        ''' <summary>
        ''' P_AlreadyRecordExist and P_AlreadyRecordExistForDiffTech are ByRef, as is recordCount.
        ''' </summary>
        <OperationContract()>
        Function getStartDatePaging(p_Agendamentorid As Integer, technicoId As Integer, ScheduleDate As Date, Carga As Double, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, p_Projectid As Integer, p_ProjectObjectId As Long, p_ChecklistId As Long, ByRef P_AlreadyRecordExist As Boolean, p_EditMode As Boolean, ByRef P_AlreadyRecordExistForDiffTech As Boolean) As List(Of TELTATRA.Business.BLAgendamentorSchedule)
        ''' <summary>
        ''' The list of timings and three Integer ids arrive together.
        ''' </summary>
        <OperationContract()>
        Function SaveAgendamentor(pAgendamentorTiming As List(Of TELTATRA.Business.BLAgendamentorSchedule), pAgendamentorId As Integer, pTechnicoId As Integer, pLoginUserid As Integer) As Boolean
        ''' <summary>
        ''' pAgendamentorId is typed Object, so primitive values serialize without extra known-type
        ''' declarations.
        ''' </summary>
        <OperationContract()>
        Function DeleteAgendamentorTimingsNew(pAgendamentorId As Object) As Boolean
        ''' <summary>
        ''' plstAgendamentorTiming is Optional and defaults to Nothing.
        ''' </summary>
        <OperationContract()>
        Function DeleteAgendamentorNew(pAgendamentorId As Integer, pLoginUser As Integer, Optional plstAgendamentorTiming As List(Of TELTATRA.Business.BLAgendamentorTimings) = Nothing) As Boolean
        <OperationContract()>
        Function DeleteAgendamentorService(pAgendamentorid As Integer) As Boolean
        <OperationContract()>
        Function DeAllocateAgendamentorInfo(pAgendamentorid As Integer) As Boolean
        <OperationContract()>
        Function GetTechnicoSchedule(ProjectObjectId As Long) As List(Of TELTATRA.Business.BLAgendamentor)
        <OperationContract()>
        Function GetAllProjectObjectWithCheckList(Optional SearchText As String = Nothing, Optional TechnicoId As Integer = Nothing) As List(Of TELTATRA.Business.BLGerarRelatorio)
        ''' <summary>
        ''' The return type is written Business.ProjectObjectDetails.
        ''' </summary>
        <OperationContract()>
        Function GetProjectScheduleDetails(scheduleId As Integer) As Business.ProjectObjectDetails
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function ValidReOpenSchedule(pScheduleId As Long, ByRef messageKey As String) As Boolean
        ''' <summary>
        ''' isDeleted is ByRef next to the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function DeleteInspections(loginUserId As Integer, projectId As Integer, projectObjectId As Integer, scheduleId As Integer, ByRef isDeleted As Boolean) As Boolean
        ''' <summary>
        ''' messageAlert and messageConfirm are both ByRef.
        ''' </summary>
        <OperationContract()>
        Function ValidNewScheduleCreation(pScheduleId As Long, ByRef messageAlert As String, ByRef messageConfirm As String) As Boolean
        <OperationContract()>
        Function GetAllAgendamentorStaus(AgendamentorStatusId As Integer) As List(Of TELTATRA.Business.BLAgendamentorStatus)
        ''' <summary>
        ''' The status save returns an Integer.
        ''' </summary>
        <OperationContract()>
        Function SaveAgendamentorStatus(AgendamentorStatusId As Integer, Description As String) As Integer
        <OperationContract()>
        Function GetPagingAgendamentorStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of TELTATRA.Business.BLAgendamentorStatus)
        <OperationContract()>
        Function GetPEStatus() As List(Of BLPEStatus)
        ''' <summary>
        ''' This takes a non-nullable date range and returns BLDashboardDetails.
        ''' </summary>
        <OperationContract()>
        Function GetDashboardDetails(isScheduleDate As Boolean, technicianId As Integer, dateFrom As Date, dateTo As Date, productId As Integer, workshopId As Long, delegationAddressId As Long) As BLDashboardDetails
        <OperationContract()>
        Function GetAllZona() As List(Of TELTATRA.Business.BLZona)
        ''' <summary>
        ''' id is Optional and defaults to Long.MaxValue, 9223372036854775807. lookupTypes is an
        ''' enum.
        ''' </summary>
        <OperationContract()>
        Function GetLookupItems(description As String, lookupTypes As BLLookupItems.LookupTypes, Optional id As Long = Long.MaxValue) As List(Of TELTATRA.Business.BLLookupItems)
        <OperationContract()>
        Function DynamicProp() As BLDynamicControls
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function DynamicPropList() As List(Of BLDynamicControls)
        <OperationContract()>
        Function DeleteFormsUnselectedControls() As Boolean
        <OperationContract()>
        Function GetStoreddbControlsName(ContainerName As String) As List(Of BLDynamicControls)
        ''' <summary>
        ''' Three strings are checked together.
        ''' </summary>
        <OperationContract()>
        Function IsexistIndatabase(ContainerName As String, ControlType As String, ControlName As String) As Boolean
        <OperationContract()>
        Function UpdateDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
        ''' <summary>
        ''' A list is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
        <OperationContract()>
        Function GetProject() As List(Of TELTATRA.Business.BLQuantityRelease)
        <OperationContract()>
        Function GetClassificationList() As List(Of TELTATRA.Business.BLClassification)
        ''' <summary>
        ''' The result is Object, with no known type declared for it.
        ''' </summary>
        <OperationContract()>
        Function WriteLog(StrMessage As String) As Object
        ''' <summary>
        ''' A list of subtemplate mappings is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of TELTATRA.Business.BLSubTemplateMapping)) As String
        <OperationContract()>
        Function UpdateAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of TELTATRA.Business.BLSubTemplateMapping)) As String
        <OperationContract()>
        Function GetSubTemplateMappingItem(pTemplateId As Integer) As List(Of TELTATRA.Business.BLProjectRelatorio)
        <OperationContract()>
        Function GetSubTemplateServices(pSubTemplateid As Integer) As List(Of TELTATRA.Business.BLServiceTypes)
        <OperationContract()>
        Function GetPEHistory(PEid As Integer) As List(Of BLPEhistory)
        ''' <summary>
        ''' One filter object goes in, and a list of the same type comes out.
        ''' </summary>
        <OperationContract()>
        Function GetProjectsByTechnicoAndComerical(filter As Business.CHReports.ProjectsByTechnicoAndComerical) As List(Of Business.CHReports.ProjectsByTechnicoAndComerical)
        ''' <summary>
        ''' The filter type differs from the result type.
        ''' </summary>
        <OperationContract()>
        Function GetPEsByTechnicoAndComerical(filter As PEsByTechnicoAndComericalFilter) As List(Of Business.CHReports.PEsByTechnicoAndComerical)
        ' PropertyInspector.5.svc.vb
        <OperationContract()>
        Function GetRepStatusByTechnicoAndComerical(filter As RepStatusByTechnicoAndComericalFilter) As List(Of RepStatusByTechnicoAndComerical)
        ''' <summary>
        ''' The filter and result types are separate.
        ''' </summary>
        <OperationContract()>
        Function GetRepStatusByTechnico(filter As RepStatusByTechnicoFilter) As List(Of RepStatusByTechnico)
        ''' <summary>
        ''' One object goes in and a list of the same type comes out.
        ''' </summary>
        <OperationContract()>
        Function GetRelatorioCarga(RptRelatorioCarga As CHReports.BLRptRelatorioCarga) As List(Of CHReports.BLRptRelatorioCarga)
        <OperationContract()>
        Function GetServiceCarga(rptServiceCarga As CHReports.BLRptServiceCarga) As List(Of CHReports.BLRptServiceCarga)
        ''' <summary>
        ''' clientId is the only input.
        ''' </summary>
        <OperationContract()>
        Function GetReportsinProduction(clientId As Integer) As List(Of BLReportsInProduction)
        <OperationContract()>
        Function GetPEReport(filter As CHReports.BLPEReport) As List(Of CHReports.BLPEReport)
        <OperationContract()>
        Function GetEntityWithContact() As List(Of CHReports.BLEntityWithContact)
        ''' <summary>
        ''' The years and months are Strings.
        ''' </summary>
        <OperationContract()>
        Function GetUsageStatistics(fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
        ''' <summary>
        ''' The string dates follow the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetPagingUsageStatistics(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
        ''' <summary>
        ''' DateFrom and DateTo are Nullable Dates.
        ''' </summary>
        <OperationContract()>
        Function GetPagingNCReports(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Nullable(Of Date), DateTo As Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)
        ''' <summary>
        ''' This has the same filters without paging.
        ''' </summary>
        <OperationContract()>
        Function GetNCReports(AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Nullable(Of Date), DateTo As Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)
        ''' <summary>
        ''' The dates are non-nullable here.
        ''' </summary>
        <OperationContract()>
        Function GetPagingInspectionSummary(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date, DateTo As Date) As List(Of QuestionAnswersDate)
        <OperationContract()>
        Function GetInspectionSummary(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date, DateTo As Date) As List(Of QuestionAnswersDate)
        ''' <summary>
        ''' This drops the date range.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionSummaryWithoutDate(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer) As List(Of QuestionAnswersDate)
        ''' <summary>
        ''' Three Integer ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionSummaryPopup(pQuestionId As Integer, pAnswerId As Integer, pChecklistDetailId As Integer) As CheckListExecutionDetail
        ''' <summary>
        ''' pScheduleDate is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetMultipleAnswerWithQuestion(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pQuestionID As Integer, pScheduleDate As Date) As List(Of MutlipleAnswersDetail)
        <OperationContract()>
        Function GetObjectWiseEmployee(ProjectObjectId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetServiceWiseZona(ProjectServiceId As Integer, ProjectObjectID As Integer) As List(Of BLZona)
        ''' <summary>
        ''' An Integer report id returns a Boolean.
        ''' </summary>
        <OperationContract()>
        Function IsReportInProgress(pReportId As Integer) As Boolean
        <OperationContract()>
        Function DeleteReprotInProgress(pReportId As Integer) As Boolean
        ''' <summary>
        ''' pReportType is a String.
        ''' </summary>
        <OperationContract()>
        Function InsertReprotInProgress(pReportType As String, pReportId As Integer) As Boolean
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function ResetTemplateInProcess() As Boolean
        ''' <summary>
        ''' pProjectObjectId is Optional and defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function GetAgentorServiceDetails(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As List(Of CHReports.BLRptServiceAllocation)
        ''' <summary>
        ''' This has the same Optional default.
        ''' </summary>
        <OperationContract()>
        Function GetAgendamentorServiceDetailsForPI(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As List(Of CHReports.BLRptServiceAllocation)
        <OperationContract()>
        Function insertShlokReportService(objBlShlokReportService As BLShlokReportService) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function updateShlokReportService(objBlShlokReportService As BLShlokReportService) As Long
        <OperationContract()>
        Function GetAllGerarRelatorioForCombo() As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetAllGerarRelatorios() As List(Of BLGerarRelatorio)
        ''' <summary>
        ''' strReportNumber is ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertGerarRelatorios(GerarRelatorioEntity As BLGerarRelatorio, ByRef strReportNumber As String) As String
        <OperationContract()>
        Function UpdateGerarRelatorios(GerarRelatorioEntity As BLGerarRelatorio) As String
        <OperationContract()>
        Function GetGerarRelatorio(GerarRelatorioId As Long) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function DeleteGerarRelatorios(GerarRelatorioId As Long) As String
        ''' <summary>
        ''' pAgendamentorStatus comes after the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetGerarRelatorioPagingData(p_pageIndex As Integer, p_pageSize As Integer, ByRef p_recordCount As Integer, p_filterContition As String, pAgendamentorStatus As Integer) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetRelatorioItemListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, id As Integer) As List(Of BLGerarRelatorio)
        ''' <summary>
        ''' PreviewOption is the enum BaseBusiness.ProductType.
        ''' </summary>
        <OperationContract()>
        Function GetCheckListExecutionResultPreview(pID_PI_ChecklistExecution As Long, PreviewOption As BaseBusiness.ProductType) As BLChecklistExecutionResult
        <OperationContract()>
        Function GetGerarRelatorioByCheckListExecutionId(pCheckListExecutionId As Long) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
        ''' <summary>
        ''' The result is written System.Boolean.
        ''' </summary>
        <OperationContract()>
        Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As System.Boolean
        ''' <summary>
        ''' Insert and Update return Long.
        ''' </summary>
        <OperationContract()>
        Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        <OperationContract()>
        Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        ''' <summary>
        ''' RptGenId comes first.
        ''' </summary>
        <OperationContract()>
        Function GetStaticContentPagingData(RptGenId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLStaticContent)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetStaticContent(pContentId As Long) As List(Of BLStaticContent)
        <OperationContract()>
        Function GetStaticReportGenData(pReportGenId As Long) As List(Of BLStaticContent)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteStaticContent(staticContentID As Long) As Long
        ''' <summary>
        ''' p_AgendamentorID is nullable, and strMsg is ByRef.
        ''' </summary>
        <OperationContract()>
        Function CompleteExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
        ''' <summary>
        ''' This has the same parameters as CompleteExecution.
        ''' </summary>
        <OperationContract()>
        Function ReopenExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
        <OperationContract()>
        Function GetHistoryStatus(ProjectObjectId As Long) As List(Of BLStatusHistory)
        <OperationContract()>
        Function UpdateReportGeneratedStatus(ID_PI_ChecklistExecution As Long) As Boolean
        <OperationContract()>
        Function GetAllCorrectiveActionsGroup() As List(Of BLCorrectiveActionsGroup)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
        ''' <summary>
        ''' technicianID comes first.
        ''' </summary>
        <OperationContract()>
        Function GetPagingCorrectiveActionsGroup(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCorrectiveActionsGroup)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function UpdateCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteCorrectiveActionsGroup(CorrectiveActionsGroupID As Long) As Long
        <OperationContract()>
        Function GetCorrectiveActionsGroup(CorrectiveActionsGroupId As Long) As BLCorrectiveActionsGroup
        <OperationContract()>
        Function GetCorrectiveActionsGroupByServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActionsGroup)
        ''' <summary>
        ''' Insert and Update return Long.
        ''' </summary>
        <OperationContract()>
        Function InsertDefectsEntry(entityDefects As BLDefects) As Long
        <OperationContract()>
        Function UpdateDefectsEntry(entityDefects As BLDefects) As Long
        ''' <summary>
        ''' Two ids are passed, and there are no paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects)
        <OperationContract()>
        Function DeleteDefects(pDefectId As Long) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Long
        <OperationContract()>
        Function GetDefectsImagesPagingData(DefectsId As Long) As List(Of BLDefectsImages)
        ''' <summary>
        ''' pDefectId is Optional and defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = Nothing) As Long
        <OperationContract()>
        Function GetBookmarkConfigMappingItem() As List(Of BLBookmarkConfigurationMapping)
        ''' <summary>
        ''' A list is sent.
        ''' </summary>
        <OperationContract()>
        Function UpdateBookmarkConfigMapping(entityBookmarkMappingItem As List(Of BLBookmarkConfigurationMapping)) As Boolean
        <OperationContract()>
        Function GetStatusInformation(intID As Integer) As String
        <OperationContract()>
        Function GetEnterpriseById(Id As Integer) As Business.BLEnterprise
        <OperationContract()>
        Function GetEnterpriseDetails() As List(Of BLEnterprise)
        ''' <summary>
        ''' RecordCount is ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetAllEnterpriseDetails(UserId As Integer, EmployeeID As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseDetails)
        ''' <summary>
        ''' This is a Sub, so it is request-reply and the caller waits for any fault.
        ''' </summary>
        <OperationContract()>
        Sub AssignEnterprise(EmployeeID As Integer, EnterpriseId As Integer, VerticalId As Long, isChecked As Boolean)
        ''' <summary>
        ''' Insert and Update return Boolean.
        ''' </summary>
        <OperationContract()>
        Function InsertEnterprise(enterprise As BLEnterprise) As Boolean
        <OperationContract()>
        Function UpdateEnterprise(enterprise As BLEnterprise) As Boolean
        <OperationContract()>
        Function GetEnterpriseByUser(userId As Integer) As List(Of BLEnterprise)
        <OperationContract()>
        Function GetDocumentManagementPagingData(CheckListConfigID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLDocumentManagement)
        ''' <summary>
        ''' A System.Guid comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertDocumentManagement(pDocuments As BLDocumentManagement) As System.Guid
        ''' <summary>
        ''' The id is a Guid.
        ''' </summary>
        <OperationContract()>
        Function DeleteDocumentManagenment(p_DocumentId As Guid) As Boolean
        <OperationContract()>
        Function GetDocumentByConfigurationId(p_ChecklistConfigurationId As Long) As List(Of BLDocumentManagement)
        ''' <summary>
        ''' Two ids come before the paging arguments.
        ''' </summary>
        <OperationContract()>
        Function GetFormulaConfigHeaderPagingData(ClientId As Integer, Id_businessverticals As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigHeader)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertFormulaConfigHeader(pformulaConfigHeader As BLFormulaConfigHeader, ByRef messageKey As String) As Long
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function UpdateFormulaConfigHeader(entity As BLFormulaConfigHeader, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteFormulaConfigHeader(formulaHeaderId As Long) As Long
        <OperationContract()>
        Function GetFormulaConfigHeader(FormulaHeaderId As Long) As List(Of BLFormulaConfigHeader)
        <OperationContract()>
        Function GetAllFormulaHeader(ClientId As Integer, Id_businessverticals As Long) As List(Of BLFormulaConfigHeader)
        ''' <summary>
        ''' booDetailReport is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function CheckListExecutionDetailsReportGeneration_ProcessInspection(p_intExecutionId As Long, booDetailReport As Boolean) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetExpressions() As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function GetFormulaConfigDetailsPagingData(formulaHeaderId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigDetails)
        ''' <summary>
        ''' strFormulaPreview is ByRef.
        ''' </summary>
        <OperationContract()>
        Function InsertFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        <OperationContract()>
        Function UpdateFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        ''' <summary>
        ''' strFormulaPreview is ByRef.
        ''' </summary>
        <OperationContract()>
        Function DeleteFormulaConfigDetails(formulaDetailsId As Long, formulaHeaderId As Long, pModifierUserID As Integer, ByRef strFormulaPreview As String) As Long
        <OperationContract()>
        Function GetFormulaConfigDetails(FormulaDetailsId As Long) As List(Of BLFormulaConfigDetails)
        ''' <summary>
        ''' Two Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetFormula(FormulaHeaderId As Long, FormulaResultsHeaderID As Long) As List(Of BLFormulaConfigDetails)
        ''' <summary>
        ''' A list of parameter values goes in.
        ''' </summary>
        <OperationContract()>
        Function InsertFormulaResults(formulaParameterValues As List(Of FormulaParameterValues), formulaId As Long, userId As Integer) As Long
        <OperationContract()>
        Function UpdateFormulaResults(lstformulaResults As List(Of BLFormulaResults)) As Long
        <OperationContract()>
        Function DeleteFormulaResult(p_intFormulaResultID As Long) As Boolean
        <OperationContract()>
        Function GetFormulaResultsHeader(FormulaResultsHeaderID As Long) As List(Of BLFormulaResults)
        ''' <summary>
        ''' The Save flag, a ByRef Decimal and a ByRef Long? come back with the result.
        ''' </summary>
        <OperationContract()>
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
        <OperationContract()>
        Function DeleteFormulaResultDetail(p_intFormulaResultID As Long) As Boolean
        ''' <summary>
        ''' Four Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetOverAllScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pTechnicoId As Long) As List(Of CHReports.ReportSchedule)
        <OperationContract()>
        Function GetAllExternalUser() As List(Of BLExternalUser)
        ''' <summary>
        ''' Insert and Update return Long.
        ''' </summary>
        <OperationContract()>
        Function InsertExternalUser(entity As BLExternalUser) As Long
        <OperationContract()>
        Function UpdateExternalUser(entity As BLExternalUser) As Long
        ''' <summary>
        ''' The email is matched against entities.
        ''' </summary>
        <OperationContract()>
        Function GetEmailIdDuplicatedEntities(entityId As Long, emailId As String) As List(Of BLEntity)
        <OperationContract()>
        Function GetEmailIdDuplicatedEstablishments(EstablishmentId As Long, emailId As String) As List(Of BLEntity)
        ''' <summary>
        ''' pPassword is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateExternalUsers(loExternal As BLExternalUser, puserType As String, ByRef pPassword As String) As Long
        ''' <summary>
        ''' externalUserId is nullable and can be sent as nil.
        ''' </summary>
        <OperationContract()>
        Function UpdateEntityExternalUserId(entityId As Long, externalUserId As System.Nullable(Of Long)) As Long
        ''' <summary>
        ''' The email and a nullable id are passed.
        ''' </summary>
        <OperationContract()>
        Function UpdateAllEntityExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean
        ''' <summary>
        ''' This is the establishment counterpart.
        ''' </summary>
        <OperationContract()>
        Function UpdateEstablishmentExternalUserId(Establishment_Id As Long, externalUserId As System.Nullable(Of Long)) As Long
        ''' <summary>
        ''' This has the same shape as UpdateAllEntityExternalUserId.
        ''' </summary>
        <OperationContract()>
        Function UpdateAllEstablishmentExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function GetEmployeeForTeamLeadID(EmployeeId As Integer) As List(Of BLTeamConfigurationEmployee)
        <OperationContract()>
        Function GetAllTeamMembers() As List(Of BLTeamConfigurationEmployee)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertTeamMembers(entity As BLTeamConfigurationEmployee) As String
        <OperationContract()>
        Function DeleteTeamMembers(LeadId As Integer) As String
        ''' <summary>
        ''' A Long goes in and a Long comes out.
        ''' </summary>
        <OperationContract()>
        Function GetEntityType(id As Long) As Long
        ' PropertyInspector.15.svc.vb
        <OperationContract()>
        Function InsertCompletedListErrorlog(entity As BLJobs_CompletedLog) As Boolean
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertInspectionCommunicationErrorlog(entity As BLInspectionCommunicationLog) As Boolean
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub UpdateDownloadStatus(jobCompletedId As Integer)
        ''' <summary>
        ''' The result is a DataTable, and the start and end dates are Strings.
        ''' </summary>
        <OperationContract()>
        Function GetExecutionDetailsPaging(AssetNo As String, checklistID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterScheduleDate As Boolean, startDate As String, endDate As String) As DataTable
        ''' <summary>
        ''' messageKey is passed ByVal here, so nothing the service assigns to it reaches the
        ''' caller, unlike the ByRef messageKey elsewhere.
        ''' </summary>
        <OperationContract()>
        Function SaveModelOrBrand(userId As Integer, code As String, description As String, attributeType As Integer, id As Long, messageKey As String) As Integer
        ''' <summary>
        ''' attributeType is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetBrandOrModel(attributeType As Integer, id As Integer) As Business.BLPIObjectAttributes
        <OperationContract()>
        Function DeleteBrandOrModel(attributeType As Integer, id As Integer) As Long
        ''' <summary>
        ''' ByRef pageCount is used.
        ''' </summary>
        <OperationContract()>
        Function GetPagingAttributeType(attributeType As Integer, jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of Business.BLPIObjectAttributes)
        ''' <summary>
        ''' Three values are checked.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForBrandOrModel(attribute As Integer, id As Long, description As String) As Integer
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllRiskScalePaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RiskScale)
        <OperationContract()>
        Function GetRiskScalebyID(ID As Integer) As PI.Entity.RiskScale
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveRiskScale(objData As PI.Entity.RiskScale) As Integer
        <OperationContract()>
        Function DeleteRiskScale(ID As Integer) As Boolean
        ''' <summary>
        ''' ListCode follows Search.
        ''' </summary>
        <OperationContract()>
        Function GetAllListSettingsPaging(ClientID As Integer, Search As String, ListCode As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ListSettings)
        <OperationContract()>
        Function GetListSettingsById(ID As Integer) As PI.Entity.ListSettings
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveListSettings(objData As PI.Entity.ListSettings) As Integer
        <OperationContract()>
        Function DeleteListSettingsById(ID As Integer) As Boolean
        ''' <summary>
        ''' listId is the enum PI.Entity.ListSettings.ListType.
        ''' </summary>
        <OperationContract()>
        Function GetColumnsByList(listId As PI.Entity.ListSettings.ListType, clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, entityID As Long, objectID As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ListSettingsType)
        <OperationContract()>
        Function GetListSettingsColumns() As List(Of PI.Entity.ListSettingsType)
        ''' <summary>
        ''' active is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectClusterLogPaging(establishmentID As Long, Search As String, active As Boolean, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectClusterLog)
        <OperationContract()>
        Function GetObjectClusterLogById(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Integer) As PI.Entity.ObjectClusterLog
        ''' <summary>
        ''' Three ids come with the object.
        ''' </summary>
        <OperationContract()>
        Function SaveAchievedPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, objData As PI.Entity.ObjectClusterLog) As Integer
        <OperationContract()>
        Function GetEstablishmentName(establishmentId As Integer) As String
        <OperationContract()>
        Function GetObjectType(establishmentId As Integer) As String
        ''' <summary>
        ''' status is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function ChangeUserEstablishmentStatus(ClientID As Integer, ObjectID As Integer, UserID As Integer, status As Boolean) As Integer
        ''' <summary>
        ''' AccessStatus is Boolean, and UserStatus is an Integer.
        ''' </summary>
        <OperationContract()>
        Function ChangeAllUserStatus(ClientID As Integer, ObjectID As Integer, AccessStatus As Boolean, UserStatus As Integer, searchtext As String) As Boolean
        ''' <summary>
        ''' clusterId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function CheckClusterRendasDependency(clusterId As Integer) As Integer
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllClientReportConfig(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ReportConfiguration)
        <OperationContract()>
        Function GetClientReportConfigByID(ID As Integer) As PI.Entity.ReportConfiguration
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveReportConfiguration(objData As PI.Entity.ReportConfiguration) As Integer
        <OperationContract()>
        Function DeleteReportConfiguration(ID As Integer) As Boolean
        ''' <summary>
        ''' The result uses PI.Data.ReportFormat.
        ''' </summary>
        <OperationContract()>
        Function GetReportFormat() As List(Of PI.Data.ReportFormat)
        <OperationContract()>
        Function GetProjectDefaultValues() As PI.Entity.ProjectDefaultValues
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveProjectDefaultValuesConfig(objData As PI.Entity.ProjectDefaultValues) As Integer
        ''' <summary>
        ''' isStatic is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetAllEmailTemplatePaging(ClientID As Integer, isStatic As Boolean, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.PI_EmailTemplates)
        ''' <summary>
        ''' Twelve parameters are passed, and isFileAttachment is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function SaveEmailTemplateDetails(Id As Integer, languageCode As String, ClientID As Integer, MailType As Integer, Description As String, Product As Integer, UserGroup As Integer, Checklist As Integer, Subject As String, NotificationType As String, MailMessage As String, isFileAttachment As Boolean) As Boolean
        <OperationContract()>
        Function GetPIEmailTemplateDetails(clientID As Integer, emailTemplateID As Integer) As PI.Entity.PI_EmailTemplates
        ''' <summary>
        ''' parentId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetMailType(parentId As Integer) As List(Of PI.Entity.EMailType)
        <OperationContract()>
        Function GetMailTypeCodeByDescription(description As String) As String
        ''' <summary>
        ''' mailTypeid is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetMailTypeCodeByMailTypeId(mailTypeid As Long) As String
        <OperationContract()>
        Function DeleteDynamicEmailTemplate(templateId As Long) As Boolean
        ' PropertyInspector.6.svc.vb
        <OperationContract()>
        Function GetAllPIDepartment() As List(Of Business.BLPIDepartment)
        ''' <summary>
        ''' Description is a String.
        ''' </summary>
        <OperationContract()>
        Function GetDepartmentByDesc(Description As String) As List(Of Business.BLPIDepartment)
        ''' <summary>
        ''' pProjectID comes first.
        ''' </summary>
        <OperationContract()>
        Function GetPagingEstablishmentByProjectID(pProjectID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLEstablishment)
        ''' <summary>
        ''' Two Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpProjectObjectsCode(pProjectID As Long, pEstablishmentID As Long) As List(Of Business.BLLookupItems)
        ''' <summary>
        ''' The type characters % and $ mean Integer and String, so pageIndex% is Integer and
        ''' filterContition$ is String.
        ''' </summary>
        <OperationContract()>
        Function GetProjectsListPagingData(technicianId As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , StatusField% , Datevalue$ , pProjectid% , showCancelMailContent As Boolean , IncludeClosedInspection As Boolean , FilterResult As String , txtRefrencia As String , ID_Product As Integer , TimeFilter As String , requerentNameFilter As String , addressFilter As String , delegationAddressId As Integer , EntityID As Integer , EstablishmentID As Integer , CommonFilter As String , IsScheduleFilter As Boolean , ClosedDate As String) As List(Of Business.BLProjectsList)
        ''' <summary>
        ''' ScheduleCount, ProjectCount and ObjectCount are ByRef next to recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetProjectImportedPaging(pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , StatusField% , Datevalue$ , ByRef ScheduleCount As Integer , ByRef ProjectCount As Integer , ByRef ObjectCount As Integer , pProjectID As Integer , FilterResult As Integer , txtRefrencia As String , AddressFilter As String , ID_Import As Long , ReInspectionbool As Boolean) As List(Of Business.BLProjectsList)
        ''' <summary>
        ''' inspectionStatus is an enum.
        ''' </summary>
        <OperationContract()>
        Function GetProjectClosedListPagingData(technicianId As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , inspectionStatus As BLProjectsList.InspectionStatus , txtRefrencia As String , txtAddressFilter As String , txtRequernte As String , delegationAddressId As Integer , productId As Integer) As List(Of Business.BLProjectsList)
        ''' <summary>
        ''' DocType is a String.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentNoExist(DocType As String) As Boolean
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function UpdateProjectObjectStatus(scheduleId As Integer, pCreatorUserId As Integer) As Boolean
        ''' <summary>
        ''' idAgendamentor? is a nullable Integer.
        ''' </summary>
        <OperationContract()>
        Function UpdateReopenProjectStatus(loginUserId As Integer, cancelledProject As Boolean, idAgendamentor? As Integer, idProjectService As Integer, idProjectObject As Integer, idProject As Integer, clientId As Integer) As Boolean
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckIsMainContactInfo(p_strType As String, pParentID As Long, Contactid As Integer) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function updateIsMainContactinfoToFalse(p_strType As String, pParentID As Long) As Boolean
        ''' <summary>
        ''' The three date filters are nullable Dates.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistExecutionList(technicianID As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , certificateStatus As Integer , inspectionResult As String , sentEmailStatus As Boolean , printedStatus As Boolean , SelectStatus As String , ID_Product As Integer , requerentNameFilter As String , addressFilter As String , approvedDateFilter As Date? , lastMailedDateFilter As Date? , lastPrintedDateFilter As Date? , delegationAddressId As Integer) As List(Of Business.BLCertificateGeneration)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetRecipentEmailId(CheckListExecutionId As Long) As String
        <OperationContract()>
        Function GetCertificateHistoryByExecutionId(executionId As Long) As List(Of Business.BLCertificates)
        ''' <summary>
        ''' IsAllowToShareCertificate is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function CertificateShareToCustomer(loginUserId As Integer, executionId As Long, IsAllowToShareCertificate As Boolean) As Boolean
        <OperationContract()>
        Function GetCreateMultipleObjects(pProjectId As Long) As List(Of Business.BLCreateMultipleObjects)
        ''' <summary>
        ''' EmployeeId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeImagesByID(EmployeeId As Integer) As List(Of Business.BLEmployeeBasics)
        <OperationContract()>
        Function getEmployeename(employeeId As Long) As String
        ''' <summary>
        ''' pserviceTypeId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetchecklistManagementList(pserviceTypeId As Long) As List(Of Business.BLChecklistManagement)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveChecklistManagement(entity As Business.BLChecklistManagement, ByRef messageKey As String) As Long
        ''' <summary>
        ''' Seven values are checked.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateChecklistManagement(ChecklistManagementid As Long, ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean, checklistid As Long) As Boolean
        ''' <summary>
        ''' The operation keeps the spelling DeleteChecklsitManagement on the wire.
        ''' </summary>
        <OperationContract()>
        Function DeleteChecklsitManagement(p_ChklstManagementid As Long) As Long
        <OperationContract()>
        Function GetChecklsitManagement(p_ChklstManagementid As Long) As Business.BLChecklistManagement
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetDefaultProductId() As Integer
        ''' <summary>
        ''' Five values go in and an Integer comes out.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistManagementItem(ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean) As Integer
        ''' <summary>
        ''' The date filters are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetPagingChecklistStasticalReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, filterInspectionstart As Date, filterInspectionEnd As Date, filterInspectorlicensefrom As Date, filterInspectorlicenseto As Date, filterEquipmentfrom As Date, filterEquipmentTo As Date) As List(Of Business.BLChecklistStatisticalReport)
        <OperationContract()>
        Function GetClientReportConfiguration(technicianID As Long, clientId As Integer, filterCondition As String) As List(Of Business.BLClientReportsConfiguration)
        ''' <summary>
        ''' pData is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveClientReportsConfiguration(ByRef pData As Business.BLClientReportsConfiguration) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteClientReportsConfiguration(id As Long) As Long
        <OperationContract()>
        Function CheckDuplicationForClientReportsConfig(clientId As Integer, id_ReportFormats As Long) As Integer
        ''' <summary>
        ''' productId? and checkListId? are nullable.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationDefaultClientReportsConfig(clientId As Integer, productId? As Integer, checkListId? As Integer) As Boolean
        ''' <summary>
        ''' reportFormatId is a Long.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateReportsConfiguration(clientId As Integer, productId? As Integer, checkListId? As Integer, reportFormatId As Long) As Boolean
        ''' <summary>
        ''' loPercentage and lstEntities are ByRef next to the DataTable.
        ''' </summary>
        <OperationContract()>
        Function GetLVRestaurantReport(technicianId As Long, InspectionFromDate As DateTime, InspectionToDate As DateTime, regionId As Integer, productId As Integer, checklistId As Long, inspectionType As Integer, ByRef loPercentage As LVReportPercentage, ByRef lstEntities As List(Of LVEntity)) As DataTable
        ''' <summary>
        ''' entityTypes is an enum, and errorcode is ByRef.
        ''' </summary>
        <OperationContract()>
        Function GenerateAndEmailReport(loginUserId As Integer, lstReport As List(Of Business.BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As Boolean
        ''' <summary>
        ''' This returns a String, with the same inputs.
        ''' </summary>
        <OperationContract()>
        Function GenerateAndMergeEmail(loginUserId As Integer, lstReport As List(Of BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As String
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub ReplaceTemplateBookmark(filePath As String)
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function UpdateScheduleStatus(pAgendamentorID As Integer, pStatusId As Integer) As Boolean
        ''' <summary>
        ''' updateType is an Integer.
        ''' </summary>
        <OperationContract()>
        Function UpdateStatusInformation(pId As Long, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
        ''' <summary>
        ''' showAll is a Byte.
        ''' </summary>
        <OperationContract()>
        Function GetTransactionData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date) As List(Of Business.BLTransaction)
        ''' <summary>
        ''' This is a history variant.
        ''' </summary>
        <OperationContract()>
        Function GetTransactionDataHistory(employeeId As Long, tranactionTypeId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Business.BLTransaction)
        ''' <summary>
        ''' employeeBalanceValue is a ByRef Decimal, and Utilizador_Id is a Short.
        ''' </summary>
        <OperationContract()>
        Function GetTransactionExportExcel(filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date, ByRef employeeBalanceValue As Decimal, Utilizador_Id As Short) As String
        ''' <summary>
        ''' This has twenty-two parameters.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String) As List(Of Business.BLInspectionReports)
        ''' <summary>
        ''' pageSize comes last here.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionListForExcel(technicianID As Long, filterContition As String, InspectionFromDate As Date , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String, pageSize As Integer) As String
        ''' <summary>
        ''' A DataSet comes back.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceReportDetails(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long , fromDate As Date, toDate As Date, productId As Integer) As System.Data.DataSet
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceReportNonClosedInspection_ExportToExcel(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long , fromDate As Date, toDate As Date, productId As Integer) As String
        ''' <summary>
        ''' The dates are Strings.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        ''' <summary>
        ''' This has the same inputs.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceResultsSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        ''' <summary>
        ''' This has the same inputs.
        ''' </summary>
        <OperationContract()>
        Function GetInvoiceDetails(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function NonClosedInvoiceCount(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As Integer
        ''' <summary>
        ''' ddlproduct is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ddlproduct As Integer) As List(Of Business.BLDocumentsList)
        ''' <summary>
        ''' A Guid comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertInDocumentLists(pDocuments As Business.BLDocumentsList) As Guid
        ''' <summary>
        ''' The id is a Guid.
        ''' </summary>
        <OperationContract()>
        Function DeleteInDocumentLists(p_DocumentId As Guid) As Boolean
        ''' <summary>
        ''' id is a String here.
        ''' </summary>
        <OperationContract()>
        Function CheckDupliacteDocumentlist(Title As String, id As String) As Boolean
        ''' <summary>
        ''' DocxId is a Guid.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentbyId(DocxId As Guid) As List(Of Business.BLDocumentsList)
        ''' <summary>
        ''' A Guid comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateDocumentList(pDocument As Business.BLDocumentsList) As Guid
        ''' <summary>
        ''' loggedDate is a String.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionTrackingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of Business.BLInspectionTrackingReport)
        ''' <summary>
        ''' This has the same filters without paging.
        ''' </summary>
        <OperationContract()>
        Function GetExcelDataInspectionTracking(filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of Business.BLInspectionTrackingReport)
        ''' <summary>
        ''' deviceType is Optional and defaults to an empty string.
        ''' </summary>
        <OperationContract()>
        Function GetVersionManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Optional deviceType As String = "") As List(Of Business.BLVersionManagement)
        ''' <summary>
        ''' This has the same Optional default.
        ''' </summary>
        <OperationContract()>
        Function GetVersionManagementBasedOnAppType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Optional deviceType As String = "") As List(Of PI.Entity.VersionManagement)
        ''' <summary>
        ''' The saved entity comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveVersionDetails(objModel As PI.Entity.VersionManagement) As PI.Entity.VersionManagement
        ''' <summary>
        ''' A Long id is passed.
        ''' </summary>
        <OperationContract()>
        Function EditVersionDetails(ID As Long) As PI.Entity.VersionManagement
        ''' <summary>
        ''' Two Boolean flags are passed.
        ''' </summary>
        <OperationContract()>
        Function GetSalesmanDetails(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As List(Of Business.BLSalesmanReport)
        ''' <summary>
        ''' This has the same filters without paging.
        ''' </summary>
        <OperationContract()>
        Function GetSalesmandetailExportExcel(FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As List(Of Business.BLSalesmanReport)
        ''' <summary>
        ''' IsNotified is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionPendingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer , filterContition As String, InspectionFromDate As Date, InspectionToDate As Date , IsNotified As Boolean, result As String, Days As Integer, ID_Product As Integer, delegationAddressId As Integer) As List(Of Business.BLCertificateGeneration)
        ' PropertyInspector.18.svc.vb
        <OperationContract()>
        Function GetMyfavoriteFilter(clientId As Integer, verticalId As Integer, userId As Integer, listcode As String) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' filterID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetMyfavoriteConditions(filterID As Integer) As List(Of PI.Entity.DashBoard.FilterCondition)
        ''' <summary>
        ''' The result is a Tuple of Decimal, Long and Long.
        ''' </summary>
        <OperationContract()>
        Function GetNonConfirmityAverage(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As System.Tuple(Of Decimal, Long, Long)
        ''' <summary>
        ''' A Long count comes back.
        ''' </summary>
        <OperationContract()>
        Function ExecutedInspectionCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        ''' <summary>
        ''' A Long count comes back.
        ''' </summary>
        <OperationContract()>
        Function GetTotalExecutedResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        ''' <summary>
        ''' A Long count comes back.
        ''' </summary>
        <OperationContract()>
        Function GetTotalExecutedNegativeResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        ''' <summary>
        ''' The result is a Tuple of two lists.
        ''' </summary>
        <OperationContract()>
        Function GetTop5NegativeResponseDetails(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Tuple(Of List(Of PI.Entity.NegativeResponseDetails), List(Of PI.Entity.NegativeResponseDetails))
        ''' <summary>
        ''' The result is a Dictionary(Of String, String), whose keys are unique.
        ''' </summary>
        <OperationContract()>
        Function GetAverageInspectionDuration(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, String)
        ''' <summary>
        ''' dateFilterType is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetQuantitativeAnalysisData(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date, dateFilterType As Integer) As System.Tuple(Of List(Of PI.Entity.QuantitativeAnalysisData), PI.Entity.HomologAverageData)
        ''' <summary>
        ''' The result is a Dictionary(Of String, Integer).
        ''' </summary>
        <OperationContract()>
        Function InspectionverificationSummary(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, Integer)
        ''' <summary>
        ''' filterId is a Long.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserFavFilter(filterId As Long) As Boolean
        ''' <summary>
        ''' Three values go in.
        ''' </summary>
        <OperationContract()>
        Function GetFileProcessedDetails(kpiname As String, kpiId As Integer, typeOfProcess As String) As Integer
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetFileProcessing() As List(Of PI.Entity.FileProcessing)
        ''' <summary>
        ''' kpiId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetFileTypesBasedOnKPI(kpiId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetFileHeaders(kpiId As Integer, fileTypeDescription As String) As String
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetKPIMappingTable() As List(Of PI.Entity.KpiMapping)
        ''' <summary>
        ''' Both ids are Strings.
        ''' </summary>
        <OperationContract()>
        Function KPIMapping(filetypes As String, kpiid As String) As String
        ''' <summary>
        ''' id is a String.
        ''' </summary>
        <OperationContract()>
        Function EditKPIMappingTable(id As String, kpiname As String) As String
        ''' <summary>
        ''' id is a String.
        ''' </summary>
        <OperationContract()>
        Function DeleteKPIMappingTable(id As String) As String
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function GetReportColumn(KPIID As Integer, languageId As Integer) As List(Of PI.Entity.ReportColumn)
        ''' <summary>
        ''' Nine values are passed, and three of them are Booleans.
        ''' </summary>
        <OperationContract()>
        Function EditReportColumn(id As String, dispColName As String, colOrder As String, filter As Boolean, aggregator As Boolean, summarize As Boolean, kpiid As String, excolord As String, languageid As Integer) As String
        ''' <summary>
        ''' FileTypeID is a String.
        ''' </summary>
        <OperationContract()>
        Function GetStoreTableData(FileTypeID As String) As List(Of PI.Entity.Store)
        ''' <summary>
        ''' id is a String.
        ''' </summary>
        <OperationContract()>
        Function EditStoreMappingTable(id As String, importname As String) As String
        ''' <summary>
        ''' id is a String.
        ''' </summary>
        <OperationContract()>
        Function DeleteStoreTable(id As String) As String
        ''' <summary>
        ''' A list and a Long id are passed.
        ''' </summary>
        <OperationContract()>
        Function InsertStoreSynonym(usersList As List(Of PI.Entity.Store), filetypeID As Long) As String
        ''' <summary>
        ''' value is a String.
        ''' </summary>
        <OperationContract()>
        Function GetData(value As String) As String
        ''' <summary>
        ''' ErrorCode and RecordCount are both ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetDefaultAnswerList(ScheduleId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef ErrorCode As String, ByRef RecordCount As Long) As List(Of LookupDataList)
        ''' <summary>
        ''' ScheduleId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistExecutionIdbyScheduleId(ScheduleId As Integer) As Long
        ''' <summary>
        ''' A Schedule comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateUnScheduledStatus(ClientID As Integer, ScheduleId As Integer, TechnicoId As Integer) As PI.Entity.Schedule
        ''' <summary>
        ''' ScheduleId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function UnlockInspectionByScheduleID(ScheduleId As Integer) As Boolean
        ''' <summary>
        ''' inspectionDate is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function CheckChangeInObservationDateOrStatus(scheduleId As Integer, observation As String, inspectionDate As Date, checklistId As Integer, technicianResult As String) As Boolean
        ''' <summary>
        ''' errorCode is ByRef.
        ''' </summary>
        <OperationContract()>
        Function UpdateCloneInspectionStatus(ScheduleId As Integer, ByRef errorCode As String) As Boolean
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetUsersGroupbyID(ID As Long) As PI.Entity.UserGroup
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllUsersGroupPaging(BusinessVerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.UserGroup)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUsersGroup(obj As PI.Entity.UserGroup) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteUsersGroup(ID As Long) As Boolean
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCorrectiveActionGroup(objdata As PI.Entity.CorrectiveActionsGroup) As Long
        ''' <summary>
        ''' GroupType is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAllCorrectiveActionPaging(ProductId As Integer, CorrectiveActionGroupId As Integer, GroupType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CorrectiveActions)
        ''' <summary>
        ''' Id is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCorrectiveActionGroup(Id As Integer) As PI.Entity.CorrectiveActionsGroup
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteCorrectiveActionGroup(Id As Integer) As Boolean
        ''' <summary>
        ''' Id is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCorrectiveAction(Id As Integer) As PI.Entity.CorrectiveActions
        ''' <summary>
        ''' groupType and productId follow the object.
        ''' </summary>
        <OperationContract()>
        Function SaveCorrectiveAction(objdata As PI.Entity.CorrectiveActions, groupType As String, productId As Integer) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteCorrectiveAction(Id As Integer) As Boolean
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpMaster(clientId As Integer) As List(Of PI.Entity.LookUpMaster)
        ''' <summary>
        ''' Search comes first.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookUpValuesPaging(Search As String, LookUpMasterID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.LookUpValues)
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetLookUpValuesbyID(ID As Long) As PI.Entity.LookUpValues
        ''' <summary>
        ''' Published as SaveLookupValues2, this overload takes the PI.Entity LookUpValues type.
        ''' </summary>
        <OperationContract(Name:="SaveLookupValues2")>
        Function SaveLookupValues(obj As PI.Entity.LookUpValues) As Long
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function DeletePILookUpValues(ID As Long) As Boolean
        ''' <summary>
        ''' FromDate and ToDate are nullable Dates.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationPaging(ClientId As Integer, VerticalId As Long, FromDate As Date?, ToDate As Date?, Search As String, Status As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Notifications)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertNotification(EmployeeId As Integer, Title As String, Message As String, LoginUserId As Integer, clientId As Integer, verticalId As Long) As Long
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllResponseTypePaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ResponseType)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetResponseType(ID As Integer) As PI.Entity.ResponseType
        ''' <summary>
        ''' Two ids come with the object.
        ''' </summary>
        <OperationContract()>
        Function SaveResponseType(ClientId As Integer, VerticalId As Long, objData As PI.Entity.ResponseType) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteResponseType(ID As Integer) As Boolean
        ''' <summary>
        ''' passwordLength is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GenerateEncryptedPassword(passwordLength As Integer) As String
        ''' <summary>
        ''' Tag groups use String results.
        ''' </summary>
        <OperationContract()>
        Function InsertTagGroup(clientEntity As BLTagGroup) As String
        <OperationContract()>
        Function UpdateTagGroup(clientEntity As BLTagGroup) As String
        ''' <summary>
        ''' A single object comes back.
        ''' </summary>
        <OperationContract()>
        Function GetTagGroup(TagGroupID As Long) As BLTagGroup
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTagGroup(TagGroupID As Long) As String
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTagGroup(description As String, TagGroupId As Integer) As Integer
        ''' <summary>
        ''' This includes Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingTagGroup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTagGroup)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetAllTagGroup() As List(Of BLTagGroup)
        ''' <summary>
        ''' Tag types use String results.
        ''' </summary>
        <OperationContract()>
        Function InsertTagType(clientEntity As BLTagType) As String
        <OperationContract()>
        Function UpdateTagType(clientEntity As BLTagType) As String
        ''' <summary>
        ''' A single object comes back.
        ''' </summary>
        <OperationContract()>
        Function GetTagType(TagTypeID As Long) As BLTagType
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTagType(TagTypeID As Long) As String
        ''' <summary>
        ''' This takes the description and an Integer id.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForTagType(description As String, TagTypeId As Integer) As Integer
        ''' <summary>
        ''' This includes Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingTagType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTagType)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetAllTagType() As List(Of BLTagType)
        ''' <summary>
        ''' Tags use String results.
        ''' </summary>
        <OperationContract()>
        Function InsertTag(clientEntity As BLTag) As String
        <OperationContract()>
        Function UpdateTag(clientEntity As BLTag) As String
        ''' <summary>
        ''' A single object comes back.
        ''' </summary>
        <OperationContract()>
        Function GetTag(TagID As Long) As BLTag
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTag(TagID As Long) As String
        ''' <summary>
        ''' This includes Sorting.
        ''' </summary>
        <OperationContract()>
        Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTag)
        ' PropertyInspector.7.svc.vb
        <OperationContract()>
        Function InsertCompanyUsers(EmployeeId As Integer, ClientbasicsId As Integer, CreatedUserId As Integer) As Boolean
        ''' <summary>
        ''' filterCondition comes before the ByRef recordCount here, so the positional order differs
        ''' from the other paging operations.
        ''' </summary>
        <OperationContract()>
        Function GetPagingUserGroup(pageIndex As Integer, pageSize As Integer, filterCondition As String, ByRef recordCount As Integer) As List(Of BLUserGroup)
        ''' <summary>
        ''' A Long id is passed.
        ''' </summary>
        <OperationContract()>
        Function GetUserGroupById(userGroupId As Long) As BLUserGroup
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateUserGroup(userGroup As BLUserGroup) As Long
        ''' <summary>
        ''' The parameter name userGroupd is its wire element name.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserGroup(userGroupd As Long) As Long
        ''' <summary>
        ''' ID_Product comes last.
        ''' </summary>
        <OperationContract()>
        Function GetPagingProductEntity(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLProductEntity)
        ''' <summary>
        ''' id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetProductEntity(id As Long) As BLProductEntity
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForProductEntity(productId As Integer, entityTypeId As Long, productEntityId As Long) As Boolean
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveProductEntity(productEntity As BLProductEntity) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteProductEntity(id As Long) As Boolean
        ''' <summary>
        ''' entityType is a String.
        ''' </summary>
        <OperationContract()>
        Function CheckProductEntityMandatory(productId As Integer, entityType As String) As Boolean
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function GetAllEnterpriceProduct(clientId As Integer, loginUserId As Integer) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveProductSettings(productSetting As BLProductSettings) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteProductSetting(id As Long) As Boolean
        ''' <summary>
        ''' Three values are checked.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateProductSettings(id As Long, client As Integer, product As Integer) As Boolean
        ''' <summary>
        ''' This returns a String.
        ''' </summary>
        <OperationContract()>
        Function PrintScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As String
        ''' <summary>
        ''' This returns an Integer with the same inputs.
        ''' </summary>
        <OperationContract()>
        Function EmailScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As Integer
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetScheduleLetterPath(scheduleId As Integer, mailOrPrintTo As Integer) As String
        ''' <summary>
        ''' Six values are passed.
        ''' </summary>
        <OperationContract()>
        Function PrintLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function EmailLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As Integer
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetLetterPath(scheduleId As Integer, reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
        ''' <summary>
        ''' This uses four-argument paging.
        ''' </summary>
        <OperationContract()>
        Function GetProductSettingsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProductSettings)
        ''' <summary>
        ''' An Integer id returns a List.
        ''' </summary>
        <OperationContract()>
        Function GetProductSettingsDetails(ID As Integer) As List(Of BLProductSettings)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteProductSettings(productSettingsId As Long) As String
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveClientProductParameterSettings(productSetting As BLProductSettings) As Long
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function GetProductSettingsbyClientProduct(clientId As Integer, productId As Integer) As BLProductSettings
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetClientCodebyClientID(ClientID As Integer) As String
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckNifValidationExists(clientId As Integer) As Boolean
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetTechnico() As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetLanguageCode(LanguageID As Integer)
        ''' <summary>
        ''' type is an enum.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookUpFunctionalUsers(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Integer, type As PI.Entity.Designation.ShowInTypes) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' Four Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllContacts(parentId As Long, type As String, filterCondition As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Contacts)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveContacts(objData As PI.Entity.Contacts) As Long
        ''' <summary>
        ''' id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetContactbyID(id As Long) As PI.Entity.Contacts
        ''' <summary>
        ''' ConfirmDelete is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function DeleteContacts(ID As Long, ConfirmDelete As Boolean) As Boolean
        ''' <summary>
        ''' type is a String.
        ''' </summary>
        <OperationContract()>
        Function GetContactbyParentId(parentId As Long, type As String) As PI.Entity.Contacts
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetLocationbyID(ID As Long) As PI.Entity.Location
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveLocation(obj As PI.Entity.Location) As Long
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllLocationsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Location)
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteLocation(ID As Long) As Boolean
        ''' <summary>
        ''' PostalID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetLocationAddress(clientID As Integer, PostalID As Long) As String
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetCategorybyID(ID As Long) As PI.Entity.ObjectCategory
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectCategory)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveObjectCategory(obj As PI.Entity.ObjectCategory) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteCategory(ID As Long) As Boolean
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetSubCategoryByID(ID As Long) As PI.Entity.ObjectSubCategory
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveSubCategory(obj As PI.Entity.ObjectSubCategory) As Long
        ''' <summary>
        ''' ID_LocationMaster comes before RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllSubCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectSubCategory)
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteSubCategory(ID As Long) As Boolean
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetRigByID(ID As Long) As PI.Entity.Rig
        ' PropertyInspector.8.svc.vb
        <OperationContract()>
        Function SaveRigMaster(obj As PI.Entity.Rig) As Long
        ''' <summary>
        ''' ID_LocationMaster comes before RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllRigPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of PI.Entity.Rig)
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteRigMaster(ID As Long) As Boolean
        ''' <summary>
        ''' ObjectID is a Long.
        ''' </summary>
        <OperationContract()>
        Function InspectionMaster(projectid As Integer, ObjectID As Long) As String
        ''' <summary>
        ''' TagId is a String.
        ''' </summary>
        <OperationContract()>
        Function BHAInspectionReportDetail(projectid As Integer, TagId As String) As String
        ''' <summary>
        ''' TagId is a String.
        ''' </summary>
        <OperationContract()>
        Function DrillInspectionReportDetail(projectid As Integer, TagId As String) As String
        ''' <summary>
        ''' TagId is a String.
        ''' </summary>
        <OperationContract()>
        Function DrillToolDetail(projectid As Integer, TagId As String) As String
        ''' <summary>
        ''' TagId is a String.
        ''' </summary>
        <OperationContract()>
        Function HeavyWeightDetail(projectid As Integer, TagId As String) As String
        ''' <summary>
        ''' TagId is a String.
        ''' </summary>
        <OperationContract()>
        Function TestReportSetsco(projectid As Integer, TagId As String) As String
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function ObjectStatusReport(entityId As Integer, objectTypeId As Integer) As DataTable
        ''' <summary>
        ''' ScheduleDate is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function SaveImportInspection(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ProductID As Integer, ChecklistID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, entityID As Long, establishmentName As String, ScheduleDate As DateTime, isMultipleShopProcess As Boolean, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        ''' <summary>
        ''' attributesFamilyId is Optional and defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function DeleteImportInspectionRecords(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long, Optional attributesFamilyId As Long = 0) As Boolean
        ''' <summary>
        ''' msgUpload is ByRef.
        ''' </summary>
        <OperationContract()>
        Function ImportInspections(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, productId As Integer, checklistId As Integer, scheduleId As Integer, activityId As Long, uniqueIdentifierIds As String, filename As String, fileExtn As String, sourceFile As String, ByRef msgUpload As String) As Boolean
        ''' <summary>
        ''' QuarterValue is an Integer.
        ''' </summary>
        <OperationContract()>
        Function SaveImportQuarterlyPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, Year As String, Quarter As String, QuarterValue As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllCountriesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Country)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCountrybyID(ID As Integer) As PI.Entity.Country
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCountry(objData As PI.Entity.Country) As Integer
        ''' <summary>
        ''' This is separate from the Long DeleteCountry.
        ''' </summary>
        <OperationContract()>
        Function V3DeleteCountry(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllRegionsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Region)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetRegionbyID(ID As Integer) As PI.Entity.Region
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveRegion(objData As PI.Entity.Region) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteRegion(ID As Integer) As Boolean
        ''' <summary>
        ''' searchShowIn is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAllDesignationPaging(ClientID As Integer, searchShowIn As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Designation)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDesignationID(ID As Integer) As PI.Entity.Designation
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveDesignation(objData As PI.Entity.Designation) As Integer
        ''' <summary>
        ''' ID and designationId are both passed.
        ''' </summary>
        <OperationContract()>
        Function DeleteDesignation(ID As Integer, designationId As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllClusterPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Cluster)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllClusterRendasPaging(Search As String, ID As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ClusterRendas)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetClusterbyID(ID As Integer) As PI.Entity.Cluster
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetClusterRendasbyID(ID As Integer) As PI.Entity.ClusterRendas
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCluster(objData As PI.Entity.Cluster) As Integer
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveClusterRendas(objData As PI.Entity.ClusterRendas) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteCluster(ID As Integer) As Boolean
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteClusterRendas(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectGroupPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectGroup)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetObjectGroupbyID(ID As Integer) As PI.Entity.ObjectGroup
        ''' <summary>
        ''' A list comes back.
        ''' </summary>
        <OperationContract()>
        Function GetAttributesObjectGroupbyID(ID As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
        ''' <summary>
        ''' ClientID comes first.
        ''' </summary>
        <OperationContract()>
        Function GetObjectTypeObjectGroupbyID(ClientID As Integer, ID As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
        ' PropertyInspector.9.svc.vb
        <OperationContract()>
        Function GetAllNaturezasPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Natureza)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetNaturezabyID(ID As Integer) As PI.Entity.Natureza
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveNatureza(objData As PI.Entity.Natureza) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteNatureza(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllGasTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.GasType)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetGasTypebyID(ID As Integer) As PI.Entity.GasType
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveGasType(objData As PI.Entity.GasType) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteGasType(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllDocumentsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentPresent)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentID(ID As Integer) As PI.Entity.DocumentPresent
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetAllDocuments() As List(Of PI.Entity.DocumentPresent)
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveDocumentPresent(objData As PI.Entity.DocumentPresent) As Integer
        ''' <summary>
        ''' The Guid-id overload is published as DeleteDocument2.
        ''' </summary>
        <OperationContract()>
        Function DeleteDocument(ID As Integer) As Boolean
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub SaveReportDetails(lstDetails As List(Of PI.Entity.ChecklistConfigReportTemplate))
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub SaveDocumentDetails(lstDetails As List(Of PI.Entity.ChecklistConfigDocumentPresent))
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentDetailsByID(ID As Long) As List(Of PI.Entity.ChecklistConfigDocumentPresent)
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetReportsDetailsByID(ID As Long) As List(Of PI.Entity.ChecklistConfigReportTemplate)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteDocumentsDetailsByID(ID As Long) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteReportsDetailsByID(ID As Long) As Long
        ''' <summary>
        ''' Nine values are passed.
        ''' </summary>
        <OperationContract()>
        Function AddLevel(Description As String, ParentId As Long, pkid As Long, pId_template As Long, pUserID As Integer, UpdateType As String, KPICode As Long, RepeatLevel As Boolean, RepeatLevelTrans As String) As Long
        ''' <summary>
        ''' isBookMarkChanged is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function AddQuestion(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration, isBookMarkChanged As Boolean) As Long
        ''' <summary>
        ''' Four ids come with the object.
        ''' </summary>
        <OperationContract()>
        Function SaveFormula(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration) As Long
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllRepeatQuestionPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of RepeatQuestionsGroup)
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveRepeatQuestions(objData As RepeatQuestionsGroup) As Integer
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetRepeatedQuestionbyID(ID As Integer) As RepeatQuestionsGroup
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteRepeatedQuestion(ID As Integer) As Boolean
        ''' <summary>
        ''' This has thirty-nine parameters and none is Optional, so any added parameter changes
        ''' every caller. idInternalTable, minValue and maxValue are Integer?, and interval is a
        ''' Decimal?.
        ''' </summary>
        <OperationContract()>
        Function AddAnswers(clientId As Integer, verticalId As Integer, languageId As Integer, Description As String, ParentId As Long, AnswerID As Long, TemplateID As Integer, AnswerTypeID As Integer, IsFreeText As Boolean, ScaleID As Integer, IsTerminate As Boolean, dbFreeTextType As String, ItemListDescription As String, BookMarkName As String, ArticlesType As Long, DefaultDesc As String, AlternateText As String, ListDataTypeText As String, isRiskFactorReqiured As Boolean, isDynamicFieldMapping As Boolean, CascadeMasterID As Integer, pUserID As Integer, dict As String, isMultiLineExists As Boolean, dbID_PI_PassCutoffConfiguration As Long, isForceTask As Boolean, isForceAttachment As Boolean, correctiveActions As String, isUploadDocuments As Boolean, UploadDocumentTo As String, isBookMarkChanged As Boolean, ConsentData As String, idInternalTable As Integer?, ForceTaskType As String, minValue As Integer?, maxValue As Integer?, interval As Decimal?, isForceComments As Boolean, CopyResponse As Boolean) As Long
        ''' <summary>
        ''' isActiveOnly is a Boolean.
        ''' </summary>
        <OperationContract()>
        Function GetChildbyParentId(pParentId As Long, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' Type is a String.
        ''' </summary>
        <OperationContract()>
        Function GetQuestionAnswerbyParentId(pParentId As Long, Type As String, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetChecklistConfiguration(ID As Long) As PI.Entity.ChecklistConfiguration
        ''' <summary>
        ''' TemplateId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetlevelbyTemplateID(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' TemplateId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllConfigurationList(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' SearchType is a String.
        ''' </summary>
        <OperationContract()>
        Function GetlevelbySearchText(TemplateID As Integer, SearchType As String, SearchText As String, ParentID As Integer) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetScaleValue(clientId As Integer) As List(Of Lookup)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function DeleteChecklistConfiguaration(ID As Integer, ChecklistID As Long) As Boolean
        ''' <summary>
        ''' checkListID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCheckListDetails(checkListID As Integer) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetObservationColumns() As List(Of Lookup)
        ''' <summary>
        ''' Two Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function SaveJumpForChecklist(answerId As Long, moveId As Long) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function ChecklistConfigurationRecordExists(checklistId As Long) As Long
        ''' <summary>
        ''' pCheckListId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetConfiqurationListForExcelExportVersion3(pCheckListId As Long) As List(Of ChecklistConfiguration)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetPassCutoffConfigurationValue(id_PassConfig As Long) As String
        ''' <summary>
        ''' Two Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetNewRecordsInTemplateChecklist(checklistId As Long, parentId As Long) As PI.Entity.ChecklistConfigurationlist
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllRequestTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RequestType)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetRequestTypebyID(ID As Integer) As PI.Entity.RequestType
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveRequestType(objData As PI.Entity.RequestType) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteRequestType(ID As Integer) As Boolean
        ' PropertyInspector.10.svc.vb
        <OperationContract()>
        Function GetAllEntityTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.EntityType)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEntityTypebyID(ID As Integer) As PI.Entity.EntityType
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveEntityType(objData As PI.Entity.EntityType) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteEntityType(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllAssetCategoryPaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.AssetCategory)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAssetCategorybyID(ID As Integer) As PI.Entity.AssetCategory
        ''' <summary>
        ''' The parameter langugaeId is its wire element name.
        ''' </summary>
        <OperationContract()>
        Function SaveAssetCategory(clientId As Integer, langugaeId As Integer, verticalId As Integer, userId As Integer, objData As PI.Entity.AssetCategory) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteAssetCategory(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllContractTypePaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ContractType)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetContractTypebyID(ID As Integer) As PI.Entity.ContractType
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveContractType(objData As PI.Entity.ContractType) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteContractType(ID As Integer) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllSealsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Seals)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetSealsbyID(ID As Integer) As PI.Entity.Seals
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveSeals(objData As PI.Entity.Seals) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteSeals(ID As Integer) As Boolean
        ''' <summary>
        ''' isAdmin is Optional and defaults to False.
        ''' </summary>
        <OperationContract()>
        Function GetAllEmployeeListPaging(businessverticalId As Long, ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ActiveMode As Integer, UserID As Integer, Optional isAdmin As Boolean = False) As List(Of PI.Entity.UserDetails)
        ''' <summary>
        ''' Two ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetAllEmployee(businessverticalId As Long, ClientID As Integer) As List(Of PI.Entity.UserDetails)
        ''' <summary>
        ''' Published as GetAllEmployeeListPaging2, this overload has a ByRef ActiveCount.
        ''' </summary>
        <OperationContract(Name:="GetAllEmployeeListPaging2")>
        Function GetAllEmployeeListPaging(ClientID As Integer, ObjectID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ActiveMode As Integer, ByRef ActiveCount As Long) As List(Of PI.Entity.UserDetails)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeByID(ID As Integer) As PI.Entity.UserDetails
        ''' <summary>
        ''' Published as GetEmployeeDetailsByID2, this overload takes businessverticalId.
        ''' </summary>
        <OperationContract(Name:="GetEmployeeDetailsByID2")>
        Function GetEmployeeDetailsByID(businessverticalId As Long, ID As Integer) As PI.Entity.UserDetails
        ''' <summary>
        ''' A Long array comes back.
        ''' </summary>
        <OperationContract()>
        Function GetEmployeeRolesByID(ID As Integer) As Long()
        ''' <summary>
        ''' roles is an array of Nullable Integers.
        ''' </summary>
        <OperationContract()>
        Function SaveUserDetails(ClientID As Integer, Verticald As Long, objData As PI.Entity.UserDetails, roles() As Nullable(Of Integer)) As Integer
        ''' <summary>
        ''' Three Nullable Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function SaveExternalUserDetailsForEntityAndObject(objData As PI.Entity.ExternalUser, establishmentId As Nullable(Of Long), entityId As Nullable(Of Long), contactId As Nullable(Of Long), IsChangePassword As Boolean) As Integer
        ''' <summary>
        ''' Three ids are passed.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserDetails(UserID As Integer, ClientId As Integer, BusinessVerticalId As Long) As Boolean
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCompanyUsers(UserID As Integer, ClientId As Integer) As Long
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUserAddress(ObjData As PI.Entity.UserDetails) As Integer
        ''' <summary>
        ''' A list of ids comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProductsbyUserID(UserID As Integer) As List(Of Integer)
        ''' <summary>
        ''' A list of ids comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProductsbyTeamID(TeamID As Integer) As List(Of Integer)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function ProvideProductAccessToUser(userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsID As Long, PIServiceTypeId As Integer) As String
        ''' <summary>
        ''' UserID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetUsersDefaultProductChecklist(UserID As Integer) As List(Of PI.Entity.UserSettings)
        ''' <summary>
        ''' productIDs is a list.
        ''' </summary>
        <OperationContract()>
        Function SaveUsersProduct(userId As Integer, productIDs As List(Of Integer), productID As Integer, checklistID As Integer) As Boolean
        ''' <summary>
        ''' A list of ids comes back.
        ''' </summary>
        <OperationContract()>
        Function GetRegionsbyUserID(UserID As Integer) As List(Of Integer)
        ''' <summary>
        ''' The result is a Dictionary(Of Integer, Integer), whose keys are unique.
        ''' </summary>
        <OperationContract()>
        Function GetRegionsAndDesignationsByUserID(UserID As Integer) As Dictionary(Of Integer, Integer)
        ''' <summary>
        ''' DesingationIDs is a List(Of Integer?).
        ''' </summary>
        <OperationContract()>
        Function SaveUsersRegion(UserID As Integer, RegionIDs As List(Of Integer), DesingationIDs As List(Of Integer?)) As Boolean
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteAllUsersRegion(UserID As Integer) As Boolean
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetUserLicenseInfoByUserID(ID As Integer) As PI.Entity.UserLicenseInfo
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUserLicenseInfo(ObjData As PI.Entity.UserLicenseInfo) As Long
        ' PropertyInspector.11.svc.vb
        <OperationContract()>
        Function GetAllUserEquipmentsPagingByEmployeeID(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As System.Int64, UserID As Integer) As List(Of PI.Entity.UserEquipments)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUserEquipment(objData As UserEquipments) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserEquipment(ID As Long) As Boolean
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function AccessAllEntity(employeeID As Integer, isAccessAllEntities As Boolean) As System.Int64
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SelectedEntityCount(employeeID As Integer) As Integer
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        ''' <summary>
        ''' An Int64 comes back.
        ''' </summary>
        <OperationContract()>
        Function AccessAllEstablishment(employeeID As Integer, isAccessAllEstablishment As Boolean) As System.Int64
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEquipmentSerialNumberByID(ID As Integer) As PI.Entity.EquipmentSerialNumber
        ''' <summary>
        ''' ProjectObjectsIds is a Long array.
        ''' </summary>
        <OperationContract()>
        Function CloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, ProjectObjectsIds() As Long, LoginUserId As Integer, EstablishmentID As Long) As Boolean
        ''' <summary>
        ''' ID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetAttributesValuesByInternalTableID(ID As Long) As List(Of PI.Entity.InternalTableAttributes)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveDynamicLookup(dl As DynamicLookup) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateDynamicLookup(dl As DynamicLookup) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function isExistsDynamicLookup(dl As DynamicLookup) As Boolean
        ''' <summary>
        ''' attributesFamilyId is Optional and defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function Delete(clientId As Integer, languageId As Integer, verticalId As Integer, LoginUserID As Integer, Level As Integer, ID As Long, DynamicID As Long, Optional attributesFamilyId As Long = 0) As Boolean
        ''' <summary>
        ''' UI_Type is the enum PI.Entity.UI_Type.
        ''' </summary>
        <OperationContract()>
        Function GetAllEnterpriseShlokUI(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, UI_Type As PI.Entity.UI_Type, loginUserId As Integer) As List(Of TELTATRA.Business.BLSHLOK_UI)
        ''' <summary>
        ''' RecordCount is an Int64.
        ''' </summary>
        <OperationContract()>
        Function GetAllAccessLevelPaging(BusinessVerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Int64) As List(Of Lookup)
        ''' <summary>
        ''' Published as SaveAccessLevel2, this overload takes scalar values.
        ''' </summary>
        <OperationContract(Name:="SaveAccessLevel2")>
        Function SaveAccessLevel(ClientID As Integer, ID As Integer, Description As String, BusinessVerticalId As Long) As System.Int32
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteAccessLevelNew(ID As Integer) As Boolean
        ''' <summary>
        ''' Two Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetAllEnterpriseShlokUI_AccessLevels(businessVerticalId As Long, GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
        ''' <summary>
        ''' TableName and ID are Strings.
        ''' </summary>
        <OperationContract()>
        Function GetRecordLogInfoByID(TableName As String, ID As String) As PI.Entity.RecordLogInfo
        ''' <summary>
        ''' quarter is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookupCommissionPlans(clientId As Integer, languageId As Integer, verticalId As Integer, year As Integer, quarter As String) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetObjectDetails(id As Long, clientId As Integer) As PI.Entity.Establishment
        ''' <summary>
        ''' ScheduleIDs is an Integer array, and dictionaryList is a list of CustomDictionary.
        ''' </summary>
        <OperationContract()>
        Function MassUpdateCheckListExecutionDatas(ClientID As Integer, UserID As Integer, ScheduleIDs() As Integer, dictionaryList As List(Of CustomDictionary)) As Object
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetICarIntegrationSettings(clientId As Integer) As BLICarIntegration
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateICarIntegrationSettings(settingsData As BLICarIntegration, ByRef messageKey As String) As Long
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDatabyClientAddressId(clientId As Integer) As BLICarCompanyInfo
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveData(objEntity As BLICarCompanyInfo) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteData(clientId As Integer) As Long
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function GetAllCompany(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
        ''' <summary>
        ''' empressaId is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAllWorkshops(userId As Integer, clientId As Integer, empressaId As String) As List(Of BLLookupItems)
        ''' <summary>
        ''' Two Integers are passed.
        ''' </summary>
        <OperationContract()>
        Function GetAllSectionWorkshops(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub RefreshAllBrands(userId As Integer, clientId As Integer)
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub RefreshAllBrandsAssociate(userId As Integer, clientId As Integer)
        ''' <summary>
        ''' The Int32 and Int64 parameters are the same as Integer and Long.
        ''' </summary>
        <OperationContract()>
        Function GetResultsDescription(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, id As Int64, jtSorting As String) As List(Of BLPIResultDescription)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertResult(ProductResult As BLPIResultDescription) As Long
        ''' <summary>
        ''' ResultId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetResultData(ResultId As Long) As BLPIResultDescription
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateResult(clientEntity As BLPIResultDescription) As String
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteResultData(ResultId As Long) As String
        ''' <summary>
        ''' pageCount is ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetProductChecklistGroup(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, productId As Integer, jtSorting As String) As List(Of BLProductChecklistGroup)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveProductChecklistGroup(ProductChecklist As BLProductChecklistGroup, ByRef messageKey As String) As Long
        ''' <summary>
        ''' Published as GetProductChecklistGroup2, this overload takes a Long groupId.
        ''' </summary>
        <OperationContract(Name:="GetProductChecklistGroup2")>
        Function GetProductChecklistGroup(groupId As Long) As BLProductChecklistGroup
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteProductChecklistGroup(groupId As Long) As Long
        ' PropertyInspector.12.svc.vb
        <OperationContract()>
        Function GetGroupInspectionResult(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, productId As Integer, jtSorting As String) As List(Of BLGroupInspectionResult)
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveGroupInspectionResult(ProductChecklist As BLGroupInspectionResult, ByRef messageKey As String) As Long
        ''' <summary>
        ''' Published as GetGroupInspectionResult2, this overload takes a Long groupId.
        ''' </summary>
        <OperationContract(Name:="GetGroupInspectionResult2")>
        Function GetGroupInspectionResult(groupId As Long) As BLGroupInspectionResult
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteGroupInspectionResult(groupId As Long) As Long
        ''' <summary>
        ''' The id is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetBudgetPlanDetails(ID_PI_BudgetPlan As Integer) As BudgetPlans
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetPIBudgetPlanValuesByID(userId As Integer, ID_PI_BudgetPlan As Integer) As DataTable
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveBudgetPlanDetails(BudgetPlanDetails As BudgetPlans) As Integer
        ''' <summary>
        ''' Year and Month are Integers.
        ''' </summary>
        <OperationContract()>
        Function GetMonthlyCommissionPlanDetails(Year As Integer, Month As Integer) As List(Of BudgetPlans)
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetMonthlyCommissionPIBudgetPlanValues(Year As Integer, Month As Integer) As DataTable
        ''' <summary>
        ''' budgetId is a Long.
        ''' </summary>
        <OperationContract()>
        Function DeleteCommissionPlan(budgetId As Long) As Boolean
        ''' <summary>
        ''' exportedFileName is a String.
        ''' </summary>
        <OperationContract()>
        Function UpdateERPIntegrateStatus(id As Long, exportedFileName As String) As Long
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function GetMonthlyCommissionReportCount(year As Integer, month As Integer, budgetPlanid As Long) As Integer
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteMonthlyExportedRecord(year As Integer, month As Integer) As Integer
        ''' <summary>
        ''' quarter is a String.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicateCommissionRecords(budgetId As Long, commissionPlan As String, year As Integer, quarter As String) As Integer
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCascadingDropdownMasterByID(ID As Integer) As CascadingDropdownMaster
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCascadingMaster(objData As CascadingDropdownMaster) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteCascadingMaster(ID As Integer) As Boolean
        ''' <summary>
        ''' A nullable Long comes back, so the reply may carry nil.
        ''' </summary>
        <OperationContract()>
        Function DeleteCascadingDropdownValues(ID As Long, CascadingMasterID As Integer, ParentID As Long) As Long?
        ''' <summary>
        ''' ParentID is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetCascadingDropdownValuesByParentID(CascadingMasterID As Integer, ParentID As Long) As List(Of CascadingDropdown)
        ''' <summary>
        ''' LevelID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetCascadingLevelDetailsByLevelID(CascadingMasterID As Integer, LevelID As Integer) As List(Of CascadingLevelDetails)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveCascadingDropDownValue(objData As CascadingDropdown) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateCascadingLevel(objData As CascadingLevelDetails) As Long
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetCascadingMasterPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CascadingDropdownMaster)
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetCascadingMasterDescriptions() As List(Of CascadingDropdownMaster)
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function GetUserTypeByEmail(emailId As String, clientID As Integer) As String
        ''' <summary>
        ''' The password is plain String input.
        ''' </summary>
        <OperationContract()>
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser
        ''' <summary>
        ''' Two Boolean flags are passed.
        ''' </summary>
        <OperationContract()>
        Function GetPasswordExpiry(userId As Integer, IsExternalUser As Boolean, ISExternalV2User As Boolean) As Boolean
        ''' <summary>
        ''' Three Nullable Long ids are passed.
        ''' </summary>
        <OperationContract()>
        Function GetExternalUserbyId(entityID As Nullable(Of Long), establishmentId As Nullable(Of Long), contactId As Nullable(Of Long)) As ExternalUser
        ''' <summary>
        ''' emailId is a String.
        ''' </summary>
        <OperationContract()>
        Function GetExternalUserbyEmailId(emailId As String) As ExternalUser
        ''' <summary>
        ''' The password is plain String input.
        ''' </summary>
        <OperationContract()>
        Function CheckExistingPasswordForClientPortal(userEmail As String, password As String, clientId As Integer) As Boolean
        ''' <summary>
        ''' Five values are passed.
        ''' </summary>
        <OperationContract()>
        Function ValidateClientPortalAccess(clientId As Integer, entityID As Long, establishmentId As Long, contactId As Long, emailId As String) As Boolean
        ''' <summary>
        ''' The result is a List(Of Object), and ServiceKnownType registers ExternalUser for its
        ''' elements.
        ''' </summary>
        <OperationContract(), ServiceKnownType(GetType(ExternalUser)), KnownTypesBehavior>
        Function ValidateClientPortalUserEmailId(clientId As Integer, entityID As Long, establishmentId As Long, externalUserId As Integer, contactId As Long, emailId As String) As List(Of Object)
        ''' <summary>
        ''' verticalId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetPortalLink(clientId As Integer, verticalId As Long) As String
        ''' <summary>
        ''' userId is a String.
        ''' </summary>
        <OperationContract()>
        Function GetContactDetails(userId As String) As Contacts
        ''' <summary>
        ''' userType is a String.
        ''' </summary>
        <OperationContract()>
        Function GetExternalUserDetails(emailId As String, userType As String, clientId As Integer) As ExternalUser
        ''' <summary>
        ''' inspectionStatusId is Optional and defaults to Nothing.
        ''' </summary>
        <OperationContract()>
        Function IsExecutionStarted(scheduleId As Integer, Optional inspectionStatusId As StatusInformation = Nothing) As Boolean
        ''' <summary>
        ''' The dates and times are Strings.
        ''' </summary>
        <OperationContract()>
        Function CloneInspectionDetails(userId As Integer, ScheduleID As Long, inspectorId As Integer, scheduleDate As String, scheduleStartTime As String, scheduleEndTime As String, price As Decimal, vatPercentage As Decimal, copyInspectionData As Boolean, requestTypeId As Long) As String
        ''' <summary>
        ''' contactId is ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetEntityOrEstablishmentIDByEmail(emailId As String, clientID As Integer, ByRef contactId As Long) As Long
        ''' <summary>
        ''' ShowDownloadedInspection comes before the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllInspectionsListNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, EntityID As Long, EstablishmentID As Long, productId As Integer, ChecklistID As Integer, StartDate As String, EndDate As String, IsShowClosedInspection As Boolean, filterCondition As String, pageSize As Integer, pageIndex As Integer, ShowDownloadedInspection As Boolean, ByRef recordCount As Long) As String
        ''' <summary>
        ''' attributesFamilyId is Optional and defaults to 0.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, projectId As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String
        ''' <summary>
        ''' ScheduleID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' This is a Sub, so its results come back only through the ByRef strToEmail and
        ''' strCCEmail.
        ''' </summary>
        <OperationContract()>
        Sub GetEmailContacts(entityId As Integer, pExecutionid As Integer, ByRef strToEmail As String, ByRef strCCEmail As String, type As String)
        ''' <summary>
        ''' parentsIDs is Optional and defaults to an empty string.
        ''' </summary>
        <OperationContract()>
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As Long, parentId1 As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional parentsIDs As String = "") As List(Of Lookup)
        ''' <summary>
        ''' ObjectId and isShowParentObject are nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAllObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Nullable(Of Long), ObjectType As Integer, isShowParentObject As Nullable(Of Boolean), ByRef recordCount As Long) As List(Of Establishment)
        ' PropertyInspector.14.svc.vb
        <OperationContract()>
        Function GetBMConfigurationValues() As PI.Entity.BMConfiguration
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveBMConfigurationValues(objData As PI.Entity.BMConfiguration) As Integer
        ''' <summary>
        ''' internalTableType is a String.
        ''' </summary>
        <OperationContract()>
        Function CheckProductDependencyRecords(PIServiceTypeId As Long, internalTableType As String) As Boolean
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteProductRecords(PIServiceTypeId As Long, internalTableType As String) As Boolean
        ''' <summary>
        ''' Four ids are passed.
        ''' </summary>
        <OperationContract()>
        Function DeleteProduct(clientId As Integer, verticalId As Integer, languageId As Integer, id As Long) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
        ''' <summary>
        ''' The saved document comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveDocument(clientId As Integer, languageId As Integer, verticalId As Integer, objModel As PI.Entity.Documents) As PI.Entity.Documents
        ''' <summary>
        ''' ID is a String.
        ''' </summary>
        <OperationContract()>
        Function EditDocument(ID As String) As PI.Entity.Documents
        ''' <summary>
        ''' Published as DeleteDocument2, this overload takes a Guid.
        ''' </summary>
        <OperationContract(Name:="DeleteDocument2")>
        Function DeleteDocument(id As Guid) As Boolean
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetDocNoManagerPaging(clientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentNumberManagement)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDocNoManager(ID As Integer) As PI.Entity.DocumentNumberManagement
        ''' <summary>
        ''' productIds is an Integer array.
        ''' </summary>
        <OperationContract()>
        Function SaveDocNoManager(objData As PI.Entity.DocumentNumberManagement, productIds() As Integer) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteDocNoManager(ID As Integer) As Boolean
        ''' <summary>
        ''' A list of strings comes back.
        ''' </summary>
        <OperationContract()>
        Function GetAllDocumentTypes(clientID As Integer) As List(Of String)
        ''' <summary>
        ''' year is a nullable Integer.
        ''' </summary>
        <OperationContract()>
        Function GetDocumentTypeProductsBasedOnClientID(clientID As Integer, loginUserId As Integer, DocumentType As String, year As Integer?, Id As Long) As List(Of PI.Entity.Lookup)
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckDocumentTypeExistBasedOnClientID(clientId As Integer, DocumentType As String, year As Integer, Id As Long) As Integer
        ''' <summary>
        ''' sectionValue is a String.
        ''' </summary>
        <OperationContract()>
        Function InsertSectionWorkshop(EmployeeId As Integer, clientAddressId As Integer, sectionValue As String, sectionDescription As String) As Boolean
        ''' <summary>
        ''' All eight dates are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetObjectInspectionHistoryPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, InspectionDate As Date, InspectionTime As Date, ReportDate As Date, CertificateDate As Date, ValidityDate As Date, CreatedDate As Date, DateLastReminder As Date, ToRemindDate As Date, InspectionStatus As String, InspectionResult As String, establishmentid As Long) As List(Of BLObjectInspectionHistory)
        ''' <summary>
        ''' startDate is non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetAssociatedEntitiesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, startDate As Date, establishmentid As Long) As List(Of BLAssociatedEntities)
        ''' <summary>
        ''' This is a Sub with request-reply semantics.
        ''' </summary>
        <OperationContract()>
        Sub CreateObjectAssociatedEntities(entities As BLAssociatedEntities)
        ''' <summary>
        ''' id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetObjectAssociatedEntities(id As Long) As BLAssociatedEntities
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateObjectAssociatedEntities(entities As BLAssociatedEntities) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteObjectAssociatedEntities(id As Long) As Long
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckAlreadyExists(entities As BLAssociatedEntities) As Boolean
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveJobSchedule(entity As BLJobs_Schedule, ByRef messageKey As String) As Long
        ''' <summary>
        ''' IQueryable cannot be serialized as such, so ServiceKnownType registers QueryableList(Of
        ''' BLJobs_Schedule) as the concrete type.
        ''' </summary>
        <OperationContract(), ServiceKnownType(GetType(QueryableList(Of BLJobs_Schedule))), KnownTypesBehavior>
        Function GetAllActiveSchedule() As IQueryable(Of BLJobs_Schedule)
        ''' <summary>
        ''' The dates are non-nullable.
        ''' </summary>
        <OperationContract()>
        Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, startDate As Date, endDate As Date, startTime As Date, communicationType As String) As List(Of BLJobs_Schedule)
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function GetSchedule_Duplication(scheduleName As String) As Integer
        ''' <summary>
        ''' recordCount is ByRef.
        ''' </summary>
        <OperationContract()>
        Function GetFilterSchedule(scheduleName As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLJobs_Schedule)
        ''' <summary>
        ''' The object goes in and a matching object comes out.
        ''' </summary>
        <OperationContract()>
        Function GetDuplicationCriteria(scheduleDuplication As BLJobs_Schedule) As BLJobs_Schedule
        ''' <summary>
        ''' scheduleId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetModifyScheduleDetails(scheduleId As Long) As BLJobs_Schedule
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteSchedule(schedule As Long) As Long
        ''' <summary>
        ''' Published as GetJobSchedulePagingData2, this overload returns BLJobs_Completed rows.
        ''' </summary>
        <OperationContract(Name:="GetJobSchedulePagingData2")>
        Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, scheduletxt As String, fromDate As DateTime, toDate As DateTime, JobStartTime As DateTime, JobEndTime As DateTime) As List(Of BLJobs_Completed)
        ''' <summary>
        ''' This uses four-argument paging.
        ''' </summary>
        <OperationContract()>
        Function GetPagingScheduleNamePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLJobs_Completed)
        ''' <summary>
        ''' sDate is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetJobHistoryMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, JobCompletedId As Integer, sDate As Integer, fromdate As DateTime, toDate As DateTime, inspectionDate As DateTime, CommunicationDate As DateTime, schduleDate As DateTime, ValidityDate As DateTime) As List(Of BLJobs_History)
        ''' <summary>
        ''' agendamentId and establishmentID are nullable Longs.
        ''' </summary>
        <OperationContract()>
        Function GetJobHistorySubPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, agendamentId As Long?, establishmentID As Long?, inspectionDate As DateTime, CommunicationDate As DateTime, schduleDate As DateTime, ValidityDate As DateTime) As List(Of BLJobs_History)
        ''' <summary>
        ''' agendamentorId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionCommunication(agendamentorId As Integer) As List(Of BLInspectionCommunication)
        ''' <summary>
        ''' A list of inspections is sent.
        ''' </summary>
        <OperationContract()>
        Function InsertInspectionCommunication(jobCompletedId As Long, mailTypeId As Integer, inspections As List(Of BLInspectionCommunication)) As Boolean
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertJobsCompleted(jobsCompleted As BLJobs_Completed) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function InsertObjectJobsCompleted(jobsCompleted As BLJobs_Completed) As Long
        ''' <summary>
        ''' Seven date filters are nullable.
        ''' </summary>
        <OperationContract()>
        Function GetPendingInspectionsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, GridFilter As String, loJobs As BLJobs_Completed, selectedDateType As String, addressFilter As String, mailNotSent As Boolean, printNotPrinted As Boolean, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, scheduleDateFilter As Date?, inspectionDateFilter As Date?, validityDateFilter As Date?, InspectionClosedDate As Date?, paperOrEmail As String) As List(Of BLJobs_Pending)
        ''' <summary>
        ''' completedId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetCompletedListErrorlog(completedId As Long) As List(Of BLJobs_CompletedLog)
        ''' <summary>
        ''' scheduleId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetInspectionCommunicationErrorlog(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, scheduleId As Long) As List(Of BLInspectionCommunicationLog)
        ' PropertyInspector.20.svc.vb
        <OperationContract()>
        Function GetTransparancyId(transparancyId As Long) As Business.BLTransparancyData
        ''' <summary>
        ''' messageKey is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateTransparancyData(userName As BLTransparancyData, ByRef messageKey As String) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTransparancyUserId(userId As Long) As Long
        ''' <summary>
        ''' There are no parameters.
        ''' </summary>
        <OperationContract()>
        Function GetTranspranacyDataForExcel() As List(Of BLTransparancyData)
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProjectBarChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProjectBubbleChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        ''' <summary>
        ''' A DataSet comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProjectExecutionReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataSet
        ''' <summary>
        ''' A DataTable comes back.
        ''' </summary>
        <OperationContract()>
        Function GetProjectTaskReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SavePeriodicInspection(objData As PeriodicInspection) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveChangeLogs(objData As PI.Entity.ChangeLog) As Long
        ''' <summary>
        ''' tableName is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAllChangeLogPaging(clientId As Integer, search As String, tableName As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ChangeLog)
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAllTransparencyDataPaging(ClientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.TransparencyData)
        ''' <summary>
        ''' ID is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetTransparencyDatabyID(ID As Integer) As PI.Entity.TransparencyData
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveTransparencyData(objData As PI.Entity.TransparencyData) As Integer
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function DeleteTransparencyData(ID As Integer) As Boolean
        ''' <summary>
        ''' ObjectId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetConsentDataPaging(ObjectId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ConsentData)
        ''' <summary>
        ''' pageSize comes before pageIndex.
        ''' </summary>
        <OperationContract()>
        Function GetAllOrgHierarchyPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' orgCode is ByRef next to the Tuple result.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForOrgHierarchy(clientID As Integer, orgName As String, orgId As Integer, ByRef orgCode As String, businessVerticalId As Long) As Tuple(Of Integer, String)
        ''' <summary>
        ''' A Boolean comes back.
        ''' </summary>
        <OperationContract()>
        Function CheckParentDuplication(clientID As Integer, orgId As Integer, businessVerticalId As Long) As Boolean
        ''' <summary>
        ''' Four ids come with the object.
        ''' </summary>
        <OperationContract()>
        Function SaveOrgHierarchy(objData As PI.Entity.OrgHierarchy, clientId As Integer, verticalId As Integer, languageId As Integer, businessVerticalId As Long) As Long
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllBPMDefinition(clientId As Integer) As List(Of PI.Entity.BPMDefintion)
        ''' <summary>
        ''' AttributeFamilyId is nullable, and menuImagePath is Optional with an empty-string
        ''' default.
        ''' </summary>
        <OperationContract()>
        Function CheckProductAsMenu(UserId As Integer, VerticalId As Integer, LanguageId As Integer, ClientId As Integer, BusinessverticalsID As Long, AttributeFamilyId As Long?, PIServiceTypeId As Integer, Description As String, MenuCode As String, Optional menuImagePath As String = "") As String
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateClientBasics(ClientBasics As Business.BLClients) As String
        ''' <summary>
        ''' ClientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEnterpriseAPI(ClientId As Integer) As List(Of PI.Entity.EnterpriseAPI)
        ''' <summary>
        ''' EnterpriseId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetEnterpriseValues(EnterpriseId As Integer) As PI.Entity.EnterpriseAPI
        ''' <summary>
        ''' A String comes back.
        ''' </summary>
        <OperationContract()>
        Function UpdateEnterpriseApi(Enterprise As PI.Entity.EnterpriseAPI) As String
        ''' <summary>
        ''' UserId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllEntity(UserId As Integer) As List(Of PI.Entity.Entity)
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function GetIdForOrgHierarchy(clientID As Integer, orgName As String, businessVerticalId As Long) As Long
        ''' <summary>
        ''' A Long comes back.
        ''' </summary>
        <OperationContract()>
        Function GetOrgIdForEntity(clientID As Integer, entityId As Integer) As Long
        ''' <summary>
        ''' pageSize comes before pageIndex.
        ''' </summary>
        <OperationContract()>
        Function GetAllNotificationDefinitionPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' notificationCode is ByRef next to the Tuple result.
        ''' </summary>
        <OperationContract()>
        Function CheckDuplicationForNotificationDefinition(clientID As Integer, notificationName As String, notificationId As Integer, ByRef notificationCode As String) As Tuple(Of Integer, String)
        ''' <summary>
        ''' html is a String.
        ''' </summary>
        <OperationContract()>
        Function CreateAndUpdateAdminTemplate(moduleId As Integer, moduleName As String, html As String, groupReportsType As String) As Boolean
        ''' <summary>
        ''' loadType is a String.
        ''' </summary>
        <OperationContract()>
        Function GetAdminTemplate(loadType As String, moduleId As Integer, moduleName As String, groupReportsType As String) As List(Of PI.Entity.AdminTemplate)
        ''' <summary>
        ''' chartId is a String.
        ''' </summary>
        <OperationContract()>
        Function UpdateChartCategory(chartId As String, width As Integer, xPos As Integer, yPos As Integer) As Boolean
        ''' <summary>
        ''' businessVerticalId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetAllOrgHierarchyList(clientId As Integer, businessVerticalId As Long) As List(Of PI.Entity.OrgHierarchy)
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllEscalationWorkFlow(clientId As Integer) As List(Of PI.Entity.EscalationWorkFlow)
        ''' <summary>
        ''' clientId is an Integer.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskWorkFlow(clientId As Integer) As List(Of PI.Entity.TaskWorkFlow)
        ''' <summary>
        ''' The id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetTaskId(checklistExecutionDetailId As Long) As PI.Entity.TaskWorkFlow
        ''' <summary>
        ''' answerId is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetTaskType(answerId As Long) As Integer
        ''' <summary>
        ''' messageKeyCode is ByRef.
        ''' </summary>
        <OperationContract()>
        Function SaveImportObject(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, EntityID As Long, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
        ''' <summary>
        ''' EntityID is a Long.
        ''' </summary>
        <OperationContract()>
        Function DeleteSupervisorRecord(ID As Integer, EntityID As Long) As Boolean
        ''' <summary>
        ''' An Integer comes back.
        ''' </summary>
        <OperationContract()>
        Function SaveSupervisorMapping(ObjData As PI.Entity.ImmediateSupervisors) As Integer
        ''' <summary>
        ''' The declared result is Object, and ServiceKnownType registers List(Of PI.Entity.Lookup)
        ''' for it.
        ''' </summary>
        <OperationContract(), ServiceKnownType(GetType(List(Of PI.Entity.Lookup))), KnownTypesBehavior>
        Function GetMultipleEntityUsers(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, iD_PI_Entity As Integer, immediateSupervisorID As Integer) As Object
        ''' <summary>
        ''' pageSize comes before pageIndex.
        ''' </summary>
        <OperationContract()>
        Function GetSupervisorMappingPaging(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, iD_PI_Entity As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ImmediateSupervisors)
        ''' <summary>
        ''' This uses jt paging.
        ''' </summary>
        <OperationContract()>
        Function GetAdditionalSignatureList(ServiceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.PI_CheckListAdditonalSignature)
        ''' <summary>
        ''' Id is a Long.
        ''' </summary>
        <OperationContract()>
        Function GetAdditionalSignature(Id As Long, ServiceTypeId As Integer) As PI.Entity.PI_CheckListAdditonalSignature
        ''' <summary>
        ''' ErrorMessage is ByRef next to the Boolean result.
        ''' </summary>
        <OperationContract()>
        Function CheckPI_CheckListAdditonalSignature(Id As Long, Code As String, ServiceTypeId As Integer, ByRef ErrorMessage As String) As Boolean
    End Interface
End Namespace
