' A WCF service class that implements IPropertyInspector. Each operation builds a new
' business-layer object for the call and hands it the arguments unchanged, so no state is kept
' between calls. Most operations rethrow a WebFaultException(Of ExceptionContainer) untouched and
' wrap any other exception with ExceptionContainer.PIException, tagged with a label string. A few
' operations skip the Try block, catch only Exception, or rethrow everything unchanged. For those,
' what the client receives on failure differs from the common pattern.
Imports System.Data.SqlClient
Imports TELTATRA.ServiceContract
Imports System.ServiceModel.Web
Imports TELTATRA.Business
Imports System.ServiceModel
Imports PI.Business
Imports PI.Entity
Imports System.ServiceModel.Activation
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports PI.TranslationLayer
Imports PI.Utilities

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "User Equipments(Entity Products)"

    ''' <summary>
    ''' Returns one page of user equipment records. The start index, page size and sorting string
    ''' pass straight to BLUserEquipments. RecordCount is ByRef, so whatever value the business
    ''' layer writes into it reaches the caller together with the page.
    ''' </summary>
    Public Function GetAllUserEquipmentsPagingByEmployeeID(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As System.Int64, UserID As Integer) As System.Collections.Generic.List(Of PI.Entity.UserEquipments) Implements ServiceContract.IPropertyInspector.GetAllUserEquipmentsPagingByEmployeeID
        Try
            ' A new BLUserEquipments is created for this call only, so nothing carries over from
            ' earlier requests.
            Return (New PI.Business.BLUserEquipments()).GetAllUserEquipmentsPagingByEmployeeID(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' This clause comes before the general Catch. A fault already shaped as
            ' WebFaultException(Of ExceptionContainer) therefore goes out as it is and is not
            ' wrapped a second time.
            Throw ex
        Catch ex As Exception
            ' Any other exception is turned into a client fault. The operation name passed here is
            ' the label the fault carries.
            Throw ExceptionContainer.PIException(ex, "GetAllUserEquipmentsPagingByEmployeeID")
        End Try
    End Function

    ''' <summary>
    ''' Saves a user equipment record through BLUserEquipments. The Long the business layer returns
    ''' is handed back unchanged.
    ''' </summary>
    Public Function SaveUserEquipment(objData As UserEquipments) As Long Implements ServiceContract.IPropertyInspector.SaveUserEquipment
        Try
            Return (New PI.Business.BLUserEquipments()).SaveUserEquipment(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserEquipment")
        End Try
    End Function

    Public Function DeleteUserEquipment(ID As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteUserEquipment
        Try
            ' The ID goes straight to the business layer. The Boolean result is whatever
            ' BLUserEquipments reports.
            Return (New PI.Business.BLUserEquipments()).DeleteUserEquipment(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserEquipment")
        End Try
    End Function

#End Region

#Region "User_Entities"

    ''' <summary>
    ''' The declared return type is Int64, but the value is built from a Boolean.
    ''' </summary>
    Public Function SaveUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.SaveUserEntity
        Try
            ' CBool reduces the business-layer result to True or False. Widening that Boolean to
            ' the declared Int64 gives -1 for True and 0 for False, so callers only ever see those
            ' two values.
            Return CBool((New PI.Business.BLUserEntity()).SaveUserEntity(userId, employeeID, IDs, isAccessAllEntities))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserEntity")
        End Try
    End Function

    ''' <summary>
    ''' Mirrors SaveUserEntity with the same four arguments, but removes the link through
    ''' BLUserEntity.DeleteUserEntity.
    ''' </summary>
    Public Function DeleteUserEntity(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEntities As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.DeleteUserEntity
        Try
            ' As in SaveUserEntity, CBool followed by the Int64 return means a success reaches the
            ' caller as -1 and a failure as 0.
            Return CBool((New PI.Business.BLUserEntity()).DeleteUserEntity(userId, employeeID, IDs, isAccessAllEntities))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserEntity")
        End Try
    End Function

    ''' <summary>
    ''' Sets the all-entities flag for an employee through BLUserEntity.
    ''' </summary>
    Public Function AccessAllEntity(employeeID As Integer, isAccessAllEntities As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.AccessAllEntity
        Try
            ' Unlike the save and delete operations above, there is no CBool here, so the full
            ' value from the business layer passes through.
            Return (New PI.Business.BLUserEntity()).AccessAllEntity(employeeID, isAccessAllEntities)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AccessAllEntity")
        End Try
    End Function

    Public Function SelectedEntityCount(employeeID As Integer) As Integer Implements ServiceContract.IPropertyInspector.SelectedEntityCount
        Try
            ' Returns the Integer count from BLUserEntity as is. No defaulting is done here for an
            ' unknown employeeID.
            Return (New PI.Business.BLUserEntity()).SelectedEntityCount(employeeID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SelectedEntityCount")
        End Try
    End Function

#End Region

#Region "User_Establishments"

    ''' <summary>
    ''' Same shape as SaveUserEntity, but routed to BLUserEstablishment with the all-establishments
    ''' flag.
    ''' </summary>
    Public Function SaveUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.SaveUserEstablishment
        Try
            ' CBool plus the Int64 return type means callers get -1 for a truthy business result
            ' and 0 otherwise.
            Return CBool((New PI.Business.BLUserEstablishment()).SaveUserEstablishment(userId, employeeID, IDs, isAccessAllEstablishment))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserEstablishment")
        End Try
    End Function

    Public Function DeleteUserEstablishment(userId As Integer, employeeID As Integer, IDs As Integer, isAccessAllEstablishment As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.DeleteUserEstablishment
        Try
            ' Same Boolean-to-Int64 collapse as the save: -1 or 0 is all the caller receives.
            Return CBool((New PI.Business.BLUserEstablishment()).DeleteUserEstablishment(userId, employeeID, IDs, isAccessAllEstablishment))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserEstablishment")
        End Try
    End Function

    Public Function AccessAllEstablishment(employeeID As Integer, isAccessAllEstablishment As Boolean) As System.Int64 Implements ServiceContract.IPropertyInspector.AccessAllEstablishment
        Try
            ' No CBool here, so the numeric result of BLUserEstablishment.AccessAllEstablishment
            ' reaches the caller unchanged.
            Return (New PI.Business.BLUserEstablishment()).AccessAllEstablishment(employeeID, isAccessAllEstablishment)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AccessAllEstablishment")
        End Try
    End Function

#End Region

#Region "EquipmentSerialNumber"

    Public Function GetEquipmentSerialNumberByID(ID As Integer) As PI.Entity.EquipmentSerialNumber Implements ServiceContract.IPropertyInspector.GetEquipmentSerialNumberByID
        Try
            ' Looks up one serial number record by ID. Whatever BLEquipmentSerialNumber returns
            ' for a missing ID is passed on unchanged.
            Return (New PI.Business.BLEquipmentSerialNumber()).GetEquipmentSerialNumberByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEquipmentSerialNumberByID")
        End Try
    End Function

#End Region

#Region "Clone"

    ''' <summary>
    ''' Clones the project objects listed in ProjectObjectsIds in one call, passing the array to
    ''' BLProjectObjects as it is. The login user and establishment are passed along with it.
    ''' </summary>
    Public Function CloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, ProjectObjectsIds() As Long, LoginUserId As Integer, EstablishmentID As Long) As Boolean Implements ServiceContract.IPropertyInspector.CloneProjectObject
        Try
            Return (New BLProjectObjects()).CloneProjectObject(clientId, languageId, verticalId, ProjectObjectsIds, LoginUserId, EstablishmentID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Faults from this operation carry the label SaveProjectObjectClone rather than the
            ' operation's own name. Search logs for that label when tracing it.
            Throw ExceptionContainer.PIException(ex, "SaveProjectObjectClone")
        End Try
    End Function

#End Region

#Region "InternalTable Attributes"
    Public Function GetAttributesValuesByInternalTableID(ID As Long) As System.Collections.Generic.List(Of PI.Entity.InternalTableAttributes) Implements ServiceContract.IPropertyInspector.GetAttributesValuesByInternalTableID
        Try
            ' The business method's name uses a lower-case "by"
            ' (GetAttributesValuesbyInternalTableID). VB names are not case-sensitive, so it
            ' resolves either way.
            Return (New PI.Business.BLInternalTableAttributes()).GetAttributesValuesbyInternalTableID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttributesValuesByInternalTableID")
        End Try
    End Function
#End Region

#Region "Dynamic Lookups"


    ''' <summary>
    ''' Inserts a dynamic lookup. The Long result comes straight from
    ''' BLDynamicLookup.SaveDynamicLookup.
    ''' </summary>
    Public Function SaveDynamicLookup(dl As DynamicLookup) As Long Implements ServiceContract.IPropertyInspector.SaveDynamicLookup
        Try
            Return (New PI.Business.BLDynamicLookup()).SaveDynamicLookup(dl)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveDynamicLookup")
        End Try
    End Function

    Public Function UpdateDynamicLookup(dl As DynamicLookup) As Long Implements ServiceContract.IPropertyInspector.UpdateDynamicLookup
        Try
            ' Updates an existing dynamic lookup. The same DynamicLookup entity type is used as
            ' for saving.
            Return (New PI.Business.BLDynamicLookup()).UpdateDynamicLookup(dl)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateDynamicLookup")
        End Try
    End Function

    Public Function isExistsDynamicLookup(dl As DynamicLookup) As Boolean Implements ServiceContract.IPropertyInspector.isExistsDynamicLookup
        Try
            ' Reports through BLDynamicLookup whether a matching dynamic lookup exists. Callers
            ' can check this before calling SaveDynamicLookup.
            Return (New PI.Business.BLDynamicLookup()).isExistsDynamicLookup(dl)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "isExistsDynamicLookup")
        End Try
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' attributesFamilyId is optional, so callers that leave it out send 0 to the business layer.
    ''' </summary>
    Public Function Delete(clientId As Integer, languageId As Integer, verticalId As Integer, LoginUserID As Integer, Level As Integer, ID As Long, DynamicID As Long, Optional attributesFamilyId As Long = 0) As Boolean Implements ServiceContract.IPropertyInspector.Delete
        Try
            ' The arguments reach BLDelete.Delete as clientId, verticalId, languageId, which is a
            ' different order from this method's own parameters. Any change here must follow
            ' BLDelete's parameter order, not this signature.
            Return (New PI.Business.BLDelete()).Delete(clientId, verticalId, languageId, LoginUserID, Level, ID, DynamicID, attributesFamilyId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "Delete")
        End Try
    End Function

#End Region

#Region "ShlokEntity_UI"

    ''' <summary>
    ''' The list elements are a TELTATRA.Business type, even though the list is produced by
    ''' PI.Business.BLShlok_UI.
    ''' </summary>
    Public Function GetAllEnterpriseShlokUI(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, UI_Type As PI.Entity.UI_Type, loginUserId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLSHLOK_UI) Implements ServiceContract.IPropertyInspector.GetAllEnterpriseShlokUI
        Try
            Return (New PI.Business.BLShlok_UI()).GetAllEnterpriseShlokUI(ClientID, VerticalID, LanguageID, UI_Type, loginUserId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEnterpriseShlokUI")
        End Try
    End Function

#End Region

#Region "ShlokEntity_AccessLevel"

    ''' <summary>
    ''' A paged list of access levels for a business vertical. RecordCount is ByRef, so the business
    ''' layer's value for it comes back to the caller.
    ''' </summary>
    Public Function GetAllAccessLevelPaging(BusinessVerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String,
                                            ByRef RecordCount As Int64) As System.Collections.Generic.List(Of Lookup) Implements ServiceContract.IPropertyInspector.GetAllAccessLevelPaging
        Try
            Return (New PI.Business.BLShlok_UI()).GetAllAccessLevelPaging(BusinessVerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllAccessLevelPaging")
        End Try
    End Function

    Public Function SaveAccessLevel(ClientID As Integer, ID As Integer, Description As String, BusinessVerticalId As Long) As System.Int32 Implements ServiceContract.IPropertyInspector.SaveAccessLevel
        Try
            ' Saves an access level. The ID and Description are passed as given, and the Int32
            ' result is returned unchanged.
            Return (New PI.Business.BLShlok_UI()).SaveAccessLevel(ClientID, ID, Description, BusinessVerticalId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveAccessLevel")
        End Try
    End Function

    ''' <summary>
    ''' The service operation is named DeleteAccessLevelNew, but it calls
    ''' BLShlok_UI.DeleteAccessLevel. The fault label keeps the service name.
    ''' </summary>
    Public Function DeleteAccessLevelNew(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteAccessLevelNew
        Try
            Return (New PI.Business.BLShlok_UI()).DeleteAccessLevel(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteAccessLevelNew")
        End Try
    End Function

#End Region

#Region "BL_SHLOK_UI"

    Public Function GetAllEnterpriseShlokUI_AccessLevels(businessVerticalId As Long, GroupId As Long) As System.Collections.Generic.List(Of BL_SHLOK_UI_AccessLevels) Implements ServiceContract.IPropertyInspector.GetAllEnterpriseShlokUI_AccessLevels
        Try
            ' Returns the access levels for a vertical and group, straight from BLShlok_UI.
            Return (New PI.Business.BLShlok_UI()).GetAllEnterpriseShlokUI_AccessLevels(businessVerticalId, GroupId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEnterpriseShlokUI_AccessLevels")
        End Try
    End Function

#End Region

#Region "ADOConnection"

    ''' <summary>
    ''' TableName and ID are both strings, handed to BLADOConnection without any checks here.
    ''' </summary>
    Public Function GetRecordLogInfoByID(TableName As String, ID As String) As PI.Entity.RecordLogInfo Implements ServiceContract.IPropertyInspector.GetRecordLogInfoByID
        Try
            Return (New PI.Business.BLADOConnection()).GetRecordLogInfoByID(TableName, ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRecordLogInfoByID")
        End Try
    End Function

#End Region

#Region "Lookup"

    Public Function GetAllLookupCommissionPlans(clientId As Integer, languageId As Integer, verticalId As Integer, year As Integer, quarter As String) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements ServiceContract.IPropertyInspector.GetAllLookupCommissionPlans
        Try
            ' The year and quarter filter the commission plans inside BLLookup. This method only
            ' forwards them.
            Return (New PI.Business.BLLookup()).GetAllLookupCommissionPlans(clientId, languageId, verticalId, year, quarter)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLookupCommissionPlans")
        End Try
    End Function

#End Region

#Region "Object"

    Public Function GetObjectDetails(id As Long, clientId As Integer) As PI.Entity.Establishment Implements ServiceContract.IPropertyInspector.GetObjectDetails
        Try
            ' Returns the object details as an Establishment entity from BLObject.
            Return (New PI.Business.BLObject()).GetObjectDetails(id, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectDetails")
        End Try
    End Function

#End Region

#Region "CheckListExecutions"

    ''' <summary>
    ''' The return type is Object, so whatever BLCheckListExecutions returns for the mass update
    ''' goes to the client unchanged. The schedule ID array and the dictionary list are passed by
    ''' reference to the same instances.
    ''' </summary>
    Public Function MassUpdateCheckListExecutionDatas(ClientID As Integer, UserID As Integer, ScheduleIDs() As Integer, dictionaryList As List(Of CustomDictionary)) As Object Implements ServiceContract.IPropertyInspector.MassUpdateCheckListExecutionDatas
        Try
            Return (New PI.Business.BLCheckListExecutions()).MassUpdateCheckListExecutionDatas(ClientID, UserID, ScheduleIDs, dictionaryList)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "MassUpdateCheckListExecutionDatas")
        End Try
    End Function

#End Region

#Region "ICar"

    ''' <summary>
    ''' This operation has only a general Exception clause. A WebFaultException raised below is
    ''' therefore wrapped by PIException again instead of being rethrown as is.
    ''' </summary>
    Function GetICarIntegrationSettings(clientId As Integer) As BLICarIntegration Implements IPropertyInspector.GetICarIntegrationSettings
        Try
            Return (New BLICarIntegration()).GetICarIntegrationSettings(clientId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetICarIntegrationSettings")
        End Try
    End Function

    ''' <summary>
    ''' messageKey is ByRef, so the value the business layer writes into it comes back to the caller
    ''' with the returned Long.
    ''' </summary>
    Function SaveOrUpdateICarIntegrationSettings(settingsData As BLICarIntegration, ByRef messageKey As String) As Long Implements IPropertyInspector.SaveOrUpdateICarIntegrationSettings
        Try
            Return (New BLICarIntegration()).SaveOrUpdateICarIntegrationSettings(settingsData, messageKey)
        Catch ex As Exception
            ' Faults from this save operation carry the label GetICarIntegrationSettings, the same
            ' as the read operation above.
            Throw ExceptionContainer.PIException(ex, "GetICarIntegrationSettings")
        End Try
    End Function

    ''' <summary>
    ''' There is no Try block here, so any exception from BLICarCompanyInfo reaches the service host
    ''' without being wrapped by PIException.
    ''' </summary>
    Function GetDatabyClientAddressId(clientId As Integer) As BLICarCompanyInfo Implements IPropertyInspector.GetDatabyClientAddressId
        Return (New BLICarCompanyInfo()).GetDatabyClientAddressId(clientId)
    End Function

    Function SaveData(objEntity As BLICarCompanyInfo) As Long Implements IPropertyInspector.SaveData
        ' Forwards the entity to BLICarCompanyInfo.SaveData without a Try block, so exceptions are
        ' not wrapped.
        Return (New BLICarCompanyInfo()).SaveData(objEntity)
    End Function

    Function DeleteData(clientId As Integer) As Long Implements IPropertyInspector.DeleteData
        ' Like the other BLICarCompanyInfo calls, this one has no exception wrapping.
        Return (New BLICarCompanyInfo()).DeleteData(clientId)
    End Function

    Function GetAllCompany(userId As Integer, clientId As Integer) As List(Of BLLookupItems) Implements IPropertyInspector.GetAllCompany
        Try
            ' Returns the company lookup items for the user and client through BLICarIntegration.
            Return (New BLICarIntegration()).GetAllCompany(userId, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCompany")
        End Try
    End Function

    Function GetAllWorkshops(userId As Integer, clientId As Integer, empressaId As String) As List(Of BLLookupItems) Implements IPropertyInspector.GetAllWorkshops
        Try
            ' empressaId is a string passed as is to narrow the workshops returned.
            Return (New BLICarIntegration()).GetAllWorkshops(userId, clientId, empressaId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllWorkshops")
        End Try
    End Function

    Function GetAllSectionWorkshops(userId As Integer, clientId As Integer) As List(Of BLLookupItems) Implements IPropertyInspector.GetAllSectionWorkshops
        Try
            ' Returns the section workshops for the user and client, with the usual fault
            ' handling.
            Return (New BLICarIntegration()).GetAllSectionWorkshops(userId, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllSectionWorkshops")
        End Try
    End Function

    Sub RefreshAllBrands(userId As Integer, clientId As Integer) Implements IPropertyInspector.RefreshAllBrands
        Try
            ' Call is needed because a VB statement cannot start with a parenthesised expression.
            ' Any value returned by GetAllBrands is discarded, since this Sub sends nothing back.
            Call (New BLICarIntegration()).GetAllBrands(userId, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "RefreshAllBrands")
        End Try
    End Sub

    Sub RefreshAllBrandsAssociate(userId As Integer, clientId As Integer) Implements IPropertyInspector.RefreshAllBrandsAssociate
        Try
            ' As in RefreshAllBrands, the business call runs only for its effect and any return
            ' value is dropped.
            Call (New BLICarIntegration()).GetAllBrandAssociates(userId, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "RefreshAllBrandsAssociate")
        End Try
    End Sub

    ''' <summary>
    ''' pageCount is ByRef and filled by the business layer. There is no Try block, so exceptions
    ''' are not wrapped.
    ''' </summary>
    Function GetResultsDescription(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, id As Int64, jtSorting As String) As List(Of BLPIResultDescription) Implements IPropertyInspector.GetResultsDescription
        Return (New BLPIResultDescription()).GetResultsDescription(jtStartIndex, jtPageSize, pageCount, id, jtSorting)
    End Function

    ''' <summary>
    ''' Stores a product result and returns the new Long from the business layer.
    ''' </summary>
    Function InsertResult(ProductResult As BLPIResultDescription) As Long Implements IPropertyInspector.InsertResult
        Dim resultId As Long
        ' The business object is created before the Try block, so an exception from its
        ' constructor is not wrapped by PIException.
        Dim objBLResultDescription As New BLPIResultDescription()
        Try
            resultId = objBLResultDescription.InsertProductResult(ProductResult)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertResult")
        End Try
        ' This line is reached only when InsertProductResult did not throw, so resultId always
        ' holds its value here.
        Return resultId
    End Function

    Function GetResultData(ResultId As Long) As BLPIResultDescription Implements IPropertyInspector.GetResultData
        ' Fetches one result by ResultId, with no exception wrapping.
        Return (New BLPIResultDescription()).GetResultData(ResultId)
    End Function

    Public Function UpdateResult(clientEntity As BLPIResultDescription) As String Implements IPropertyInspector.UpdateResult
        Dim Result As String
        Dim objBLResultDescription As New BLPIResultDescription()
        ' Both Catch clauses rethrow the exception unchanged. No PIException wrapping happens in
        ' this operation.
        Try
            Result = objBLResultDescription.UpdateResult(clientEntity)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' The delete result is a String from BLPIResultDescription. There is no Try block, so
    ''' exceptions are not wrapped.
    ''' </summary>
    Public Function DeleteResultData(ResultId As Long) As String Implements IPropertyInspector.DeleteResultData
        Return (New BLPIResultDescription()).DeleteResultData(ResultId)
    End Function

#End Region

#Region "Product Checklist Groups"

    ''' <summary>
    ''' This paged overload and the one taking a groupId both implement GetProductChecklistGroup,
    ''' and VB tells them apart by their parameter lists. pageCount is ByRef, and there is no
    ''' exception wrapping.
    ''' </summary>
    Function GetProductChecklistGroup(jtStartIndex As Int32, jtPageSize As Int32, ByRef pageCount As Int32, productId As Integer, jtSorting As String) As List(Of BLProductChecklistGroup) Implements IPropertyInspector.GetProductChecklistGroup
        Return (New BLProductChecklistGroup()).GetProductChecklistGroup(jtStartIndex, jtPageSize, pageCount, productId, jtSorting)
    End Function

    ''' <summary>
    ''' messageKey is ByRef, so the key the business layer sets comes back to the caller along with
    ''' the returned Long.
    ''' </summary>
    Function SaveProductChecklistGroup(ProductChecklist As BLProductChecklistGroup, ByRef messageKey As String) As Long Implements IPropertyInspector.SaveProductChecklistGroup
        Try
            Return (New BLProductChecklistGroup()).SaveProductChecklistGroup(ProductChecklist, messageKey)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveProductChecklistGroup")
        End Try
    End Function

    ''' <summary>
    ''' This overload returns a single group by its id, straight from BLProductChecklistGroup,
    ''' without a Try block.
    ''' </summary>
    Function GetProductChecklistGroup(groupId As Long) As BLProductChecklistGroup Implements IPropertyInspector.GetProductChecklistGroup
        Return (New BLProductChecklistGroup()).GetProductChecklistGroup(groupId)
    End Function

    Function DeleteProductChecklistGroup(groupId As Long) As Long Implements IPropertyInspector.DeleteProductChecklistGroup
        Try
            ' Deletes a product checklist group and returns the Long that BLProductChecklistGroup
            ' gives back.
            Return (New BLProductChecklistGroup()).DeleteProductChecklistGroup(groupId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteProductChecklistGroup")
        End Try
    End Function

#End Region

End Class
