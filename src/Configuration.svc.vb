' Exposes the IConfiguration service contract as a WCF service class that maintains reference data
' such as request types, currencies, risk factors, equipment, postal codes, email templates and
' document numbering. Each operation except the import-log listing passes its arguments to one
' business-layer call and returns that call's result. Some operations call a Shared method on a
' business type, and others build a fresh business object for the call and then drop it, so the
' class keeps no fields and its operations share no state. ByRef parameters such as messageKey,
' fieldKey, recordCount and dataCount are passed straight through, so whatever the business call
' writes into them goes back to the client in the reply.
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports Microsoft.VisualBasic
Imports CH.ServiceContract
Imports CH.Business
Imports PI.Business
Imports PI.Entity
Imports PI.Logging
Imports PI.Utilities
Imports PI



''' <summary>
''' ServiceBehavior with no settings leaves WCF defaults in force: one instance per session, or per
''' call where the binding has no session, and single-threaded access to each instance. The class
''' has no fields, so the instancing mode does not change any result. With compatibility mode
''' Allowed, the service runs whether or not the host enables ASP.NET compatibility.
''' HttpContext.Current is available to code in these calls only when the host enables it.
''' </summary>
<ServiceBehavior>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class Configuration
    Implements IConfiguration

#Region "Request Type"

    ''' <summary>
    ''' Calls the Shared BLRequestType method spelled GetRequsetType, with no arguments and no
    ''' instance, and returns its list as is.
    ''' </summary>
    Function GetRequestType() As List(Of BLRequestType) Implements ServiceContract.IConfiguration.GetRequestType
        Return BLRequestType.GetRequsetType()
    End Function
    ''' <summary>
    ''' Forwards to the overload of GetRequestType that takes an id. The result is still a list, so
    ''' callers must handle zero or several items rather than expect one object.
    ''' </summary>
    Function GetRequestTypeByID(pID As Long) As List(Of BLRequestType) Implements ServiceContract.IConfiguration.GetRequestTypeByID
        Return BLRequestType.GetRequestType(pID)
    End Function
    ''' <summary>
    ''' messageKey is ByRef, so the value the business call writes into it travels back to the
    ''' client beside the Long result. Callers should read both.
    ''' </summary>
    Function InsertRequestType(ByVal pData As BLRequestType, ByRef messageKey As String) As Long Implements IConfiguration.InsertRequestType
        Return BLRequestType.InsertRequestType(pData, messageKey)
    End Function
    ''' <summary>
    ''' Follows the same pattern as InsertRequestType, with the same entity type and messageKey
    ''' round trip, but routes to the update method.
    ''' </summary>
    Function UpdateRequestType(ByVal pData As BLRequestType, ByRef messageKey As String) As Long Implements IConfiguration.UpdateRequestType
        Return BLRequestType.UpdateRequestType(pData, messageKey)
    End Function

    ''' <summary>
    ''' recordCount is ByRef, so the total written by GetPagingRequstType comes back with the page.
    ''' filterCondition and Sorting reach the business layer as raw strings, so their format is
    ''' whatever that method expects.
    ''' </summary>
    Function GetPagingRequestType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLRequestType) Implements IConfiguration.GetPagingRequestType
        Return BLRequestType.GetPagingRequstType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function
    ''' <summary>
    ''' Returns the business layer's Long result without change. This wrapper does not check
    ''' RequestTypeID.
    ''' </summary>
    Public Function DeleteRequestType(RequestTypeID As Long) As Long Implements IConfiguration.DeleteRequestType
        Return BLRequestType.DeleteRequestType(RequestTypeID)
    End Function
#End Region

#Region "Currency"
    ''' <summary>
    ''' The currency operations use Shared methods of BLCurrency, except GetAllCurrencies, which
    ''' goes through an instance.
    ''' </summary>
    Public Function GetCurrency() As List(Of BLCurrency) Implements IConfiguration.GetCurrency
        Return BLCurrency.GetCurrency()
    End Function
    ''' <summary>
    ''' Forwards to the id overload of GetCurrency and returns a list, like GetRequestTypeByID.
    ''' </summary>
    Public Function GetCurrencyByID(pID As Long) As List(Of BLCurrency) Implements IConfiguration.GetCurrencyByID
        Return BLCurrency.GetCurrency(pID)
    End Function

    ''' <summary>
    ''' messageKey round-trips to the client exactly as in the request type insert.
    ''' </summary>
    Public Function InsertCurrency(ByVal pData As BLCurrency, ByRef messageKey As String) As Long Implements IConfiguration.InsertCurrency
        Return BLCurrency.InsertCurrency(pData, messageKey)
    End Function

    ''' <summary>
    ''' Shares InsertCurrency's messageKey behaviour but targets UpdateCurrency.
    ''' </summary>
    Public Function UpdateCurrency(ByVal pData As BLCurrency, ByRef messageKey As String) As Long Implements IConfiguration.UpdateCurrency
        Return BLCurrency.UpdateCurrency(pData, messageKey)
    End Function

    ''' <summary>
    ''' recordCount comes back ByRef with the page. filterCondition and Sorting are forwarded as
    ''' given.
    ''' </summary>
    Public Function GetPagingCurrency(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCurrency) Implements IConfiguration.GetPagingCurrency
        Return BLCurrency.GetPagingCurrency(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function
    ''' <summary>
    ''' The Long result of the Shared delete passes straight to the client.
    ''' </summary>
    Public Function DeleteCurrency(CurrencyID As Long) As Long Implements IConfiguration.DeleteCurrency
        Return BLCurrency.DeleteCurrency(CurrencyID)
    End Function
    ''' <summary>
    ''' Unlike GetCurrency, this builds a new BLCurrency and calls its instance method
    ''' GetAllCurrencies. The object is discarded once the list is returned.
    ''' </summary>
    Public Function GetAllCurrencies() As List(Of BLCurrency) Implements IConfiguration.GetAllCurrencies
        Return New BLCurrency().GetAllCurrencies()
    End Function
#End Region

