' Implements the IPropertyInspector service contract as a thin layer over the business classes.
' Almost every operation passes its arguments straight to a class from CH.Business or PI.Business
' and returns that class's result unchanged, so validation, persistence and error reporting happen
' in those classes rather than here. Two calling styles sit side by side: shared methods called on
' the type, and instance methods called on a BL object built inside that same call, so no business
' object outlives the operation that made it. ByRef parameters such as messageKey, message,
' recordCount, pageCount and pCode are passed through as they are, so anything the business layer
' writes to them reaches the WCF caller. The class also holds a generic Base64-and-JSON
' deserialisation helper and a public LoginToken field.
Imports CH.Business
Imports System.Web
Imports System.Web.Mail
Imports System.ServiceModel

Imports TELTATRA.ServiceImplementation.CommonEnums
Imports CH.ServiceContract
Imports PI.WordReport.WordReportProcess
Imports System.Data.SqlClient
Imports System.IO

<ServiceBehavior()>
<System.ServiceModel.Activation.AspNetCompatibilityRequirements(RequirementsMode:=System.ServiceModel.Activation.AspNetCompatibilityRequirementsMode.Allowed)>
Partial Public Class PropertyInspector
    Implements IPropertyInspector
    ''' <summary>
    ''' ServiceBehavior is left at its defaults, so WCF creates one instance of this class per
    ''' session, or per call when the binding has no session. A value stored in LoginToken therefore
    ''' lives only as long as that instance and is not shared with other sessions.
    ''' </summary>
    Public LoginToken As String

    Public Sub DoWork()
    End Sub

    ''' <summary>
    ''' Rebuilds an object of type T from a Base64 string that wraps JSON bytes. The text is decoded
    ''' to bytes, wrapped in a MemoryStream and read by a DataContractJsonSerializer built for T, so
    ''' T must be a type that serializer can handle. The method is Shared, so callers need no
    ''' service instance.
    ''' </summary>
    Public Shared Function Deserialize(Of T)(ByVal value As String) As T

        ' Nothing and "" both skip decoding and take the Else branch, so the caller gets a fresh T
        ' instead of an exception or Nothing.
        If Not String.IsNullOrEmpty(value) Then
            ' Convert.FromBase64String throws FormatException for text that is not valid Base64,
            ' for example raw JSON sent without encoding. Nothing here catches that exception, so
            ' it reaches the caller.
            Dim ms As New MemoryStream(Convert.FromBase64String(value))
            ' Despite its name, pResult holds the serializer, not the result. A new serializer is
            ' built on every call for the type supplied as T.
            Dim pResult As New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(T))
            ' ReadObject returns Object, and this assignment narrows it implicitly to T. A payload
            ' that deserialises to an unrelated type raises InvalidCastException here, and
            ' malformed JSON raises a SerializationException inside ReadObject first.
            Dim pResult1 As T = pResult.ReadObject(ms)
            ' The object has already been read completely from the stream, so closing it before
            ' returning leaves pResult1 intact.
            ms.Close()
            Return pResult1
        Else
            ' Activator.CreateInstance needs a public parameterless constructor on T. For a class
            ' without one it throws MissingMethodException, and for a value type such as Integer
            ' it returns that type's default value, 0.
            Return Activator.CreateInstance(GetType(T))
        End If
    End Function

    ''' <summary>
    ''' Deletes through the shared BLAccessLevel method and passes its String result back unchanged.
    ''' It is a different operation from DeleteAccessLevel further down, which takes an Integer,
    ''' goes through an instance and returns a Long.
    ''' </summary>
    Public Function DeleteAccessLevels(ByVal AccessLevelID As Long) As String Implements IPropertyInspector.DeleteAccessLevels
        Return BLAccessLevel.DeleteAccessLevels(AccessLevelID)
    End Function

    ''' <summary>
    ''' Returns a list even though a single ID is supplied, so the caller receives whatever number
    ''' of entries BLAccessLevel produces for that ID.
    ''' </summary>
    Public Function GetAccessLevel(ByVal AccessLevelID As Long) As System.Collections.Generic.List(Of CH.Business.BLAccessLevel) Implements IPropertyInspector.GetAccessLevel
        Return BLAccessLevel.GetAccessLevel(AccessLevelID)
    End Function

    Public Function GetAllAccessLevels() As System.Collections.Generic.List(Of CH.Business.BLAccessLevel) Implements IPropertyInspector.GetAllAccessLevels
        Return BLAccessLevel.GetAllAccessLevels()
    End Function

    ''' <summary>
    ''' GetAllAccessLevels and this method are separate shared queries with the same element type.
    ''' Any difference in which rows or fields they fill is decided inside BLAccessLevel.
    ''' </summary>
    Public Function GetAccessLevelsForDropDown() As System.Collections.Generic.List(Of CH.Business.BLAccessLevel) Implements IPropertyInspector.GetAccessLevelsForDropDown
        Return BLAccessLevel.GetAccessLevelsForDropDown()
    End Function

    ''' <summary>
    ''' Handles inserts and updates in one call. The two lists are named for new and updated entries
    ''' and are handed to SaveAccesslevels by position, so swapping the arguments would send each
    ''' set to the other path. The Boolean result comes back unchanged.
    ''' </summary>
    Public Function SaveAccessLevel(ByVal lstAccesslevelNew As System.Collections.Generic.List(Of CH.Business.BLAccessLevel), ByVal lstAccesslevelUpdate As System.Collections.Generic.List(Of CH.Business.BLAccessLevel)) As Boolean Implements IPropertyInspector.SaveAccessLevel
        ' SaveAccesslevels is an instance method, so it is called on a newly built BLAccessLevel
        ' rather than on any item in the two lists.
        Dim pEntity = New BLAccessLevel()
        Return pEntity.SaveAccesslevels(lstAccesslevelNew, lstAccesslevelUpdate)
    End Function

    ''' <summary>
    ''' Inserts one access level. The incoming entity is passed as an argument to a separate new
    ''' BLAccessLevel. messageKey is ByRef, so a key written by the business layer reaches the
    ''' client. The Long comes straight from InsertAccessLevel.
    ''' </summary>
    Public Function InsertAccessLevel(ByVal pEntity As CH.Business.BLAccessLevel, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertAccessLevel

        Dim accsslevelEntity As BLAccessLevel
        ' Starts at 0 but is overwritten on the next call, so 0 reaches the caller only if
        ' InsertAccessLevel itself returns it.
        Dim pId As Long = 0
        accsslevelEntity = New BLAccessLevel()
        pId = accsslevelEntity.InsertAccessLevel(pEntity, messageKey)
        Return pId

    End Function

    ''' <summary>
    ''' Mirrors InsertAccessLevel: a new instance per call, the same ByRef messageKey pass-through,
    ''' and a Long result returned without inspection.
    ''' </summary>
    Public Function UpdateAccessLevel(ByVal pEntity As CH.Business.BLAccessLevel, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateAccessLevel
        Dim accessLevelEntity As BLAccessLevel
        Dim pId As Long = 0
        accessLevelEntity = New BLAccessLevel()
        pId = accessLevelEntity.UpdateAccessLevel(pEntity, messageKey)
        Return pId
    End Function

    ''' <summary>
    ''' Takes an Integer ID and widens it for nothing here. It goes to the instance
    ''' DeleteAccessLevel as it is, and the Long that comes back is not checked, so the caller
    ''' interprets any status value.
    ''' </summary>
    Public Function DeleteAccessLevel(ByVal pId As Integer) As Long Implements IPropertyInspector.DeleteAccessLevel
        Dim accessLevelEntity As BLAccessLevel
        Dim id As Long = 0
        accessLevelEntity = New BLAccessLevel()
        id = accessLevelEntity.DeleteAccessLevel(pId)
        Return id
    End Function

    ''' <summary>
    ''' The SHLOK_UI access-level insert, update and delete all follow the access-level pattern.
    ''' Each builds a new BL_SHLOK_UI_AccessLevels per call, passes the entity or ID as an argument,
    ''' threads messageKey through ByRef where present and returns the Long unchanged.
    ''' </summary>
    Public Function InsertSHLOK_UI_AccessLevels(ByVal pEntity As CH.Business.BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertSHLOK_UI_AccessLevels
        Dim SHLOK_UI_AccessLevelsEntity As BL_SHLOK_UI_AccessLevels
        Dim pId As Long = 0
        SHLOK_UI_AccessLevelsEntity = New BL_SHLOK_UI_AccessLevels()
        pId = SHLOK_UI_AccessLevelsEntity.InsertSHLOK_UI_AccessLevels(pEntity, messageKey)
        Return pId
    End Function


    Public Function UpdateSHLOK_UI_AccessLevels(ByVal pEntity As CH.Business.BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateSHLOK_UI_AccessLevels

        Dim SHLOK_UI_AccessLevelsEntity As BL_SHLOK_UI_AccessLevels
        Dim pId As Long = 0
        SHLOK_UI_AccessLevelsEntity = New BL_SHLOK_UI_AccessLevels()
        pId = SHLOK_UI_AccessLevelsEntity.UpdateSHLOK_UI_AccessLevels(pEntity, messageKey)
        Return pId

    End Function

    ''' <summary>
    ''' Integer ID in and Long out, the same shape as DeleteAccessLevel. Callers that hold a Long ID
    ''' must narrow it before calling.
    ''' </summary>
    Public Function DeleteSHLOK_UI_AccessLevels(ByVal pId As Integer) As Long Implements IPropertyInspector.DeleteSHLOK_UI_AccessLevels

        Dim SHLOK_UI_AccessLevelsEntity As BL_SHLOK_UI_AccessLevels
        Dim id As Long = 0
        SHLOK_UI_AccessLevelsEntity = New BL_SHLOK_UI_AccessLevels()
        id = SHLOK_UI_AccessLevelsEntity.DeleteSHLOK_UI_AccessLevels(pId)
        Return id

    End Function


    ''' <summary>
    ''' Looks up one record by two keys, the UI element ID and the group ID, through a shared
    ''' method. It returns a single entity rather than a list, so the no-match result is whatever
    ''' BL_SHLOK_UI_AccessLevels returns in that case.
    ''' </summary>
    Public Function GetSHLOK_UI_AccessLevel(ByVal IdShlok_UI As Long, ByVal GroupId As Long) As CH.Business.BL_SHLOK_UI_AccessLevels Implements IPropertyInspector.GetSHLOK_UI_AccessLevel
        Return BL_SHLOK_UI_AccessLevels.GetSHLOK_UI_AccessLevel(IdShlok_UI, GroupId)
    End Function


    ''' <summary>
    ''' Takes only the group ID and returns the list BL_SHLOK_UI_AccessLevels produces for that
    ''' group.
    ''' </summary>
    Public Function GetAllSHLOK_UI_AccessLevel(ByVal GroupId As Long) As System.Collections.Generic.List(Of CH.Business.BL_SHLOK_UI_AccessLevels) Implements IPropertyInspector.GetAllSHLOK_UI_AccessLevel
        Return BL_SHLOK_UI_AccessLevels.GetAllSHLOK_UI_AccessLevel(GroupId)
    End Function

    ''' <summary>
    ''' The delete, update and insert for BLSHLOK_UI use a new instance per call. The two getters
    ''' for the same type call shared methods on CH.Business.BLSHLOK_UI directly.
    ''' </summary>
    Public Function DeleteSHLOK_UI(ByVal pId As Integer) As Long Implements IPropertyInspector.DeleteSHLOK_UI
        Dim shlokUI As BLSHLOK_UI
        Dim id As Long = 0
        shlokUI = New BLSHLOK_UI()
        id = shlokUI.DeleteSHLOK_UI(pId)
        Return id
    End Function


    ''' <summary>
    ''' The entity travels as an argument, and messageKey is ByRef so the business layer's message
    ''' key returns to the client. The Long result is passed back as it is.
    ''' </summary>
    Public Function UpdateSHLOK_UI(ByVal pEntity As CH.Business.BLSHLOK_UI, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateSHLOK_UI

        Dim shlokUI As BLSHLOK_UI
        Dim pId As Long = 0
        shlokUI = New BLSHLOK_UI()
        pId = shlokUI.UpdateSHLOK_UI(pEntity, messageKey)
        Return pId

    End Function

    Public Function InsertSHLOK_UI(ByVal pEntity As CH.Business.BLSHLOK_UI, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertSHLOK_UI

        Dim shlokUI As BLSHLOK_UI
        Dim pId As Long = 0
        shlokUI = New BLSHLOK_UI()
        pId = shlokUI.InsertSHLOK_UI(pEntity, messageKey)
        Return pId

    End Function

    ''' <summary>
    ''' uiType is an enum nested inside BLSHLOK_UI, so a client must send one of that enum's
    ''' members. Both clientId and uiType go to the business layer unchanged to choose the rows.
    ''' </summary>
    Public Function GetAllSHLOK_UI(ByVal clientId As Integer, ByVal uiType As CH.Business.BLSHLOK_UI.UI_Type) As System.Collections.Generic.List(Of CH.Business.BLSHLOK_UI) Implements IPropertyInspector.GetAllSHLOK_UI
        Return CH.Business.BLSHLOK_UI.GetAllSHLOK_UI(clientId, uiType)
    End Function

    Public Function GetSHLOK_UI(ByVal IdSHLOK_UI As Long) As CH.Business.BLSHLOK_UI Implements IPropertyInspector.GetSHLOK_UI
        Return CH.Business.BLSHLOK_UI.GetSHLOK_UI(IdSHLOK_UI)
    End Function

    ''' <summary>
    ''' Forwards to GetProjectNameLITE, not to a method with the same name. A search for
    ''' GetProjectName in the business layer will not find the implementation.
    ''' </summary>
    Public Function GetProjectName(ByVal Technicoid As Long) As System.Collections.Generic.List(Of CH.Business.CHLiteProjects) Implements IPropertyInspector.GetProjectName
        Return CHLiteProjects.GetProjectNameLITE(Technicoid)
    End Function

    Public Function GetClientProj(ByVal TechnicoId As Long) As System.Collections.Generic.List(Of CH.Business.CHLiteProjects) Implements IPropertyInspector.GetClientProj
        Return CHLiteProjects.GetClientProj(TechnicoId)
    End Function


    ''' <summary>
    ''' Group objects come from BLProjectInfo.GetGoObjects, even though the element type returned is
    ''' BLProjectObjects. The project ID and technico ID are forwarded in that order.
    ''' </summary>
    Public Function GetGroupObjectName(ByVal projectid As Integer, ByVal Technicoid As Long) As System.Collections.Generic.List(Of CH.Business.BLProjectObjects) Implements IPropertyInspector.GetGroupObjectName
        Return BLProjectInfo.GetGoObjects(projectid, Technicoid)
    End Function

    ''' <summary>
    ''' Adds the group object ID to the project filter. The arguments go to BLProjectInfo.Getobjects
    ''' in the order project, group object, technico, matching this parameter list.
    ''' </summary>
    Public Function GetObjectName(ByVal projectid As Integer, ByVal gObjectID As Integer, ByVal Technicoid As Long) As System.Collections.Generic.List(Of CH.Business.BLProjectObjects) Implements IPropertyInspector.GetObjectName
        Return BLProjectInfo.Getobjects(projectid, gObjectID, Technicoid)
    End Function


    ''' <summary>
    ''' Forwards to CHL_GetServicesForExecution with the group object ID first, then technico, then
    ''' project. That order differs from GetObjectName, and here TechnicoId arrives as Integer
    ''' rather than Long.
    ''' </summary>
    Public Function GetServiceName(ByVal Gobjectid As Integer, ByVal TechnicoId As Integer, ByVal Projectid As Integer) As System.Collections.Generic.List(Of CH.Business.BLServiceInfo) Implements IPropertyInspector.GetServiceName
        Return BLServiceInfo.CHL_GetServicesForExecution(Gobjectid, TechnicoId, Projectid)
    End Function

    ''' <summary>
    ''' Returns a single Long from GetNaturezaId for the given project. The contract name GetNature
    ''' is the only link between the two names.
    ''' </summary>
    Public Function GetNature(ByVal projectid As Integer) As Long Implements IPropertyInspector.GetNature
        Return BLProjectObjects.GetNaturezaId(projectid)
    End Function


    ''' <summary>
    ''' Loads zones through BLZona.LoadZona, keyed by the AgendamentorId argument.
    ''' </summary>
    Public Function GetZonaName(ByVal AgendamentorId As Integer) As System.Collections.Generic.List(Of CH.Business.BLZona) Implements IPropertyInspector.GetZonaName
        Return BLZona.LoadZona(AgendamentorId)
    End Function

    ''' <summary>
    ''' Builds and returns a new, empty list without reading or storing anything in the business
    ''' layer.
    ''' </summary>
    Public Function AddZonas() As System.Collections.Generic.List(Of CH.Business.BLZona) Implements IPropertyInspector.AddZonas
        Return New List(Of BLZona)
    End Function

    ''' <summary>
    ''' Returns a default-constructed BLZona, so every field holds whatever the BLZona constructor
    ''' sets.
    ''' </summary>
    Public Function AddZona() As CH.Business.BLZona Implements IPropertyInspector.AddZona
        Return New BLZona
    End Function

    ''' <summary>
    ''' Sends the whole list to the shared InsertZona in one call and returns its Boolean result as
    ''' it is.
    ''' </summary>
    Public Function InsertZona(ByVal lstzona As System.Collections.Generic.List(Of CH.Business.BLZona)) As Boolean Implements IPropertyInspector.InsertZona
        Return BLZona.InsertZona(lstzona)
    End Function

    ''' <summary>
    ''' Passes the zone ID and AgendaMendorid to the shared DeleteZona without reading any return
    ''' value. The method then returns True once DeleteZona returns, so the client learns of a
    ''' failure only through an exception raised inside DeleteZona.
    ''' </summary>
    Public Function DeleteZona(ByVal zoneid As Integer, ByVal AgendaMendorid As Integer) As Boolean Implements IPropertyInspector.DeleteZona
        BLZona.DeleteZona(zoneid, AgendaMendorid)
        Return True
    End Function


    ''' <summary>
    ''' Every client-type operation below builds a new BLClientType per call and calls an instance
    ''' method on it. Nothing is kept between calls in this class.
    ''' </summary>
    Public Function GetAllClientTypes() As System.Collections.Generic.List(Of CH.Business.BLClientType) Implements IPropertyInspector.GetAllClientTypes
        Dim clienttypebusi = New BLClientType()
        Return clienttypebusi.GetAllClientTypes()
    End Function
    Public Function InsertClientTypes(ByVal clientEntity As CH.Business.BLClientType) As String Implements IPropertyInspector.InsertClientTypes
        Dim clienttypebusi = New BLClientType()
        Return clienttypebusi.InsertClientTypes(clientEntity)
    End Function

    ''' <summary>
    ''' InsertClientTypes and InsertClientTypesData are separate business methods. Only the Data
    ''' variant exposes a ByRef messageKey, so a caller that needs a message key back must use it.
    ''' </summary>
    Public Function InsertClientTypesData(ByVal clientEntity As CH.Business.BLClientType, ByRef messageKey As String) As String Implements IPropertyInspector.InsertClientTypesData
        Dim clienttypebusi = New BLClientType()
        Return clienttypebusi.InsertClientTypesData(clientEntity, messageKey)
    End Function

    Public Function UpdateClientTypes(ByVal clientEntity As CH.Business.BLClientType) As String Implements IPropertyInspector.UpdateClientTypes
        Dim clienttypebusi = New BLClientType()
        Return clienttypebusi.UpdateClientTypes(clientEntity)
    End Function
    ''' <summary>
    ''' As with inserts, only this Data variant passes a ByRef messageKey back to the caller, while
    ''' UpdateClientTypes returns just its String.
    ''' </summary>
    Public Function UpdateClientTypesData(ByVal clientEntity As CH.Business.BLClientType, ByRef messageKey As String) As String Implements IPropertyInspector.UpdateClientTypesData
        Dim clienttypebusi = New BLClientType()
        Return clienttypebusi.UpdateClientTypesData(clientEntity, messageKey)
    End Function

    ''' <summary>
    ''' Returns one BLClientType for the ID, whereas GetCoverage, GetCivilStatus and GetCountry
    ''' return lists for a single ID.
    ''' </summary>
    Public Function GetClientType(ByVal ClientTypeId As Long) As CH.Business.BLClientType Implements IPropertyInspector.GetClientType
        Dim clienttypeEntity = New BLClientType()
        Return clienttypeEntity.GetClientType(ClientTypeId)
    End Function

    Public Function DeleteClientTypes(ByVal ClientTypeId As Long) As String Implements IPropertyInspector.DeleteClientTypes
        Dim clienttypeEntity = New BLClientType()
        Return clienttypeEntity.DeleteClientTypes(ClientTypeId)
    End Function

    ''' <summary>
    ''' Filters by description. Matching rules such as partial or case-sensitive comparison are
    ''' decided by FilterClientType, not here.
    ''' </summary>
    Public Function FilterClientType(ByVal description As String) As List(Of CH.Business.BLClientType) Implements IPropertyInspector.FilterClientType
        Dim clienttypeEntity As New BLClientType()
        Return clienttypeEntity.FilterClientType(description)
    End Function

    ''' <summary>
    ''' The business layer receives both the description and the current record's ID, and its
    ''' Integer answer is returned unchanged.
    ''' </summary>
    Public Function CheckDuplicationForClientType(ByVal description As String, ByVal clienttypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForClientType
        Dim clienttypeEntity = New BLClientType()
        Return clienttypeEntity.CheckDuplicationForClientType(description, clienttypeId)
    End Function

    ''' <summary>
    ''' pageIndex, pageSize, filterCondition and Sorting go in. recordCount is ByRef, so the total
    ''' set by GetPagingClientType returns to the caller alongside the page of rows. filterCondition
    ''' and Sorting are handed on as raw strings, so their format is whatever the business layer
    ''' accepts.
    ''' </summary>
    Public Function GetPagingClientType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String, Sorting As String) As List(Of CH.Business.BLClientType) Implements IPropertyInspector.GetPagingClientType
        Dim clienttypeEntity = New BLClientType()
        Return clienttypeEntity.GetPagingClientType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function


    ''' <summary>
    ''' Coverage operations use the instance-per-call pattern, like client types.
    ''' </summary>
    Public Function GetAllCoverages() As System.Collections.Generic.List(Of CH.Business.BLCoverage) Implements IPropertyInspector.GetAllCoverages
        Dim coverageEntity = New BLCoverage()
        Return coverageEntity.GetAllCoverages()
    End Function

    Public Function InsertCoverages(ByVal CoverageEntity As CH.Business.BLCoverage) As String Implements IPropertyInspector.InsertCoverages
        Dim coverageBI = New BLCoverage()
        Return coverageBI.InsertCoverages(CoverageEntity)
    End Function

    Public Function UpdateCoverages(ByVal CoverageEntity As CH.Business.BLCoverage) As String Implements IPropertyInspector.UpdateCoverages
        Dim coverageBI = New BLCoverage()
        Return coverageBI.UpdateCoverages(CoverageEntity)
    End Function

    ''' <summary>
    ''' Returns a list for a single coverage ID, so callers typically read the first entry if any.
    ''' </summary>
    Public Function GetCoverage(ByVal CoverageId As Long) As System.Collections.Generic.List(Of CH.Business.BLCoverage) Implements IPropertyInspector.GetCoverage
        Dim coverageEntity = New BLCoverage()
        Return coverageEntity.GetCoverage(CoverageId)
    End Function

    Public Function DeleteCoverages(ByVal CoverageId As Long) As String Implements IPropertyInspector.DeleteCoverages
        Dim coverageEntity = New BLCoverage()
        Return coverageEntity.DeleteCoverages(CoverageId)
    End Function

    Public Function FilterCoverage(ByVal description As String) As List(Of CH.Business.BLCoverage) Implements IPropertyInspector.FilterCoverage
        Dim coverageEntity As New BLCoverage()
        Return coverageEntity.FilterCoverage(description)
    End Function

    ''' <summary>
    ''' Sends the description and ID on to the business layer and returns its Integer result as it
    ''' is.
    ''' </summary>
    Public Function CheckDuplicationForCoverage(ByVal description As String, ByVal CoverageId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForCoverage
        Dim coverageEntity = New BLCoverage()
        Return coverageEntity.CheckDuplicationForCoverage(description, CoverageId)
    End Function

    ''' <summary>
    ''' Coverage paging takes no sorting argument, unlike client types, countries and types, so
    ''' GetPagingCoverage alone decides the row order. recordCount is ByRef as in the other paging
    ''' calls.
    ''' </summary>
    Public Function GetPagingCoverage(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As List(Of CH.Business.BLCoverage) Implements IPropertyInspector.GetPagingCoverage
        Dim coverageEntity = New BLCoverage()
        Return coverageEntity.GetPagingCoverage(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' PI service types come in two families. CH.Business.BLPIServiceTypes is used through shared
    ''' methods, while PI.Entity and PI.Business are used through a new PI.Business instance. This
    ''' list is limited by enterpriseId.
    ''' </summary>
    Public Function GetAllPIServiceTypes(ByVal enterpriseId As Integer) As System.Collections.Generic.List(Of CH.Business.BLPIServiceTypes) Implements IPropertyInspector.GetAllPIServiceTypes
        Return BLPIServiceTypes.GetAllPIServiceTypes(enterpriseId)
    End Function

    ''' <summary>
    ''' Overload for the CH.Business entity. The contract spells the member Servcie, while the
    ''' shared business method is spelled InsertPIServiceTypes.
    ''' </summary>
    Public Function InsertPIServcieTypes(ByVal PIServcieTypeEntity As CH.Business.BLPIServiceTypes) As String Implements IPropertyInspector.InsertPIServcieTypes
        Return BLPIServiceTypes.InsertPIServiceTypes(PIServcieTypeEntity)
    End Function

    ''' <summary>
    ''' Overload chosen by parameter types. A PI.Entity entity plus IsMenuImageUpdate goes to a new
    ''' PI.Business.BLPIServiceTypes instance, which receives the flag exactly as the client sent
    ''' it.
    ''' </summary>
    Public Function InsertPIServcieTypes(ByVal PIServcieTypeEntity As PI.Entity.BLPIServiceTypes, ByVal IsMenuImageUpdate As Boolean) As String Implements IPropertyInspector.InsertPIServcieTypes
        Return (New PI.Business.BLPIServiceTypes).InsertPIServiceTypes(PIServcieTypeEntity, IsMenuImageUpdate)
    End Function
    Public Function UpdatePIServcieTypes(ByVal entity As CH.Business.BLPIServiceTypes) As String Implements IPropertyInspector.UpdatePIServcieTypes
        Return BLPIServiceTypes.UpdatePIServiceTypes(entity)
    End Function

    ''' <summary>
    ''' The one-argument overload returns CH.Business entities through a shared method.
    ''' </summary>
    Public Function GetPIServcieType(ByVal PIServiceTypeId As Long) As System.Collections.Generic.List(Of CH.Business.BLPIServiceTypes) Implements IPropertyInspector.GetPIServcieType
        Return BLPIServiceTypes.GetPIServiceType(PIServiceTypeId)
    End Function

    ''' <summary>
    ''' The two-argument overload adds clientId and returns PI.Entity entities from the PI business
    ''' layer instead.
    ''' </summary>
    Public Function GetPIServcieType(ByVal clientId As Integer, ByVal PIServiceTypeId As Long) As System.Collections.Generic.List(Of PI.Entity.BLPIServiceTypes) Implements IPropertyInspector.GetPIServcieType
        Return (New PI.Business.BLPIServiceTypes).GetPIServiceType(clientId, PIServiceTypeId)
    End Function
    ''' <summary>
    ''' Despite the ByID name, the parameter is productId. It calls an instance method on a new
    ''' CH.Business.BLPIServiceTypes, while the other CH getters for this type call shared methods.
    ''' </summary>
    Public Function GetPIServiceTypeByID(ByVal productId As Long) As CH.Business.BLPIServiceTypes Implements IPropertyInspector.GetPIServiceTypeByID
        Return (New CH.Business.BLPIServiceTypes).GetPIServiceTypeByID(productId)
    End Function

    Public Function DeletePIServcieTypes(ByVal PIServiceTypeId As Long) As String Implements IPropertyInspector.DeletePIServcieTypes
        Return BLPIServiceTypes.DeletePIServiceTypes(PIServiceTypeId)
    End Function
    ''' <summary>
    ''' Forwards to FilterPIServiceType, singular and correctly spelled, and returns the list
    ''' unchanged.
    ''' </summary>
    Public Function FilterPIServcieTypes(ByVal description As String) As System.Collections.Generic.List(Of CH.Business.BLPIServiceTypes) Implements IPropertyInspector.FilterPIServcieTypes
        Return BLPIServiceTypes.FilterPIServiceType(description)
    End Function

    ''' <summary>
    ''' pCode is ByRef, so a code the duplication check writes comes back to the caller together
    ''' with the Integer result.
    ''' </summary>
    Public Function CheckDuplicationForPIServcieTypes(ByVal description As String, ByVal PIServiceTypeId As Integer, ByRef pCode As String) As Integer Implements IPropertyInspector.CheckDuplicationForPIServcieTypes
        Return BLPIServiceTypes.CheckDuplicationForPIServiceType(description, PIServiceTypeId, pCode)

    End Function

    ''' <summary>
    ''' Client-scoped overload. It returns a Tuple(Of Integer, String) from PI.Business and still
    ''' passes pCode ByRef, so the caller receives both the tuple and anything written to pCode.
    ''' </summary>
    Public Function CheckDuplicationForPIServcieTypes(ByVal clientID As Integer, ByVal description As String, ByVal PIServiceTypeId As Integer, ByRef pCode As String) As Tuple(Of Integer, String) Implements IPropertyInspector.CheckDuplicationForPIServcieTypes
        Return (New PI.Business.BLPIServiceTypes).CheckDuplicationForPIServiceType(clientID, description, PIServiceTypeId, pCode)
    End Function

    ''' <summary>
    ''' Returns project objects for one project through a shared BLProjectObjects method.
    ''' </summary>
    Public Function GetProjectObjectForProjectIdforServiceExecution(ByVal ProjectId As Integer) As System.Collections.Generic.List(Of CH.Business.BLProjectObjects) Implements IPropertyInspector.GetProjectObjectForProjectIdforServiceExecution
        Return BLProjectObjects.GetProjectObjectForProjectIdforServiceExecution(ProjectId)
    End Function

    ''' <summary>
    ''' Filters project objects by project and technico together, both passed as Integer.
    ''' </summary>
    Public Function GetProjectObjectsFilter(ByVal pProjectId As Integer, ByVal pTechnicoId As Integer) As System.Collections.Generic.List(Of CH.Business.BLProjectObjects) Implements IPropertyInspector.GetProjectObjectsFilter
        Return BLProjectObjects.GetProjectObjectsFilter(pProjectId, pTechnicoId)
    End Function
    ''' <summary>
    ''' Paging for PI service types with no sorting argument. recordCount is ByRef, so the total
    ''' comes back from GetPagingPIServiceType.
    ''' </summary>
    Public Function GetPagingPIServiceType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As System.Collections.Generic.List(Of CH.Business.BLPIServiceTypes) Implements IPropertyInspector.GetPagingPIServiceType
        Return BLPIServiceTypes.GetPagingPIServiceType(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Civil status operations build a new BLCivilStatus per call.
    ''' </summary>
    Public Function GetAllCivilStatus() As System.Collections.Generic.List(Of CH.Business.BLCivilStatus) Implements IPropertyInspector.GetAllCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.GetAllCivilStatus()
    End Function


    Public Function InsertCivilStatus(ByVal clientEntity As CH.Business.BLCivilStatus) As String Implements IPropertyInspector.InsertCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.InsertCivilStatus(clientEntity)
    End Function


    Public Function UpdateCivilStatus(ByVal clientEntity As CH.Business.BLCivilStatus) As String Implements IPropertyInspector.UpdateCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.UpdateCivilStatus(clientEntity)
    End Function

    ''' <summary>
    ''' Returns a list for one ID, the same shape as GetCoverage.
    ''' </summary>
    Public Function GetCivilStatus(ByVal CivilStatusId As Long) As System.Collections.Generic.List(Of CH.Business.BLCivilStatus) Implements IPropertyInspector.GetCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.GetCivilStatus(CivilStatusId)
    End Function

    Public Function DeleteCivilStatus(ByVal CivilStatusID As Long) As String Implements IPropertyInspector.DeleteCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.DeleteCivilStatus(CivilStatusID)
    End Function

    Public Function FilterCivilStatus(ByVal description As String) As List(Of CH.Business.BLCivilStatus) Implements IPropertyInspector.FilterCivilStatus
        Dim civilstatusEntity As New BLCivilStatus()
        Return civilstatusEntity.FilterCivilStatus(description)
    End Function

    ''' <summary>
    ''' Returns the Integer from CheckDuplicationForCivilStatus unchanged, given the description and
    ''' the current ID.
    ''' </summary>
    Public Function CheckDuplicationForCivilStatus(ByVal description As String, ByVal civilstatusId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.CheckDuplicationForCivilStatus(description, civilstatusId)
    End Function


    ''' <summary>
    ''' Civil status paging has no sorting argument. recordCount is still returned ByRef.
    ''' </summary>
    Public Function GetPagingCivilStatus(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As List(Of CH.Business.BLCivilStatus) Implements IPropertyInspector.GetPagingCivilStatus
        Dim civilstatusEntity = New BLCivilStatus()
        Return civilstatusEntity.GetPagingCivilStatus(pageIndex, pageSize, recordCount, filterCondition)
    End Function


    ''' <summary>
    ''' Country operations build a new BLCountry per call.
    ''' </summary>
    Public Function GetAllCountrys() As System.Collections.Generic.List(Of CH.Business.BLCountry) Implements IPropertyInspector.GetAllCountrys
        Dim CountryEntity = New BLCountry()
        Return CountryEntity.GetAllCountrys()
    End Function

    ''' <summary>
    ''' Here the ByRef argument is called message, not messageKey, and it is threaded through so
    ''' whatever InsertCountry writes to it reaches the client.
    ''' </summary>
    Public Function InsertCountry(ByVal clientEntity As CH.Business.BLCountry, ByRef message As String) As String Implements IPropertyInspector.InsertCountry
        Dim CountryEntity = New BLCountry()
        Return CountryEntity.InsertCountry(clientEntity, message)
    End Function

    ''' <summary>
    ''' Update uses the same ByRef message pass-through as insert.
    ''' </summary>
    Public Function UpdateCountry(ByVal clientEntity As CH.Business.BLCountry, ByRef message As String) As String Implements IPropertyInspector.UpdateCountry
        Dim CountryEntity = New BLCountry()
        Return CountryEntity.UpdateCountry(clientEntity, message)
    End Function

    Public Function GetCountry(ByVal CountryId As Long) As System.Collections.Generic.List(Of CH.Business.BLCountry) Implements IPropertyInspector.GetCountry
        Dim countryEntity = New BLCountry()
        Return countryEntity.GetCountry(CountryId)
    End Function


    Public Function DeleteCountry(ByVal CountryId As Long) As String Implements IPropertyInspector.DeleteCountry
        Dim countryEntity = New BLCountry()
        Return countryEntity.DeleteCountry(CountryId)
    End Function

    Public Function FilterCountry(ByVal description As String) As List(Of CH.Business.BLCountry) Implements IPropertyInspector.FilterCountry
        Dim countryEntity As New BLCountry()
        Return countryEntity.FilterCountry(description)
    End Function


    ''' <summary>
    ''' Country paging accepts a Sorting string alongside the filter, and both pass to
    ''' GetPagingCountry as they are.
    ''' </summary>
    Public Function GetPagingCountry(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String, Sorting As String) As List(Of CH.Business.BLCountry) Implements IPropertyInspector.GetPagingCountry

        Dim countryEntity = New BLCountry()
        Return countryEntity.GetPagingCountry(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function


    ''' <summary>
    ''' Technico types use shared methods throughout.
    ''' </summary>
    Public Function GetAllTechnicoTypes() As System.Collections.Generic.List(Of CH.Business.BLTechnicoType) Implements IPropertyInspector.GetAllTechnicoTypes
        Return BLTechnicoType.GetAllTechnicoTypes()
    End Function

    Public Function InsertTechnicoType(ByVal clientEntity As CH.Business.BLTechnicoType) As String Implements IPropertyInspector.InsertTechnicoType
        Return BLTechnicoType.InsertTechnicoType(clientEntity)
    End Function

    Public Function UpdateTechnicoType(ByVal clientEntity As CH.Business.BLTechnicoType) As String Implements IPropertyInspector.UpdateTechnicoType
        Return BLTechnicoType.UpdateTechnicoType(clientEntity)
    End Function

    ''' <summary>
    ''' Returns a single BLTechnicoType rather than a list for the given ID.
    ''' </summary>
    Public Function GetTechnicoType(ByVal TechnicoTypeId As Long) As CH.Business.BLTechnicoType Implements IPropertyInspector.GetTechnicoType
        Return BLTechnicoType.GetTechnicoType(TechnicoTypeId)
    End Function

    Public Function DeleteTechnicoType(ByVal TechnicoTypeId As Long) As String Implements IPropertyInspector.DeleteTechnicoType
        Return BLTechnicoType.DeleteTechnicoType(TechnicoTypeId)
    End Function

    Public Function FilterTechnicoType(ByVal description As String) As List(Of CH.Business.BLTechnicoType) Implements IPropertyInspector.FilterTechnicoType
        Return BLTechnicoType.FilterTechnicoType(description)
    End Function

    Public Function CheckDuplicationForTechnicoTypes(ByVal description As String, ByVal TechnicoTypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForTechnicoTypes
        Return BLTechnicoType.CheckDuplicationForTechnicoTypes(description, TechnicoTypeId)
    End Function

    ''' <summary>
    ''' Unlike the other paging methods, the first argument is a start index rather than a page
    ''' index, and the ByRef argument is named pageCount. Both are forwarded unchanged, so whether
    ''' pageCount carries pages or rows, and how the start index is counted, is set by
    ''' GetPagingTechnicoTypes.
    ''' </summary>
    Public Function GetPagingTechnicoTypes(ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByRef pageCount As Integer, ByVal name As String, ByVal jtSorting As String) As List(Of CH.Business.BLTechnicoType) Implements IPropertyInspector.GetPagingTechnicoTypes
        Return BLTechnicoType.GetPagingTechnicoTypes(jtStartIndex, jtPageSize, pageCount, name, jtSorting)
    End Function

    ''' <summary>
    ''' Object attributes use a new BLObjectAttribute per call.
    ''' </summary>
    Public Function GetAllObjectAttributes() As System.Collections.Generic.List(Of CH.Business.BLObjectAttribute) Implements IPropertyInspector.GetAllObjectAttributes
        Dim oobjectAttributeEntity = New BLObjectAttribute()
        Return oobjectAttributeEntity.GetAllObjectAttributes()
    End Function

    Public Function InsertObjectAttribute(ByVal clientEntity As CH.Business.BLObjectAttribute) As String Implements IPropertyInspector.InsertObjectAttribute
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.InsertObjectAttribute(clientEntity)
    End Function

    Public Function UpdateObjectAttribute(ByVal clientEntity As CH.Business.BLObjectAttribute) As String Implements IPropertyInspector.UpdateObjectAttribute
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.UpdateObjectAttribute(clientEntity)
    End Function

    Public Function GetObjectAttribute(ByVal ObjectAttribulteId As Long) As System.Collections.Generic.List(Of CH.Business.BLObjectAttribute) Implements IPropertyInspector.GetObjectAttribute
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.GetObjectAttribute(ObjectAttribulteId)
    End Function

    Public Function DeleteObjectAttribute(ByVal ObjectAttributeId As Long) As String Implements IPropertyInspector.DeleteObjectAttribute
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.DeleteObjectAttribute(ObjectAttributeId)
    End Function

    ''' <summary>
    ''' Returns Long rather than the Integer used by most other duplication checks, and the ID
    ''' parameter is Long as well.
    ''' </summary>
    Public Function CheckDuplicationForObjectAttribute(ByVal Description As String, ByVal ObjectAttributeId As Long) As Long Implements IPropertyInspector.CheckDuplicationForObjectAttribute
        Dim objectAttributeEntity = New BLObjectAttribute()
        Return objectAttributeEntity.CheckDuplicationForObjectAttribute(Description, ObjectAttributeId)
    End Function

    ''' <summary>
    ''' The contract name FilteredObjectAttribute forwards to the business method
    ''' FilterObjectAttribute.
    ''' </summary>
    Public Function FilteredObjectAttribute(ByVal Description As String) As List(Of CH.Business.BLObjectAttribute) Implements IPropertyInspector.FilteredObjectAttribute
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.FilterObjectAttribute(Description)
    End Function

    Public Function GetPagingObjectAttributes(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
   ByVal filterCondition As String) As List(Of CH.Business.BLObjectAttribute) Implements IPropertyInspector.GetPagingObjectAttributes
        Dim oobjectattributeEntity = New BLObjectAttribute()
        Return oobjectattributeEntity.GetPagingObjectAttributes(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Regions use shared BLRegions methods for every operation.
    ''' </summary>
    Public Function GetAllRegions() As System.Collections.Generic.List(Of CH.Business.BLRegions) Implements IPropertyInspector.GetAllRegions
        Return BLRegions.GetAllRegions()
    End Function

    Public Function InsertRegions(ByVal regionEntity As CH.Business.BLRegions) As String Implements IPropertyInspector.InsertRegions
        Return BLRegions.InsertRegions(regionEntity)
    End Function

    Public Function UpdateRegions(ByVal regionEntity As CH.Business.BLRegions) As String Implements IPropertyInspector.UpdateRegions
        Return BLRegions.UpdateRegions(regionEntity)
    End Function

    Public Function GetRegion(ByVal regionID As Long) As System.Collections.Generic.List(Of CH.Business.BLRegions) Implements IPropertyInspector.GetRegion
        Return BLRegions.GetRegion(regionID)
    End Function

    Public Function DeleteRegions(ByVal regionID As Long) As String Implements IPropertyInspector.DeleteRegions
        Return BLRegions.DeleteRegions(regionID)
    End Function

    Public Function FilteredRegions(ByVal description As String) As List(Of CH.Business.BLRegions) Implements IPropertyInspector.FilteredRegions
        Return BLRegions.FilteredRegions(description)
    End Function

    Public Function CheckDuplicationForRegions(ByVal description As String, ByVal regionId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForRegions
        Return BLRegions.CheckDuplicationForRegions(description, regionId)
    End Function

    Public Function GetPagingRegions(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
   ByVal filterCondition As String) As List(Of CH.Business.BLRegions) Implements IPropertyInspector.GetPagingRegions
        ' Paging for regions with no sorting argument. recordCount comes back ByRef.
        Return BLRegions.GetPagingRegions(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Only a get-all operation is exposed for report types.
    ''' </summary>
    Public Function GetAllRelatorioTypes() As System.Collections.Generic.List(Of CH.Business.BLRelatorioType) Implements IPropertyInspector.GetAllRelatorioTypes
        Return BLRelatorioType.GetAllRelatorioTypes()
    End Function
    ''' <summary>
    ''' CodeTRICEA operations build a new BLCodeTRICEA per call.
    ''' </summary>
    Public Function GetAllCodeTRICEA() As System.Collections.Generic.List(Of CH.Business.BLCodeTRICEA) Implements IPropertyInspector.GetAllCodeTRICEA
        Dim CodeTRICEAEntity = New BLCodeTRICEA()
        Return CodeTRICEAEntity.GetAllCodeTRICEA()
    End Function
    Public Function GetCodeTRICEA(ByVal CodeTRICEAID As Long) As System.Collections.Generic.List(Of CH.Business.BLCodeTRICEA) Implements IPropertyInspector.GetCodeTRICEA
        Dim CodeTRICEAEntity = New BLCodeTRICEA()
        Return CodeTRICEAEntity.GetCodeTRICEA(CodeTRICEAID)
    End Function

    ''' <summary>
    ''' One of two duplication checks for CodeTRICEA: this one tests the description, and
    ''' CheckDuplicationForCodeTRICEACode tests the code. A caller validating both fields must call
    ''' both.
    ''' </summary>
    Public Function CheckDuplicationForCodeTRICEA(ByVal description As String, ByVal CodeTRICEAId As Long) As Integer Implements IPropertyInspector.CheckDuplicationForCodeTRICEA
        Dim CodeTRICEAEntity = New BLCodeTRICEA()
        Return CodeTRICEAEntity.CheckDuplicationForCodeTRICEA(description, CodeTRICEAId)
    End Function
    Public Function CheckDuplicationForCodeTRICEACode(ByVal code As String, ByVal CodeTRICEAId As Long) As Integer Implements IPropertyInspector.CheckDuplicationForCodeTRICEACode
        Dim CodeTRICEAEntity = New BLCodeTRICEA()
        Return CodeTRICEAEntity.CheckDuplicationForCodeTRICEACode(code, CodeTRICEAId)
    End Function
    Public Function InsertCodeTRICEA(ByVal CodeTRICEAEntity As CH.Business.BLCodeTRICEA) As String Implements IPropertyInspector.InsertCodeTRICEA
        Dim CodeTRICEABI = New BLCodeTRICEA()
        Return CodeTRICEABI.InsertCodeTRICEA(CodeTRICEAEntity)
    End Function

    Public Function UpdateCodeTRICEA(ByVal CodeTRICEAEntity As CH.Business.BLCodeTRICEA) As String Implements IPropertyInspector.UpdateCodeTRICEA
        Dim CodeTRICEABI = New BLCodeTRICEA()
        Return CodeTRICEABI.UpdateCodeTRICEA(CodeTRICEAEntity)
    End Function
    Public Function DeleteCodeTRICEA(ByVal CodeTRICEAID As Long) As String Implements IPropertyInspector.DeleteCodeTRICEA
        Dim CodeTRICEABI = New BLCodeTRICEA()
        Return CodeTRICEABI.DeleteCodeTRICEA(CodeTRICEAID)
    End Function
    ''' <summary>
    ''' Paging for CodeTRICEA with no sorting argument. recordCount comes back ByRef.
    ''' </summary>
    Public Function GetPagingCodeTRICEA(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As List(Of CH.Business.BLCodeTRICEA) Implements IPropertyInspector.GetPagingCodeTRICEA
        Dim CodeTRICEAEntity = New BLCodeTRICEA()
        Return CodeTRICEAEntity.GetPagingCodeTRICEA(pageIndex, pageSize, recordCount, filterCondition)
    End Function
    ''' <summary>
    ''' Profile-of-client operations use shared BLPerfilofClients methods. Some of them store the
    ''' result in a local variable first, which does not change the value returned.
    ''' </summary>
    Public Function GetAllPerfilOfClients() As System.Collections.Generic.List(Of CH.Business.BLPerfilofClients) Implements IPropertyInspector.GetAllPerfilOfClients
        Return BLPerfilofClients.GetAllPerfilOfClients()
    End Function
    Public Function InsertPerfilofClients(ByVal perfilofClientEntity As CH.Business.BLPerfilofClients) As String Implements IPropertyInspector.InsertPerfilofClients
        Dim perfilofclientbi = BLPerfilofClients.InsertPerfilOfClients(perfilofClientEntity)
        Return perfilofclientbi
    End Function
    Public Function UpdatePerfilofClients(ByVal perfilofClientEntity As CH.Business.BLPerfilofClients) As String Implements IPropertyInspector.UpdatePerfilofClients
        Return BLPerfilofClients.UpdatePerfilOfClients(perfilofClientEntity)
    End Function
    Public Function GetPerfilOfClient(ByVal perfilofClientID As Long) As System.Collections.Generic.List(Of CH.Business.BLPerfilofClients) Implements IPropertyInspector.GetPerfilOfClient
        Dim perfilofclientBI = BLPerfilofClients.GetPerfilOfClient(perfilofClientID)
        Return perfilofclientBI
    End Function
    Public Function DeletePerfilofClients(ByVal perfilofClientID As Long) As String Implements IPropertyInspector.DeletePerfilofClients
        Dim perfilofclientBI = BLPerfilofClients.DeletePerfilofClients(perfilofClientID)
        Return perfilofclientBI
    End Function
    Public Function FilteredPerfilofClients(ByVal description As String) As List(Of CH.Business.BLPerfilofClients) Implements IPropertyInspector.FilteredPerfilofClients
        Return BLPerfilofClients.FilteredPerfilofClients(description)
    End Function
    ''' <summary>
    ''' The local variable holds the Integer result of the check, not an entity, despite its name.
    ''' </summary>
    Public Function CheckDuplicationForPerfilofClients(ByVal description As String, ByVal perfilofClientId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForPerfilofClients
        Dim perfilofClientsEntity = BLPerfilofClients.CheckDuplicationForPerfilOfClients(description, perfilofClientId)
        Return perfilofClientsEntity
    End Function
    ''' <summary>
    ''' Paging for profiles of clients with no sorting argument. recordCount is passed on ByRef and
    ''' returned with the page.
    ''' </summary>
    Public Function GetPagingPerfilOfClients(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As List(Of CH.Business.BLPerfilofClients) Implements IPropertyInspector.GetPagingPerfilOfClients
        Dim perfilofClientsEntity = BLPerfilofClients.GetPagingPerfilOfClients(pageIndex, pageSize, recordCount, filterCondition)
        Return perfilofClientsEntity
    End Function

    ''' <summary>
    ''' Typologies use shared BLTypologia methods for every operation.
    ''' </summary>
    Public Function GetAllTypologias() As System.Collections.Generic.List(Of CH.Business.BLTypologia) Implements IPropertyInspector.GetAllTypologias
        Return BLTypologia.GetAllTypologias()
    End Function

    Public Function InsertTypologia(ByVal TypologiaEntity As CH.Business.BLTypologia) As String Implements IPropertyInspector.InsertTypologia
        Return BLTypologia.InsertTypologia(TypologiaEntity)
    End Function

    Public Function UpdateTypologia(ByVal TypologiaEntity As CH.Business.BLTypologia) As String Implements IPropertyInspector.UpdateTypologia
        Return BLTypologia.UpdateTypologia(TypologiaEntity)
    End Function

    Public Function GetTypologia(ByVal TypologiaId As Long) As System.Collections.Generic.List(Of CH.Business.BLTypologia) Implements IPropertyInspector.GetTypologia
        Return BLTypologia.GetTypologia(TypologiaId)
    End Function

    Public Function DeleteTypologia(ByVal TypologiaId As Long) As String Implements IPropertyInspector.DeleteTypologia
        Return BLTypologia.DeleteTypologia(TypologiaId)
    End Function

    Public Function FilterTypologia(ByVal description As String) As List(Of CH.Business.BLTypologia) Implements IPropertyInspector.FilterTypologia
        Return BLTypologia.FilterTypologia(description)
    End Function

    Public Function CheckDuplicationForTypologia(ByVal description As String, ByVal TypologiaId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForTypologia
        Return BLTypologia.CheckDuplicationForTypologia(description, TypologiaId)
    End Function

    Public Function GetPagingTypologias(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String) As List(Of CH.Business.BLTypologia) Implements IPropertyInspector.GetPagingTypologias
        Return BLTypologia.GetPagingTypologias(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' GetAllTypes and GetTypesInfo are separate shared queries that return the same element type.
    ''' </summary>
    Public Function GetAllTypes() As System.Collections.Generic.List(Of CH.Business.BLTypes) Implements IPropertyInspector.GetAllTypes
        Return BLTypes.GetAllTypes()
    End Function

    Public Function GetTypesInfo() As System.Collections.Generic.List(Of CH.Business.BLTypes) Implements IPropertyInspector.GetTypesInfo
        Return BLTypes.GetTypesInfo()
    End Function

    Public Function InsertTypes(ByVal pEntity As CH.Business.BLTypes) As String Implements IPropertyInspector.InsertTypes
        Return BLTypes.InsertTypes(pEntity)
    End Function

    ''' <summary>
    ''' Returns a single BLTypes for pTypeId, not a list.
    ''' </summary>
    Public Function GetTypes(ByVal pTypeId As Long) As CH.Business.BLTypes Implements IPropertyInspector.GetTypes
        Return BLTypes.GetTypes(pTypeId)
    End Function

    Public Function UpdateTypes(ByVal pEntity As CH.Business.BLTypes) As String Implements IPropertyInspector.UpdateTypes
        Return BLTypes.UpdateTypes(pEntity)
    End Function

    ''' <summary>
    ''' The contract and business names both read DeletesTypes, so a search for DeleteTypes will not
    ''' find this operation.
    ''' </summary>
    Public Function DeletesTypes(ByVal pTypeId As Long) As String Implements IPropertyInspector.DeletesTypes
        Return BLTypes.DeletesTypes(pTypeId)
    End Function

    Public Function FilterType(ByVal description As String) As List(Of CH.Business.BLTypes) Implements IPropertyInspector.FilterType
        Return BLTypes.FilterType(description)
    End Function

    Public Function CheckDuplicationForType(ByVal description As String, ByVal TypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForType
        Return BLTypes.CheckDuplicationForType(description, TypeId)
    End Function

    ''' <summary>
    ''' Types paging forwards a Sorting string as well as the filter condition to GetPagingTypes.
    ''' </summary>
    Public Function GetPagingTypes(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
    ByVal filterCondition As String, Sorting As String) As List(Of CH.Business.BLTypes) Implements IPropertyInspector.GetPagingTypes
        Return BLTypes.GetPagingTypes(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function

    ''' <summary>
    ''' Economic activity operations build a new BLEconomicActivity per call. Insert, update and
    ''' delete return Long here, not String.
    ''' </summary>
    Public Function GetAllEconomicActivity() As System.Collections.Generic.List(Of CH.Business.BLEconomicActivity) Implements IPropertyInspector.GetAllEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.GetAllEconomicActivity()
    End Function

    Public Function GetEconomicActivity(ByVal pId As Integer) As System.Collections.Generic.List(Of CH.Business.BLEconomicActivity) Implements IPropertyInspector.GetEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.GetEconomicActivity(pId)
    End Function

    Public Function InsertEconomicActivity(ByVal pEntity As CH.Business.BLEconomicActivity) As Long Implements IPropertyInspector.InsertEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.InsertEconomicActivity(pEntity)
    End Function

    Public Function UpdateEconomicActivity(ByVal pEntity As CH.Business.BLEconomicActivity) As Long Implements IPropertyInspector.UpdateEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.UpdateEconomicActivity(pEntity)
    End Function

    Public Function DeleteEconomicActivity(ByVal pId As Integer) As Long Implements IPropertyInspector.DeleteEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.DeleteEconomicActivity(pId)
    End Function

    Public Function FilterEconomicActivity(ByVal pDescription As String) As System.Collections.Generic.List(Of CH.Business.BLEconomicActivity) Implements IPropertyInspector.FilterEconomicActivity
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.FilterEconomicActivity(pDescription)
    End Function

    ''' <summary>
    ''' The argument order is ID first, then description, the reverse of the other duplication
    ''' checks, so positional callers must swap accordingly.
    ''' </summary>
    Public Function CheckDuplicationEconomic(ByVal pID As Integer, ByVal pDescription As String) As Long Implements IPropertyInspector.CheckDuplicationEconomic
        Dim EconomicActivityEntity = New BLEconomicActivity()
        Return EconomicActivityEntity.CheckDuplicationEconomic(pID, pDescription)
    End Function

    ''' <summary>
    ''' PI address types use shared methods. Insert and update return Long, while delete returns
    ''' String.
    ''' </summary>
    Public Function GetAllPIAddressType() As System.Collections.Generic.List(Of CH.Business.BLPIAddressType) Implements IPropertyInspector.GetAllPIAddressType
        Return BLPIAddressType.GetAllPIAddressType()
    End Function

    Public Function InsertPiAddressType(ByVal AddressType As CH.Business.BLPIAddressType) As Long Implements IPropertyInspector.InsertPiAddressType
        Return BLPIAddressType.InsertPiAddressType(AddressType)
    End Function


    Public Function UpdatePIAddressType(ByVal AddressType As CH.Business.BLPIAddressType) As Long Implements IPropertyInspector.UpdatePIAddressType
        Return BLPIAddressType.UpdatePIAddressType(AddressType)
    End Function

    ''' <summary>
    ''' Returns a list for one Long ID, which is passed unchanged to GetPIAddressType.
    ''' </summary>
    Public Function GetPIAddressType(ByVal pID As Long) As System.Collections.Generic.List(Of CH.Business.BLPIAddressType) Implements IPropertyInspector.GetPIAddressType
        Return BLPIAddressType.GetPIAddressType(pID)
    End Function


    Public Function DeletePIAddressType(ByVal pId As Long) As String Implements IPropertyInspector.DeletePIAddressType
        Return BLPIAddressType.DeletePIAddressType(pId)
    End Function

End Class