#Region "EACReference value"
    ''' <summary>
    ''' Each EAC reference value operation creates its own BLEACReferenceValue, so nothing carries
    ''' over between calls.
    ''' </summary>
    Public Function GetEACReferenceValue(pId As Long) As List(Of BLEACReferenceValue) Implements IConfiguration.GetEACReferenceValue
        Return New BLEACReferenceValue().GetEACReferenceValue(pId)
    End Function

    ''' <summary>
    ''' Passes pEntity with messageKey ByRef, so the key set by the business layer reaches the
    ''' client.
    ''' </summary>
    Public Function InsertEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long Implements IConfiguration.InsertEACReferenceValue
        Return New BLEACReferenceValue().InsertEACReferenceValue(pEntity, messageKey)
    End Function

    ''' <summary>
    ''' Uses the same messageKey round trip as the insert, on a fresh instance.
    ''' </summary>
    Public Function UpdateEACReferenceValue(pEntity As BLEACReferenceValue, ByRef messageKey As String) As Long Implements IConfiguration.UpdateEACReferenceValue
        Return New BLEACReferenceValue().UpdateEACReferenceValue(pEntity, messageKey)
    End Function

    ''' <summary>
    ''' Both the record id and pEconomicActivityId are forwarded in the order received. Callers must
    ''' send the pair that belongs together.
    ''' </summary>
    Public Function DeleteEACReferenceValue(pId As Long, pEconomicActivityId As Long) As Long Implements IConfiguration.DeleteEACReferenceValue
        Return New BLEACReferenceValue().DeleteEACReferenceValue(pId, pEconomicActivityId)
    End Function

    ''' <summary>
    ''' Unlike the currency paging, this takes no Sorting argument. Only the paging values, the
    ''' ByRef recordCount and the filter string reach the business layer.
    ''' </summary>
    Public Function GetPagingEACReferenceValue(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEACReferenceValue) Implements IConfiguration.GetPagingEACReferenceValue
        Return New BLEACReferenceValue().GetPagingEACReferenceValue(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Returns the list from GetAllEACReferenceValue without any paging or filter.
    ''' </summary>
    Public Function GetAllEACReferenceValue() As List(Of BLEACReferenceValue) Implements IConfiguration.GetAllEACReferenceValue
        Return New BLEACReferenceValue().GetAllEACReferenceValue()
    End Function

    ''' <summary>
    ''' The contract name GetAllFilterData maps to the business method GetFilterData, with
    ''' searchText passed unchanged.
    ''' </summary>
    Public Function GetAllFilterData(searchText As String) As List(Of BLEACReferenceValue) Implements IConfiguration.GetAllFilterData
        Return New BLEACReferenceValue().GetFilterData(searchText)
    End Function
#End Region
#Region "EconomicActivities"
    ''' <summary>
    ''' Paging here uses startIndex, pageSize and a ByRef dataCount instead of pageIndex and
    ''' recordCount. startIndex is forwarded without any conversion.
    ''' </summary>
    Public Function GetAllEcnomicActivities(searchText As String, ByVal startIndex As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEcnomicActivities) Implements IConfiguration.GetAllEcnomicActivities
        Return New BLEcnomicActivities().GetAllEcnomicActivities(searchText, startIndex, pageSize, dataCount)
    End Function

    ''' <summary>
    ''' Returns a String rather than a Long and takes no messageKey. Whatever outcome text the
    ''' business layer gives is the whole reply.
    ''' </summary>
    Public Function InsertEcnomicActivities(ByVal ecnomicActivitiesEntity As BLEcnomicActivities) As String Implements IConfiguration.InsertEcnomicActivities
        Return New BLEcnomicActivities().InsertEcnomicActivities(ecnomicActivitiesEntity)

    End Function

    ''' <summary>
    ''' Uses the same String-returning pattern as InsertEcnomicActivities, on a new instance.
    ''' </summary>
    Public Function UpdateEcnomicActivities(ByVal ecnomicActivitiesEntity As BLEcnomicActivities) As String Implements IConfiguration.UpdateEcnomicActivities
        Return New BLEcnomicActivities().UpdateEcnomicActivities(ecnomicActivitiesEntity)
    End Function
    ''' <summary>
    ''' Returns a list even though it is looked up by one id.
    ''' </summary>
    Public Function GetEcnomicActivities(ByVal EcnomicActivitiesID As Long) As List(Of BLEcnomicActivities) Implements IConfiguration.GetEcnomicActivities
        Return New BLEcnomicActivities().GetEcnomicActivities(EcnomicActivitiesID)

    End Function
    ''' <summary>
    ''' Maps to the business method spelled DeleteEconomicActivities. Its String result is returned
    ''' as is.
    ''' </summary>
    Public Function DeleteEcnomicActivities(ByVal economicActivitiesID As Long) As String Implements IConfiguration.DeleteEcnomicActivities
        Return New BLEcnomicActivities().DeleteEconomicActivities(economicActivitiesID)
    End Function

    ''' <summary>
    ''' Forwards both the code and the record id. The Integer result is returned unchanged, so its
    ''' meaning is set by the business method.
    ''' </summary>
    Public Function CheckDuplicationForEcnomicActivitiesCode(code As String, ecnomicActivitiesId As Long) As Integer Implements IConfiguration.CheckDuplicationForEcnomicActivitiesCode
        Return New BLEcnomicActivities().CheckDuplicationForEcnomicActivitiesCode(code, ecnomicActivitiesId)
    End Function

    ''' <summary>
    ''' Does the same as the code check but on Description. It also passes the record id.
    ''' </summary>
    Public Function CheckDuplicationForEcnomicActivities(Description As String, ecnomicActivitiesId As Long) As Integer Implements IConfiguration.CheckDuplicationForEcnomicActivities
        Return New BLEcnomicActivities().CheckDuplicationForEcnomicActivities(Description, ecnomicActivitiesId)
    End Function

    ''' <summary>
    ''' Takes pageIndex-style paging with Sorting, unlike GetAllEcnomicActivities above, and
    ''' forwards all five values.
    ''' </summary>
    Public Function GetPagingEconomicActivities(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEcnomicActivities) Implements IConfiguration.GetPagingEconomicActivities
        Return New BLEcnomicActivities().GetPagingEconomicActivities(pageIndex, pageSize, recordCount, filterCondition, Sorting)

    End Function
#End Region
#Region "Risk Factor"
    ''' <summary>
    ''' The risk factor operations all use Shared methods of BLRiskFactor.
    ''' </summary>
    Public Function GetAllRiskFactor() As List(Of BLRiskFactor) Implements IConfiguration.GetAllRiskFactor
        Return BLRiskFactor.GetAllRiskFactor()
    End Function

    ''' <summary>
    ''' Maps to GetAllRiskFactorScale. The id here is an Integer, while most other lookups in this
    ''' class take a Long.
    ''' </summary>
    Public Function GetAllRiskScaleValue(RiskFactorId As Integer) As List(Of BLRiskFactor) Implements IConfiguration.GetAllRiskScaleValue
        Return BLRiskFactor.GetAllRiskFactorScale(RiskFactorId)
    End Function
    ''' <summary>
    ''' The entity and its list of scale entries go to the business layer in one call, so both are
    ''' handled by that single InsertRiskFactor call.
    ''' </summary>
    Public Function InsertRiskFactor(pEntity As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long Implements IConfiguration.InsertRiskFactor
        Return BLRiskFactor.InsertRiskFactor(pEntity, Riskscale)
    End Function
    ''' <summary>
    ''' pEditRiskFactCode sits between the entity and the scale list. This order matches the
    ''' business signature and must be kept if either side changes.
    ''' </summary>
    Public Function UpdateRiskFactor(pEnitty As BLRiskFactor, pEditRiskFactCode As Integer, Riskscale As List(Of BLRiskFactor)) As Long Implements IConfiguration.UpdateRiskFactor
        Return BLRiskFactor.UpdateRiskFactor(pEnitty, pEditRiskFactCode, Riskscale)
    End Function
    ''' <summary>
    ''' Forwards the numeric code and the description together. The Long result is returned
    ''' unchanged.
    ''' </summary>
    Public Function CheckDuplicationRisk(pCode As Integer, pDescription As String) As Long Implements IConfiguration.CheckDuplicationRisk
        Return BLRiskFactor.CheckDuplicationRisk(pCode, pDescription)
    End Function
    ''' <summary>
    ''' Deletes by the Integer code, not by a Long id.
    ''' </summary>
    Public Function DeleteRisk(pCode As Integer) As Long Implements IConfiguration.DeleteRisk
        Return BLRiskFactor.DeleteRisk(pCode)
    End Function
    ''' <summary>
    ''' Returns a list for one code.
    ''' </summary>
    Public Function GetRiskFactor(pCode As Integer) As List(Of BLRiskFactor) Implements IConfiguration.GetRiskFactor
        Return BLRiskFactor.GetRiskFactor(pCode)
    End Function
    ''' <summary>
    ''' No Sorting parameter. recordCount comes back ByRef.
    ''' </summary>
    Public Function GetPagingRiskFactor(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLRiskFactor) Implements IConfiguration.GetPagingRiskFactor
        Return BLRiskFactor.GetPagingRiskFactor(pageIndex, pageSize, recordCount, filterCondition)
    End Function
#End Region
#Region "Equipment"

#Region "Equipment Type"

    ''' <summary>
    ''' One operation serves both save and update. The Integer result comes straight from
    ''' SaveORUpdateEquipmentType.
    ''' </summary>
    Public Function SaveORUpdateEquipmentType(data As BLEquipmentType) As Integer Implements IConfiguration.SaveORUpdateEquipmentType
        Return New BLEquipmentType().SaveORUpdateEquipmentType(data)
    End Function
    ''' <summary>
    ''' Returns a single BLEquipmentType rather than a list.
    ''' </summary>
    Public Function GetEquipmentTypeById(equipmentTypeId As Integer) As BLEquipmentType Implements IConfiguration.GetEquipmentTypeById
        Return New BLEquipmentType().GetEquipmentTypeById(equipmentTypeId)
    End Function

    ''' <summary>
    ''' Returns the full list from a fresh BLEquipmentType.
    ''' </summary>
    Public Function GetEquipmentsType() As List(Of BLEquipmentType) Implements IConfiguration.GetEquipmentsType
        Return New BLEquipmentType().GetEquipmentsType()
    End Function

    ''' <summary>
    ''' Calls the BLEquipmentType method named DeleteEquipment. It takes a Long id, while
    ''' GetEquipmentTypeById takes an Integer.
    ''' </summary>
    Public Function DeleteEquipmentType(EquipmentTypeId As Long) As String Implements IConfiguration.DeleteEquipmentType
        Return New BLEquipmentType().DeleteEquipment(EquipmentTypeId)
    End Function
    ''' <summary>
    ''' Maps to CheckDuplicationForEquipment on BLEquipmentType, passing the code and the Integer
    ''' type id.
    ''' </summary>
    Public Function CheckDuplicationForEquipmentType(code As String, equipmentTypeId As Integer) As Integer Implements IConfiguration.CheckDuplicationForEquipmentType
        Return New BLEquipmentType().CheckDuplicationForEquipment(code, equipmentTypeId)
    End Function

    ''' <summary>
    ''' Maps to BLEquipmentType.GetPagingEquipment. recordCount comes back ByRef.
    ''' </summary>
    Public Function GetPagingEquipmentType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipmentType) Implements IConfiguration.GetPagingEquipmentType
        Return New BLEquipmentType().GetPagingEquipment(pageIndex, pageSize, recordCount, filterCondition)
    End Function
#End Region

#Region "Equipment"
    ''' <summary>
    ''' Uses the same combined save-or-update pattern as equipment types, on BLEquipment.
    ''' </summary>
    Public Function SaveORUpdateEquipment(data As BLEquipment) As Integer Implements IConfiguration.SaveORUpdateEquipment
        Return New BLEquipment().SaveORUpdateEquipment(data)
    End Function
    ''' <summary>
    ''' History records are saved through their own BLEquipmentHistory object, not through
    ''' BLEquipment.
    ''' </summary>
    Public Function SaveORUpdateEquipmentHistory(data As BLEquipmentHistory) As Integer Implements IConfiguration.SaveORUpdateEquipmentHistory
        Return New BLEquipmentHistory().SaveORUpdateEquipmentHistory(data)
    End Function
    ''' <summary>
    ''' Returns a single BLEquipment for an Integer id.
    ''' </summary>
    Public Function GetEquipmentById(equipmentId As Integer) As BLEquipment Implements IConfiguration.GetEquipmentById
        Return New BLEquipment().GetEquipmentById(equipmentId)
    End Function

    ''' <summary>
    ''' Returns the list from a new BLEquipment.
    ''' </summary>
    Public Function GetEquipments() As List(Of BLEquipment) Implements IConfiguration.GetEquipments
        Return New BLEquipment().GetEquipments()
    End Function

    ''' <summary>
    ''' The String result of BLEquipment.DeleteEquipment is returned as is.
    ''' </summary>
    Public Function DeleteEquipment(EquipmentId As Long) As String Implements IConfiguration.DeleteEquipment
        Return New BLEquipment().DeleteEquipment(EquipmentId)
    End Function

    ''' <summary>
    ''' Calls DeleteEquipment on a BLEquipmentHistory instance, so the id goes to the history type's
    ''' delete rather than to BLEquipment's.
    ''' </summary>
    Public Function DeleteEquipmentHistory(EquipmentId As Long) As String Implements IConfiguration.DeleteEquipmentHistory
        Return New BLEquipmentHistory().DeleteEquipment(EquipmentId)
    End Function

    ''' <summary>
    ''' Paging with a ByRef recordCount and no Sorting.
    ''' </summary>
    Public Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment) Implements IConfiguration.GetPagingEquipment
        Return New BLEquipment().GetPagingEquipment(pageIndex, pageSize, recordCount, filterCondition)
    End Function

#End Region

#End Region
#Region "PassCutoffConfiguration"
    ''' <summary>
    ''' The pass cutoff operations use Shared methods of BLPassCutoffConfiguration. This delete
    ''' returns a String.
    ''' </summary>
    Public Function DeletePassCutoffConfiguration(ByVal pId As Long) As String Implements IConfiguration.DeletePassCutoffConfiguration
        Return BLPassCutoffConfiguration.DeletePassCutoffConfiguration(pId)
    End Function

    ''' <summary>
    ''' Filters by the description text only, with no paging.
    ''' </summary>
    Public Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration) Implements IConfiguration.FilterPassCutoffConfiguration
        Return BLPassCutoffConfiguration.FilterPassCutoffConfiguration(pDescription)
    End Function

    ''' <summary>
    ''' to get all pass cutoff configuration based on product
    ''' </summary>
    ''' <param name="id_product"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllPassCutoffConfiguration(id_product As Long) As List(Of BLPassCutoffConfiguration) Implements IConfiguration.GetAllPassCutoffConfiguration
        ' id_product is forwarded as a Long without any check.
        Return BLPassCutoffConfiguration.GetAllPassCutoffConfiguration(id_product)
    End Function
    ''' <summary>
    ''' to get pass cutoff configuration based on page index
    ''' </summary>
    ''' <param name="userid">User id</param>
    ''' <param name="pageIndex">Index of the page</param>
    ''' <param name="pageSize">Size of the page</param>
    ''' <param name="recordCount">total no of records</param>
    ''' <param name="filterCondition">text to filter</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPagingPassCutoffConfiguration(userid As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration) Implements IConfiguration.GetPagingPassCutoffConfiguration
        ' userid is passed first, ahead of the paging values, matching the business method's
        ' order.
        Return BLPassCutoffConfiguration.GetPagingPassCutoffConfiguration(userid, pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Returns a list for one id.
    ''' </summary>
    Public Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration) Implements IConfiguration.GetPassCutoffConfiguration
        Return BLPassCutoffConfiguration.GetPassCutoffConfiguration(pID)
    End Function
    ''' <summary>
    ''' to insert pass cutoff configuration
    ''' </summary>
    ''' <param name="pEntity">input object</param>
    ''' <param name="messageKey">Message key</param>
    ''' <returns>long</returns>
    ''' <remarks></remarks>

    Public Function InsertPassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements IConfiguration.InsertPassCutoffConfiguration
        ' The typed WebFaultException clause is tested before the general one. Both rethrow, so no
        ' exception is swallowed here: a fault carrying an ExceptionContainer still reaches WCF as
        ' a web fault, and any other exception propagates as usual.
        Try
            ' messageKey and fieldKey are both ByRef, so both values set by the business insert
            ' reach the client.
            Return BLPassCutoffConfiguration.InsertPassCutoffConfiguration(pEntity, messageKey, fieldKey)
        Catch exp As WebFaultException(Of ExceptionContainer)
            Throw exp
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' to update pass cutoff configuration
    ''' </summary>
    ''' <param name="pEntity">input object</param>
    ''' <param name="messageKey">Message key</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdatePassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements IConfiguration.UpdatePassCutoffConfiguration
        ' Has no Try block, so exceptions propagate as they do for the insert. Both keys come back
        ' ByRef.
        Return BLPassCutoffConfiguration.UpdatePassCutoffConfiguration(pEntity, messageKey, fieldKey)
    End Function

#End Region

#Region "Natureza"
    ''' <summary>
    ''' The Natureza operations each create a new BLNatureza for the call.
    ''' </summary>
    Public Function GetAllNaturezas() As List(Of BLNatureza) Implements IConfiguration.GetAllNaturezas
        Return New BLNatureza().GetAllNaturezas()
    End Function
    ''' <summary>
    ''' One method covers both save and update and returns a Long.
    ''' </summary>
    Public Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long Implements IConfiguration.SaveORUpdateNatureza
        Return New BLNatureza().SaveORUpdateNatureza(blnatureza)
    End Function
    ''' <summary>
    ''' Returns a single BLNatureza for an Integer id.
    ''' </summary>
    Public Function GetNaturezaById(naturezaId As Integer) As BLNatureza Implements IConfiguration.GetNaturezaById
        Return New BLNatureza().GetNaturezaById(naturezaId)
    End Function
    ''' <summary>
    ''' Deletes by a Long id and returns the String result.
    ''' </summary>
    Public Function DeleteNatureza(naturezaId As Long) As String Implements IConfiguration.DeleteNatureza
        Return New BLNatureza().DeleteNatureza(naturezaId)
    End Function

    ''' <summary>
    ''' Passes the description and the record id. The Integer result is returned unchanged.
    ''' </summary>
    Public Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer Implements IConfiguration.CheckDuplicationForNatureza
        Return New BLNatureza().CheckDuplicationForNatureza(description, naturezaId)
    End Function

    ''' <summary>
    ''' Maps to GetPagingNaturezas, spelled in the plural.
    ''' </summary>
    Public Function GetPagingNatureza(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza) Implements IConfiguration.GetPagingNatureza
        Return New BLNatureza().GetPagingNaturezas(pageIndex, pageSize, recordCount, filterCondition)
    End Function
#End Region
#Region "Entity Types"

    ''' <summary>
    ''' to Get All data from EntityTypes
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetAllEntityTypes() As List(Of BLEntityType) Implements IConfiguration.GetAllEntityTypes
        ' The entity type operations all use Shared methods of BLEntityType.
        Return BLEntityType.GetAllEntityTypes()
    End Function

    ''' <summary>
    ''' Returns the list from GetEntityTypesInfo with no arguments.
    ''' </summary>
    Function GetEntityTypesInfo() As List(Of BLEntityType) Implements IConfiguration.GetEntityTypesInfo
        Return BLEntityType.GetEntityTypesInfo()
    End Function
    ''' <summary>
    ''' to Get  By EntityTypes
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetByEntityTypes(ByVal pEntityType As Char) As List(Of BLEntityType) Implements IConfiguration.GetByEntityTypes
        ' The lookup key is a single Char, forwarded as received.
        Return BLEntityType.GetByEntityTypes(pEntityType)
    End Function
    ''' <summary>
    ''' To Insert under EntityTypes
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <param name="pEntityType"></param>
    ''' <param name="messageKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function InsertEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String Implements IConfiguration.InsertEntityTypes
        ' Returns a String instead of a Long. messageKey and fieldKey both come back ByRef.
        Return BLEntityType.InsertEntityTypes(pEntityType, messageKey, fieldKey)
    End Function
    ''' <summary>
    ''' To Get All under EntityTYpe on Edit
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <param name="pEntityTypeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetEntityTypes(pEntityTypeId As Long) As List(Of BLEntityType) Implements IConfiguration.GetEntityTypes
        ' Looks up by a Long id and returns a list.
        Return BLEntityType.GetEntityTypes(pEntityTypeId)
    End Function
    ''' <summary>
    ''' To Update data in EntityTypes
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <param name="pEntityType"></param>
    ''' <param name="messageKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function UpdateEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String Implements IConfiguration.UpdateEntityTypes
        ' Uses the same String result and two ByRef keys as the insert.
        Return BLEntityType.UpdateEntityTypes(pEntityType, messageKey, fieldKey)
    End Function
    ''' <summary>
    ''' To Delete data in EntityType
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <param name="pEntityTypeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeletesEntityTypes(pEntityTypeId As Long) As String Implements IConfiguration.DeletesEntityTypes
        ' The contract name DeletesEntityTypes maps to the Shared method of the same name.
        Return BLEntityType.DeletesEntityTypes(pEntityTypeId)
    End Function
    ''' <summary>
    ''' To Search the data based on description
    ''' created on 05-NOV-2014
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FilterEntityType(description As String) As List(Of BLEntityType) Implements IConfiguration.FilterEntityType
        ' Filters by description only, with no paging values.
        Return BLEntityType.FilterEntityType(description)
    End Function

#Region "To Check Duplication of Description and EntityType"

    ''' <summary>
    ''' To Check Duplication of Description
    ''' Created on 13-NOV-2014
    ''' </summary>
    ''' <param name="Description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckDuplicationForEntityTypeDescription(Description As String, ID As Integer) As Integer Implements IConfiguration.CheckDuplicationForEntityTypeDescription
        ' The ID travels with the description, so the business check gets both.
        Return BLEntityType.CheckDuplicationForEntityTypeDescription(Description, ID)
    End Function
    ''' <summary>
    ''' To Check Duplication of EntityType
    ''' Created on 13-NOV-2014
    ''' </summary>
    ''' <param name="EntityType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckDuplicationForEntityType(EntityType As Char, ID As Integer) As Integer Implements IConfiguration.CheckDuplicationForEntityType
        ' Same as the description check, but keyed on the Char entity type.
        Return BLEntityType.CheckDuplicationForEntityType(EntityType, ID)
    End Function
#End Region
    ''' <summary>
    ''' To Get Patinf Data in EntityTypes
    ''' created on 10-sep-2014
    ''' </summary>
    ''' <param name="pageIndex"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="recordCount"></param>
    ''' <param name="filterCondition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetPagingEntityTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, Sorting As String) As List(Of BLEntityType) Implements IConfiguration.GetPagingEntityTypes
        ' Forwards Sorting along with the filter. recordCount comes back ByRef.
        Return BLEntityType.GetPagingEntityTypes(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function
#End Region

#Region "DocNoManager"

    ''' <summary>
    ''' The document number operations each build a new BLDocNoManager. messageKey round-trips
    ''' ByRef.
    ''' </summary>
    Public Function SaveDocNoManager(pDocNoManager As BLDocNoManager, ByRef messageKey As String) As Long Implements IConfiguration.SaveDocNoManager
        Return New BLDocNoManager().SaveDocNoManager(pDocNoManager, messageKey)
    End Function

    ''' <summary>
    ''' Returns one BLDocNoManager object rather than a list.
    ''' </summary>
    Public Function GetDocNoManager(pDocNoManagerID As Long) As BLDocNoManager Implements IConfiguration.GetDocNoManager
        Return New BLDocNoManager().GetDocNoManager(pDocNoManagerID)
    End Function

    ''' <summary>
    ''' Delete returns a Boolean here, unlike the String or Long results in other regions.
    ''' </summary>
    Public Function DeleteDocNoManager(pDocNoManager As Long) As Boolean Implements IConfiguration.DeleteDocNoManager
        Return New BLDocNoManager().DeleteDocNoManager(pDocNoManager)
    End Function

    ''' <summary>
    ''' Paging takes no filter or sort. Only the page values and the ByRef recordCount are passed.
    ''' </summary>
    Public Function GetPagingDocumentNumberManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLDocNoManager) Implements IConfiguration.GetPagingDocumentNumberManagement
        Return New BLDocNoManager().GetPagingDocumentNumberManagement(pageIndex, pageSize, recordCount)
    End Function


    ''' <summary>
    ''' Returns plain strings rather than entity objects.
    ''' </summary>
    Function GetAllDocumentTypes() As List(Of String) Implements IConfiguration.GetAllDocumentTypes
        Return New BLDocNoManager().GetAllDocumentTypes()
    End Function

    ''' <summary>
    ''' Exposes five values to the client and fills the five trailing parameters of
    ''' GetDocumentNoBasedOnYear with fixed values: Nothing, DateTime.MinValue, an empty string,
    ''' Nothing and Nothing. Every call through this operation uses that same fixed tail.
    ''' </summary>
    Function GetDocumentNo(DocType As String, ByVal EmployeeId As Long, InspectionCreateddate As DateTime, Inspectionscheduledate As DateTime, productId As Integer) As String Implements IConfiguration.GetDocumentNo
        ' Uses the same two-clause rethrow as InsertPassCutoffConfiguration, so typed web faults
        ' and other exceptions both leave the method.
        Try
            Return New BLDocNoManager().GetDocumentNoBasedOnYear(DocType, EmployeeId, InspectionCreateddate, Inspectionscheduledate, productId, Nothing, DateTime.MinValue, "", Nothing, Nothing)
        Catch exp As WebFaultException(Of ExceptionContainer)
            Throw exp
        Catch exp As Exception
            Throw exp
        End Try
    End Function

    ''' <summary>
    ''' Calls DocNoManagerMaster instead of BLDocNoManager. The Boolean result is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetDocumentNoExist(DocType As String) As Boolean Implements IConfiguration.GetDocumentNoExist
        Return New DocNoManagerMaster().GetDocumentNoExist(DocType)
    End Function
#End Region

#Region "Title"

    ''' <summary>
    ''' The title operations use a new BLTitle per call. messageKey comes back ByRef.
    ''' </summary>
    Public Function SaveTitle(entity As BLTitle, ByRef messageKey As String) As Long Implements IConfiguration.SaveTitle
        Return New BLTitle().SaveTitle(entity, messageKey)
    End Function

    ''' <summary>
    ''' Returns one BLTitle for a Long id.
    ''' </summary>
    Public Function GetTitle(p_TitleId As Long) As BLTitle Implements IConfiguration.GetTitle
        Return New BLTitle().GetTitle(p_TitleId)
    End Function

    ''' <summary>
    ''' Returns the Long result of DeleteTitle.
    ''' </summary>
    Public Function DeleteTitle(p_TitleId As Long) As Long Implements IConfiguration.DeleteTitle
        Return New BLTitle().DeleteTitle(p_TitleId)
    End Function

    ''' <summary>
    ''' The filter parameter, spelled filterContition, is forwarded as given, and recordCount
    ''' returns ByRef.
    ''' </summary>
    Public Function GetTitlePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLTitle) Implements IConfiguration.GetTitlePagingData
        Return New BLTitle().GetTitlePagingData(pageIndex, pageSize, recordCount, filterContition)
    End Function

#End Region

#Region "ParseText"
    ''' <summary>
    ''' SaveParse maps to SaveParseText. messageKey round-trips.
    ''' </summary>
    Public Function SaveParse(entity As BLParseText, ByRef messageKey As String) As Long Implements IConfiguration.SaveParse
        Return New BLParseText().SaveParseText(entity, messageKey)
    End Function

    ''' <summary>
    ''' The parameter is named p_TitleId, but it is passed to BLParseText.GetParseText as the lookup
    ''' id.
    ''' </summary>
    Public Function GetParse(p_TitleId As Long) As BLParseText Implements IConfiguration.GetParse
        Return New BLParseText().GetParseText(p_TitleId)
    End Function

    ''' <summary>
    ''' Also takes p_TitleId and forwards it to BLParseText.DeleteParse.
    ''' </summary>
    Public Function DeleteParse(p_TitleId As Long) As Long Implements IConfiguration.DeleteParse
        Return New BLParseText().DeleteParse(p_TitleId)
    End Function

    ''' <summary>
    ''' Paging with a ByRef recordCount and a filter, on BLParseText.
    ''' </summary>
    Public Function GetParsePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLParseText) Implements IConfiguration.GetParsePagingData
        Return New BLParseText().GetParsePagingData(pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' Passes both the id and PlaceHolderText. The Long result is returned as is.
    ''' </summary>
    Public Function GetMaxSortNo(Id As Long, PlaceHolderText As String) As Long Implements IConfiguration.GetMaxSortNo
        Return New BLParseText().GetMaxSortNo(Id, PlaceHolderText)
    End Function

    ''' <summary>
    ''' Parse text styles use their own BLParseTextStyle object. messageKey comes back ByRef.
    ''' </summary>
    Public Function SaveParseTextStyle(entity As BLParseTextStyle, ByRef messageKey As String) As Long Implements IConfiguration.SaveParseTextStyle
        Return New BLParseTextStyle().SaveParseTextStyle(entity, messageKey)
    End Function

    ''' <summary>
    ''' The argument order changes on the way in. The contract takes (parsestyleId, PraseTableId,
    ''' InspectionTypeId), but the business call receives (PraseTableId, InspectionTypeId,
    ''' parsestyleId). For example, a client sending 5, 7, 9 reaches IsExisParseStyle as 7, 9, 5.
    ''' Any change to either signature must keep this mapping.
    ''' </summary>
    Public Function IsExisParseStyle(parsestyleId As Integer, PraseTableId As Integer, InspectionTypeId As Integer) As Boolean Implements IConfiguration.IsExisParseStyle
        Return New BLParseTextStyle().IsExisParseStyle(PraseTableId, InspectionTypeId, parsestyleId)
    End Function

    ''' <summary>
    ''' Returns every style for the given parse text id as a list.
    ''' </summary>
    Public Function GetDataByParseTableId(ParseTextId As Integer) As List(Of BLParseTextStyle) Implements IConfiguration.GetDataByParseTableId
        Return New BLParseTextStyle().GetDataByParseTableId(ParseTextId)
    End Function
    ''' <summary>
    ''' The method name differs from the contract member GetParseStyleById, which Implements allows.
    ''' Clients see the contract name.
    ''' </summary>
    Public Function GetParseTableStyleById(p_ParseStyleId As Long) As BLParseTextStyle Implements IConfiguration.GetParseStyleById
        Return New BLParseTextStyle().GetParseTableStyleById(p_ParseStyleId)
    End Function

    ''' <summary>
    ''' Maps to DeleteParseTableStyle. Its Long result is returned.
    ''' </summary>
    Public Function DeleteParseStyleByid(p_ParseStyleId As Long) As Long Implements IConfiguration.DeleteParseStyleByid
        Return New BLParseTextStyle().DeleteParseTableStyle(p_ParseStyleId)
    End Function
#End Region

#Region "Asset Number"

    ''' <summary>
    ''' Asset numbers are paged through the Shared BLEstablishment.GetPagingAssetNumberPopUp, so the
    ''' result items are BLEstablishment objects.
    ''' </summary>
    Public Function GetPagingAssetNumber(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment) Implements IConfiguration.GetPagingAssetNumber
        Return BLEstablishment.GetPagingAssetNumberPopUp(pageIndex, pageSize, recordCount, filterCondition)

    End Function

#End Region

#Region "Postal Code"

    ''' <summary>
    ''' Shared paging on BLPostalCode, with Sorting. recordCount comes back ByRef.
    ''' </summary>
    Function GetPagingPostalCode(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLPostalCode) Implements IConfiguration.GetPagingPostalCode
        Return BLPostalCode.GetPagingPostalCode(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function

    ''' <summary>
    ''' The popup variant drops Sorting and keeps the same ByRef recordCount.
    ''' </summary>
    Public Function GetPagingPostalCodePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPostalCode) Implements IConfiguration.GetPagingPostalCodePopup
        Return BLPostalCode.GetPagingPostalCodePopup(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Returns countries from a new BLCountry instance, even though it sits among the postal code
    ''' operations.
    ''' </summary>
    Function GetAllCountrys() As List(Of BLCountry) Implements IConfiguration.GetAllCountrys
        Return New BLCountry().GetAllCountrys()
    End Function
    ''' <summary>
    ''' Postal code delete is Shared, while the lookup, insert and update below go through
    ''' instances.
    ''' </summary>
    Function DeletesPostalCode(ParamId As Long) As String Implements IConfiguration.DeletesPostalCode
        Return BLPostalCode.DeletesPostalCode(ParamId)
    End Function

    ''' <summary>
    ''' Returns a single BLPostalCode for an Integer id.
    ''' </summary>
    Function GetPostalCodeById(ParamID As Integer) As BLPostalCode Implements IConfiguration.GetPostalCodeById
        Return New BLPostalCode().GetPostalCodeById(ParamID)
    End Function

    ''' <summary>
    ''' Checks on the code and the locality together, with the record id. The Integer result is
    ''' returned as is.
    ''' </summary>
    Function CheckDuplicationForPostalCodeCode(Code As String, locality As String, ID As Integer) As Integer Implements IConfiguration.CheckDuplicationForPostalCodeCode
        Return BLPostalCode.CheckDuplicationForPostalCodeCode(Code, locality, ID)
    End Function

    ''' <summary>
    ''' The insert takes only the entity, with no messageKey, and returns a Long.
    ''' </summary>
    Function InsertPostalCode(ParamPostalcode As BLPostalCode) As Long Implements IConfiguration.InsertPostalCode
        Return New BLPostalCode().InsertPostalCode(ParamPostalcode)
    End Function

    ''' <summary>
    ''' Uses the same pattern as InsertPostalCode, for updates.
    ''' </summary>
    Function UpdatePostalCode(ParamPostalcode As BLPostalCode) As Long Implements IConfiguration.UpdatePostalCode
        Return New BLPostalCode().UpdatePostalCode(ParamPostalcode)
    End Function
    ''' <summary>
    ''' ID_Country may be Nothing, and it is forwarded as a Nullable. ToList turns the returned
    ''' sequence into the List that the contract declares.
    ''' </summary>
    Public Function GetAllPostalCodeByCountryId(ID_Country As Nullable(Of Integer)) As List(Of BLPostalCode) Implements IConfiguration.GetAllPostalCodeByCountryId
        Return New BLPostalCode().GetAllPostalCodeByCountryId(ID_Country).ToList()
    End Function
    ''' <summary>
    ''' Returns the namespace-qualified Business.PostalcodeIpad type. Paging here uses
    ''' existingRecordCount with pageSize and a ByRef dataCount, not a page index.
    ''' </summary>
    Public Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of Business.PostalcodeIpad) Implements IConfiguration.GetAllPostalCode
        Return New BLPostalCode().GetAllDDPostalCode(searchText, existingRecordCount, pageSize, dataCount)
    End Function

    ''' <summary>
    ''' Uses the same existingRecordCount paging as GetAllPostalCode, with the country id as the
    ''' last argument.
    ''' </summary>
    Public Function GetAllDDAddressRepository(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories) Implements IConfiguration.GetAllDDAddressRepository
        Return New BLAddressRepostories().GetAllDDAddressRepository(searchText, existingRecordCount, pageSize, dataCount, postalDDCodeCountryID)
    End Function

    ''' <summary>
    ''' This variant takes pageindex instead of existingRecordCount. Both address repository calls
    ''' forward the country id last.
    ''' </summary>
    Public Function GetAllAddressRepository(searchText As String, pageindex As Integer, pageSize As Integer, ByRef dataCount As Integer, postalDDCodeCountryID As Integer) As List(Of BLAddressRepostories) Implements IConfiguration.GetAllAddressRepository
        Return New BLAddressRepostories().GetAllAddressRepository(searchText, pageindex, pageSize, dataCount, postalDDCodeCountryID)
    End Function

    ''' <summary>
    ''' Returns a String looked up from a Long postal code id.
    ''' </summary>
    Public Function GetLocalidebyPostalCode(ID_PostalCode As Long) As String Implements IConfiguration.GetLocalidebyPostalCode
        Return New BLPostalCode().GetLocalidebyPostalCode(ID_PostalCode)
    End Function
    ''' <summary>
    ''' Returns the full BLPostalCode for the id.
    ''' </summary>
    Public Function GetPostalCodeForResources(ID_PostalCode As Long) As BLPostalCode Implements IConfiguration.GetPostalCodeForResources
        Return New BLPostalCode().GetPostalCodeForResources(ID_PostalCode)
    End Function
    ''' <summary>
    ''' Looks up by the postal code text and returns a BLPostalCode.
    ''' </summary>
    Public Function GetPostalCodeIDbyPostalCode(PostalCode As String) As BLPostalCode Implements IConfiguration.GetPostalCodeIDbyPostalCode
        Return New BLPostalCode().GetPostalCodeIDbyPostalCode(PostalCode)
    End Function
#End Region
#Region "Email Template"
    ''' <summary>
    ''' The contract name GetallEmailTemplate maps to GetAllEmailTemplate on a new BLEmailTemplate.
    ''' </summary>
    Public Function GetallEmailTemplate() As List(Of BLEmailTemplate) Implements IConfiguration.GetallEmailTemplate
        Return New BLEmailTemplate().GetAllEmailTemplate()
    End Function
    ''' <summary>
    ''' Takes a code string and returns a String. Despite the ID in its name, the result is not
    ''' numeric.
    ''' </summary>
    Public Function GetEmailTypeID(code As String) As String Implements IConfiguration.GetEmailTypeID
        Return New BLEmailTemplate().GetEmailTypeID(code)
    End Function
    ''' <summary>
    ''' Page size and page number come in as Pageno and PageSize. PageCount is ByRef and comes back
    ''' from the business call. technicianID and IsStatic are passed through.
    ''' </summary>
    Public Function GetPagingEmailTemplate(ByVal technicianID As Long, ByVal Pageno As Integer, ByVal PageSize As Integer, ByRef PageCount As Integer, ByVal filter As String, ByVal IsStatic As Boolean) As List(Of BLEmailTemplate) Implements IConfiguration.GetPagingEmailTemplate
        Return New BLEmailTemplate().GetPagingEmailTemplate(technicianID, Pageno, PageSize, PageCount, filter, IsStatic)
    End Function

    ''' <summary>
    ''' Returns one template for an Integer id.
    ''' </summary>
    Public Function GetEmailTemplateById(templateId As Integer) As BLEmailTemplate Implements IConfiguration.GetEmailTemplateById
        Return New BLEmailTemplate().GetEmailTemplateById(templateId)
    End Function

    ''' <summary>
    ''' Maps to DeleteEmailTemplate. Its String result is returned.
    ''' </summary>
    Public Function DeleteEmailTemplateById(templateId As Integer) As String Implements IConfiguration.DeleteEmailTemplateById
        Return New BLEmailTemplate().DeleteEmailTemplate(templateId)
    End Function

    ''' <summary>
    ''' The parameter named templateId is a whole BLEmailTemplate object, which goes to
    ''' Update_EmailTemplate.
    ''' </summary>
    Public Function UpdateEmailTemplateById(templateId As BLEmailTemplate) As Long Implements IConfiguration.UpdateEmailTemplateById
        Return New BLEmailTemplate().Update_EmailTemplate(templateId)
    End Function
    ''' <summary>
    ''' productId and checkListId are nullable Integers and may arrive as Nothing. They are
    ''' forwarded unchanged with the template id and description.
    ''' </summary>
    Public Function CheckDuplicationEmailTemplate(TempateId As Integer, Description As String, productId As Integer?, checkListId As Integer?) As Boolean Implements IConfiguration.CheckDuplicationEmailTemplate
        Return New BLEmailTemplate().CheckDuplicationEmailTemplate(TempateId, Description, productId, checkListId)
    End Function
#End Region

#Region "Gas Type"
    ''' <summary>
    ''' The gas type operations create a new BLGasType each time. messageKey comes back ByRef.
    ''' </summary>
    Public Function SaveGasType(ByVal entity As BLGasType, ByRef messageKey As String) As Long Implements IConfiguration.SaveGasType
        Return New BLGasType().SaveGasType(entity, messageKey)
    End Function
    ''' <summary>
    ''' Returns one BLGasType for a Long id.
    ''' </summary>
    Public Function GetGasType(ByVal GasTypeId As Long) As BLGasType Implements IConfiguration.GetGasType
        Return New BLGasType().GetGasType(GasTypeId)
    End Function
    ''' <summary>
    ''' Paging with Sorting. recordCount comes back ByRef.
    ''' </summary>
    Public Function GetPagingGasType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, Sorting As String) As List(Of BLGasType) Implements IConfiguration.GetPagingGasType
        Return New BLGasType().GetPagingGasType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function
    ''' <summary>
    ''' Delete returns the business layer's String.
    ''' </summary>
    Public Function DeleteGasType(ByVal GasTypeId As Long) As String Implements IConfiguration.DeleteGasType
        Return New BLGasType().DeleteGasType(GasTypeId)
    End Function
#End Region

#Region "Get Imported Data By Paging"
    ''' <summary>
    ''' Fetches one page of import log entries and writes a website log entry recording the total
    ''' count, then returns the page.
    ''' </summary>
    Function GetImportedDataByPaging(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ScheduleImportLog) Implements IConfiguration.GetImportedDataByPaging
        Dim obj As New ScheduleImportLog
        ' This empty list is replaced by the business call's result on the next line.
        Dim listobj As New List(Of ScheduleImportLog)
        ' recordCount is ByRef, so after this call it holds the total the business layer wrote,
        ' which the logging line reads.
        listobj = obj.GetImportedDataByPaging(pageIndex, pageSize, recordCount, filterContition, ImportFromDate, ImportToDate)
        ' Runs after the query so the logged text carries the filled-in total. For example, if the
        ' query sets recordCount to 42, the entry reads "Record Count : 42". A failure in the
        ' query skips the log entry, because the exception leaves the method first.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0), BLLogging.DeviceType.Website, "Import Inspection Requests List", "Record Count : " & recordCount.ToString())
        Return listobj
    End Function
#End Region

#Region "Quarterly Objective Import"
    ''' <summary>
    ''' Takes client, language and vertical ids ahead of the paging values and date range, and
    ''' delegates to BLImportQuarterlyObjective.
    ''' </summary>
    Public Function GetQuarterlyObjectiveImportByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImport) Implements IConfiguration.GetQuarterlyObjectiveImportByPaging
        Dim obj As New BLImportQuarterlyObjective
        Dim listobj As List(Of QuarterlyObjectiveImport)
        ' All nine values are forwarded in the order received. recordCount comes back ByRef.
        listobj = obj.GetImportedDataByPaging(ClientID, LanguageID, VerticalID, pageIndex, pageSize, recordCount, filterContition, ImportFromDate, ImportToDate)
        Return listobj
    End Function
#End Region

#Region "Quarterly Objective Import Detailes"
    ''' <summary>
    ''' Passes the import ID, the paging values, the ByRef recordCount and the filter to
    ''' GetImportQuarterlyRecordsDetails on a new BLQuarterlyObjectiveImportDetails.
    ''' </summary>
    Public Function GetQuarterlyObjectiveImportDetailsByPaging(ID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImportDetails) Implements IConfiguration.GetQuarterlyObjectiveImportDetailsByPaging
        Dim obj As New BLQuarterlyObjectiveImportDetails
        Dim listobj As List(Of QuarterlyObjectiveImportDetails)
        listobj = obj.GetImportQuarterlyRecordsDetails(ID, pageIndex, pageSize, recordCount, filterContition)
        Return listobj
    End Function
#End Region

#Region "Delete Quarterly Objective Import"
    ''' <summary>
    ''' An overload of the name above, with a different parameter list and a Boolean result. It
    ''' deletes through DeleteImportQuarterlyRecordsDetails, passing client, language, vertical,
    ''' user and import id in that order.
    ''' </summary>
    Public Function GetQuarterlyObjectiveImportDetailsByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long) As Boolean Implements IConfiguration.GetQuarterlyObjectiveImportDetailsByPaging
        Return New BLImportQuarterlyObjective().DeleteImportQuarterlyRecordsDetails(ClientID, LanguageID, VerticalID, UserID, ID)
    End Function
#End Region

#Region "Revert Quarterly Objective Import"
    ''' <summary>
    ''' Forwards to DoRollBack with userId first and languageId fourth. This differs from the delete
    ''' overload's client, language, vertical, user order, so callers must follow each signature
    ''' separately.
    ''' </summary>
    Public Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean Implements IConfiguration.DoRollBack
        Return New BLImportQuarterlyObjective().DoRollBack(userId, clientId, verticalId, languageId, importId)
    End Function
#End Region
#Region "Invoice"
    ''' <summary>
    ''' The invoice popups each use a new BLInvoiceReport. Paging comes first, then productId and
    ''' entityId.
    ''' </summary>
    Public Function GetInvoiceObjectPopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport) Implements IConfiguration.GetInvoiceObjectPopup
        Return New BLInvoiceReport().GetInvoiceObjectPopup(pageIndex, pageSize, recordCount, filterCondition, productId, entityId)
    End Function
    ''' <summary>
    ''' Uses the same shape as the object popup. The id spelled endityId goes in the entity slot.
    ''' </summary>
    Public Function GetInvoiceEntityPopup(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, productId As Long, endityId As Long) As List(Of BLInvoiceReport) Implements IConfiguration.GetInvoiceEntityPopup
        Return New BLInvoiceReport().GetInvoiceEntityPopup(pageIndex, pageSize, recordCount, filterCondition, productId, endityId)
    End Function
    ''' <summary>
    ''' Uses BLEntity rather than BLInvoiceReport, and the entity type string comes before the
    ''' paging values.
    ''' </summary>
    Function GetPagingEntityPopup(EntityType As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEntity) Implements IConfiguration.GetPagingEntityPopup
        Return New BLEntity().GetPagingEntityPopup(EntityType, pageIndex, pageSize, recordCount, filterCondition)
    End Function
    ''' <summary>
    ''' Returns a String for the entity type id.
    ''' </summary>
    Public Function GetEntityTypeByID(ByVal EntityTypeID As Long) As String Implements IConfiguration.GetEntityTypeByID
        Return New BLInvoiceReport().GetEntityTypeByID(EntityTypeID)
    End Function
    ''' <summary>
    ''' Pages entities of one type. The EntityTypeID and EntityID are forwarded after the filter.
    ''' </summary>
    Public Function GetEntityByEntityTypeID(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport) Implements IConfiguration.GetEntityByEntityTypeID
        Return New BLInvoiceReport().GetEntityByEntityTypeID(pageIndex, pageSize, recordCount, filterCondition, EntityTypeID, EntityID)
    End Function
    ''' <summary>
    ''' Uses the same argument order as GetEntityByEntityTypeID, routed to
    ''' BLInvoiceReport.GetObject.
    ''' </summary>
    Public Function GetObject(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, EntityTypeID As Long, EntityID As Long) As List(Of BLInvoiceReport) Implements IConfiguration.GetObject
        Return New BLInvoiceReport().GetObject(pageIndex, pageSize, recordCount, filterCondition, EntityTypeID, EntityID)
    End Function
    ''' <summary>
    ''' Paging with a ByRef recordCount and a filter, with no ids.
    ''' </summary>
    Public Function GetCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLInvoiceReport) Implements IConfiguration.GetCounty
        Return New BLInvoiceReport().GetCounty(pageIndex, pageSize, recordCount, filterCondition)
    End Function
    ''' <summary>
    ''' The contract name GetReport maps to GetReportList and returns PIList items.
    ''' </summary>
    Public Function GetReport() As List(Of PIList) Implements IConfiguration.GetReport
        Return New BLInvoiceReport().GetReportList()
    End Function
#End Region
#Region "Entity Popup"
    ''' <summary>
    ''' Delegates to the lower-case getEntityPopupData. productId is an Integer here, unlike the
    ''' Long ids in the invoice popups.
    ''' </summary>
    Public Function GetEntityPopupData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities) Implements IConfiguration.GetEntityPopupData
        Return New BLAssociatedEntities().getEntityPopupData(pageIndex, pageSize, recordCount, filterCondition, productId, entityType)
    End Function
    ''' <summary>
    ''' entityId comes first, ahead of the paging values, and is passed to getObjectPopupData in
    ''' that same position.
    ''' </summary>
    Public Function GetPagingObjectPopup(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAssociatedEntities) Implements IConfiguration.GetPagingObjectPopup
        Return New BLAssociatedEntities().getObjectPopupData(entityId, pageIndex, pageSize, recordCount, filterCondition)
    End Function
#End Region
End Class
