Imports CH.Business
Imports PI.Business
Imports PI.Entity
Imports PI.Utilities
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.HttpContext
Imports System.ServiceModel.Web
Imports CH.ServiceContract
Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "PropertyInspector"

#Region "ObjectChecklist Settings"
    ''' <summary>
    ''' The start index, page size and sort string go to a new BLObject unchanged. RecordCount is
    ''' ByRef here and in the business call, so the total set there is what the caller reads after
    ''' return, alongside the page of rows. Each call builds its own BLObject, so this method shares
    ''' no state with the save or delete methods below.
    ''' </summary>
    Public Function GetObjectChecklistSettingsPaging(ProductID As Integer, ChecklistID As Integer, ObjectID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.ObjectChecklistSettings) Implements IPropertyInspector.GetObjectChecklistSettingsPaging
        Return New BLObject().GetObjectChecklistSettingsPaging(ProductID, ChecklistID, ObjectID, jtStartIndex, jtPageSize, jtSorting, RecordCount)

    End Function
    ''' <summary>
    ''' Returns the Long from BLObject.SaveObjectChecklistSetting unchanged. objData is not checked
    ''' here before it is handed on.
    ''' </summary>
    Public Function SaveObjectChecklistSetting(objData As PI.Entity.ObjectChecklistSettings) As Long Implements IPropertyInspector.SaveObjectChecklistSetting
        Return New BLObject().SaveObjectChecklistSetting(objData)
    End Function
    ''' <summary>
    ''' The Boolean comes straight from the business layer. ID is not range-checked, so a zero or
    ''' negative id reaches BLObject as is.
    ''' </summary>
    Public Function DeleteObjectChecklistSetting(ID As Long) As Boolean Implements IPropertyInspector.DeleteObjectChecklistSetting
        Return New BLObject().DeleteObjectChecklistSetting(ID)

    End Function
#End Region

#Region "Contact"
    ''' <summary>
    ''' The contract takes the business type BLContacts itself, so the object received over the
    ''' service is the one a new BLContacts instance inserts. The Long result passes through
    ''' untouched.
    ''' </summary>
    Public Function InsertContact(pEntityContactDetails As Business.BLContacts) As Long Implements IPropertyInspector.InsertContact
        Return New BLContacts().InsertContact(pEntityContactDetails)
    End Function
    ''' <summary>
    ''' Works like InsertContact but routes to UpdateContact. Which record is changed depends only
    ''' on the data carried inside pEntityContactDetails.
    ''' </summary>
    Public Function UpdateContact(pEntityContactDetails As Business.BLContacts) As Long Implements IPropertyInspector.UpdateContact
        Return New BLContacts().UpdateContact(pEntityContactDetails)
    End Function
    ''' <summary>
    ''' Routes to DeletePIContact, not to a method named DeleteContact, and returns its Long as is.
    ''' </summary>
    Public Function DeleteContact(pContactId As Long) As Long Implements IPropertyInspector.DeleteContact
        Return New BLContacts().DeletePIContact(pContactId)
    End Function
    ''' <summary>
    ''' Routes to CheckDuplicationPIContact. The name, the id of the contact being edited, the type
    ''' and the parent id keep the same order. The caller reads the returned Long, because nothing
    ''' here turns it into a yes or no.
    ''' </summary>
    Public Function CheckDuplicationContact(p_strContactName As String, p_intContactId As Long, p_strType As String, pParentID As Long) As Long Implements IPropertyInspector.CheckDuplicationContact
        Return New BLContacts().CheckDuplicationPIContact(p_strContactName, p_intContactId, p_strType, pParentID)
    End Function
    ''' <summary>
    ''' Arguments reach GetPagingContact in the same order they arrive. recordCount is ByRef all the
    ''' way down, so the caller gets back the total that the business layer sets.
    ''' </summary>
    Public Function GetContactsPagingData(p_intParentId As Long, p_strType As String, p_intContactId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLContacts) Implements IPropertyInspector.GetContactsPagingData
        Return New BLContacts().GetPagingContact(p_intParentId, p_strType, p_intContactId, pageIndex, pageSize, recordCount, filterCondition)
    End Function
#End Region

#Region "Client"

    Public Function GetAllClients() As List(Of BLClients) Implements IPropertyInspector.GetAllClients
        Return New BLClients().GetAllClients()
    End Function
    ''' <summary>
    ''' The Integer id is forwarded unchanged, and the String code comes back exactly as BLClients
    ''' produces it.
    ''' </summary>
    Public Function GetCLientCode(clientId As Integer) As String Implements IPropertyInspector.GetCLientCode
        Return New BLClients().GetCLientCode(clientId)
    End Function
    Public Function GetClientsLookup(searchText As String) As List(Of BLClients) Implements IPropertyInspector.GetClientsLookup
        Return New BLClients().GetClientsLookup(searchText)
    End Function
    ''' <summary>
    ''' This is one of two update paths for a client. It reports its outcome only through the
    ''' returned String, while UpdateClientData below returns a Long plus a message key.
    ''' </summary>
    Public Function UpdateClients(clientEntity As BLClients) As String Implements IPropertyInspector.UpdateClients
        Return New BLClients().UpdateClients(clientEntity)

    End Function

    ''' <summary>
    ''' messageKey is ByRef in both signatures, so a key set by BLClients.UpdateClientData flows
    ''' back to the service caller together with the Long result.
    ''' </summary>
    Public Function UpdateClientData(client As BLClients, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateClientData
        Return New BLClients().UpdateClientData(client, messageKey)

    End Function
    Public Function GetClient(clientID As Long) As List(Of BLClients) Implements IPropertyInspector.GetClient
        Return New BLClients().GetClient(clientID)
    End Function
    ''' <summary>
    ''' The seven Boolean flags, the three id filters, the search text and the paging values are
    ''' forwarded positionally in the same order. The filter string is spelled filterContition here,
    ''' and it is its position, not its name, that binds it on the business side.
    ''' </summary>
    Public Function FilteredClients(ClientCode As Boolean, ClientName As Boolean, Mobile As Boolean, Phone As Boolean, NIF As Boolean, Fax As Boolean, Email As Boolean, EmployeeId As Integer, ClientTypeId As Integer, PerfilOfClientId As Integer, Searchtext As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClients) Implements IPropertyInspector.FilteredClients
        Return New BLClients().FilteredClients(ClientCode, ClientName, Mobile, Phone, NIF, Fax, Email, EmployeeId, ClientTypeId, PerfilOfClientId, Searchtext, pageIndex, pageSize, recordCount, filterContition)
    End Function
    ''' <summary>
    ''' Passes the client id along with the code so the business check can take that client into
    ''' account. The Integer result is returned without interpretation.
    ''' </summary>
    Public Function CheckDuplicationForClientcode(description As String, clientId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForClientcode
        Return New BLClients().CheckDuplicationForClientCode(description, clientId)
    End Function
    ''' <summary>
    ''' Routes to CheckDuplicateForClientName, whose name differs from this contract member. The
    ''' arguments and the result are unchanged.
    ''' </summary>
    Public Function CheckDuplicationForClientName(descClientName As String, clientId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForClientName
        Return New BLClients().CheckDuplicateForClientName(descClientName, clientId)
    End Function
    ''' <summary>
    ''' The client and its address travel together in one call to the business layer. This method
    ''' does not split them into separate inserts.
    ''' </summary>
    Public Function InsertClientDetailsandAddress(entityclient As BLClients, entityclientaddress As BLClientAddress) As Integer Implements IPropertyInspector.InsertClientDetailsandAddress
        Return New BLClients().InsertClientDetailsandAddress(entityclient, entityclientaddress)
    End Function

    ''' <summary>
    ''' This is the message-key variant of InsertClientDetailsandAddress. messageKey is ByRef, so a
    ''' key set by InsertClientData reaches the caller with the Integer result.
    ''' </summary>
    Public Function InsertClientData(client As BLClients, clientAddress As BLClientAddress, ByRef messageKey As String) As Integer Implements IPropertyInspector.InsertClientData
        Return New BLClients().InsertClientData(client, clientAddress, messageKey)
    End Function
    Public Function DeleteClientDetailsandAddress(clientID As Long) As String Implements IPropertyInspector.DeleteClientDetailsandAddress
        Return New BLClients().DeleteClientDetailsandAddress(clientID)
    End Function
    ''' <summary>
    ''' This is a plain paging call with no extra filters beyond the condition string. recordCount
    ''' is ByRef, so the total set by GetClientsPagingData comes back to the caller.
    ''' </summary>
    Public Function GetClientsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of BLClients) Implements IPropertyInspector.GetClientsPagingData
        Return New BLClients().GetClientsPagingData(pageIndex, pageSize, recordCount, filterContition)

    End Function
#End Region

#Region "EmployeeBasic"
    ''' <summary>
    ''' enterpriseId is the only filter, and it is forwarded unchanged.
    ''' </summary>
    Public Function GetAllEmployeeDetails(enterpriseId As Integer) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetAllEmployeeDetails
        Return New BLEmployeeBasics().GetAllEmployeeDetails(enterpriseId)
    End Function
    Public Function GetEmployeesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetEmployeesPagingData
        Return New BLEmployeeBasics().GetEmployeesPagingData(pageIndex, pageSize, recordCount, filterCondition)

    End Function

    ''' <summary>
    ''' ProductId and DelegationId are appended after the usual paging arguments in the same order.
    ''' recordCount is ByRef, so the total comes back to the caller.
    ''' </summary>
    Public Function GetTechnicoPagingData(pageIndex As System.Int32, pageSize As System.Int32, ByRef recordCount As System.Int32, filterCondition As System.String, ProductId As Integer, DelegationId As Integer) As List(Of BLEmployeeBasics) Implements ServiceContract.IPropertyInspector.GetTechnicoPagingData
        Return New BLEmployeeBasics().GetTechnicoPagingData(pageIndex, pageSize, recordCount, filterCondition, ProductId, DelegationId)
    End Function
    Public Function InsertEmployeeBasic(entityEmployee As BLEmployeeBasics) As Integer Implements IPropertyInspector.InsertEmployeeBasic
        ' Maps onto InsertEmployeeDetails. The Integer result is returned as is.
        Return New BLEmployeeBasics().InsertEmployeeDetails(entityEmployee)
    End Function
    Public Function UpdateEmployeeBasic(Entity As BLEmployeeBasics) As String Implements IPropertyInspector.UpdateEmployeeBasic
        ' Maps onto UpdateEmployeeDetails and returns its String unchanged.
        Return New BLEmployeeBasics().UpdateEmployeeDetails(Entity)
    End Function


    ''' <summary>
    ''' Keeps the spelling UpdatExternalEmployeeBasic on both the contract and the business side, so
    ''' renaming one side breaks the link to the other.
    ''' </summary>
    Public Function UpdatExternalEmployeeBasic(Entity As BLEmployeeBasics) As String Implements IPropertyInspector.UpdatExternalEmployeeBasic
        Return New BLEmployeeBasics().UpdatExternalEmployeeBasic(Entity)

    End Function
    Public Function UpdateEmployeeSignatureImage(entityEmployee As BLEmployeeBasics) As Integer Implements IPropertyInspector.UpdateEmployeeSignatureImage
        Return New BLEmployeeBasics().UpdateEmployeeSignatureImage(entityEmployee)
    End Function
    Public Function GetEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetEmployeeDetails
        Return New BLEmployeeBasics().GetEmployeeDetails(EmployeeId)
    End Function
    Public Function GetExternalEmployeeDetails(EmployeeId As Long) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetExternalEmployeeDetails
        Return New BLEmployeeBasics().GetExternalEmployeeDetails(EmployeeId)
    End Function
    Public Function GetPasswordHistory(EmployeeId As Long) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetPasswordHistory
        Return New BLEmployeeBasics().GetPasswordHistory(EmployeeId)
    End Function

    Public Function DeleteEmployeeDetails(EmployeeId As Long) As String Implements IPropertyInspector.DeleteEmployeeDetails
        Return New BLEmployeeBasics().DeleteEmployeeDetails(EmployeeId)
    End Function

    ''' <summary>
    ''' This is the first of four duplicate checks with one shape: a value plus EmployeeId,
    ''' forwarded as is, with the Integer result returned without interpretation. The name, user
    ''' name and email checks below follow the same pattern.
    ''' </summary>
    Public Function CheckDuplicateEmployeeCode(EmployeeCode As String, EmployeeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicateEmployeeCode
        Return New BLEmployeeBasics().CheckDuplicateEmployeeCode(EmployeeCode, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeName(EmployeeName As String, EmployeeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicateEmployeeName
        Return New BLEmployeeBasics().CheckDuplicateEmployeeName(EmployeeName, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeUserName(UserName As String, EmployeeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicateEmployeeUserName
        Return New BLEmployeeBasics().CheckDuplicateEmployeeUserName(UserName, EmployeeId)
    End Function
    Public Function CheckDuplicateEmployeeEmail(EmployeeEmail As String, EmployeeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicateEmployeeEmail
        Return New BLEmployeeBasics().CheckDuplicateEmployeeEmail(EmployeeEmail, EmployeeId)
    End Function
    Public Function GetEmployeeForclients() As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetEmployeeForClients
        ' Routes to GetEmployeeForCleints, spelled that way in BLEmployeeBasics.
        Return New BLEmployeeBasics().GetEmployeeForCleints()
    End Function
    Public Function GetEmployeeForPIClients() As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetEmployeeForPIClients
        Return New BLEmployeeBasics().GetEmployeeForPIClients()
    End Function
    ''' <summary>
    ''' The call is made on BLEmployeeBasics, but the result type is List(Of BLEmployeeAddress). The
    ''' Region and Service lists are passed by reference to the same list objects, and recordCount
    ''' is ByRef.
    ''' </summary>
    Public Function FilterEmployeeBasic(EmpCode As String, UserName As String, EmpName As String, DesignationId As Integer, Sex As String, Region As List(Of Integer), Service As List(Of Integer), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress) Implements IPropertyInspector.FilterEmployeeBasic
        Return New BLEmployeeBasics().FilterEmployeeBasic(EmpCode, UserName, EmpName, DesignationId, Sex, Region, Service, pageIndex, pageSize, recordCount, filterContition)
    End Function
    Public Function GetAllEmployeeEmailId() As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetAllEmployeeEmailId
        Return New BLEmployeeBasics().GetAllEmployeeEmailId()
    End Function

    Public Function GetEmployeeFromClient(pEmployeeId As Integer) As Integer Implements IPropertyInspector.GetEmployeeFromClient
        Return New BLEmployeeBasics().GetEmployeeFromClient(pEmployeeId)
    End Function


    Public Function GetEmployeeEmailId(EmployeeId As Integer) As String Implements IPropertyInspector.GetEmployeeEmailId
        Return New BLEmployeeBasics().GetEmployeeEmailId(EmployeeId)
    End Function
    Public Function GetEmployeePermissionId(EmployeeId As Integer) As Integer Implements IPropertyInspector.GetEmployeePermissionId
        Return New BLEmployeeBasics().GetEmployeePermissionId(EmployeeId)
    End Function
    Public Function GetDesignationType(Designationid As Integer) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetDesignationType
        Return New BLEmployeeBasics().GetDesignationType(Designationid)
    End Function

    ''' <summary>
    ''' Unlike the neighbouring lookups, EmployeeId is a String here and is passed on without
    ''' conversion.
    ''' </summary>
    Public Function GetEmployeeLoginDetail(EmployeeId As String) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetEmployeeLoginDetail
        Return New BLEmployeeBasics().GetEmployeeLoginDetail(EmployeeId)
    End Function

    ''' <summary>
    ''' The lookup goes to BLEmployeeServices, not BLEmployeeBasics. The list of service ids goes in
    ''' and a list of employee ids comes back.
    ''' </summary>
    Public Function GetEmployeeIdsForServices(ServiceIds As List(Of Integer)) As List(Of Integer) Implements IPropertyInspector.GetEmployeeIdsForServices
        Return New BLEmployeeServices().GetEmployeeIdsForServices(ServiceIds)
    End Function


    Public Function GetAllTechnicoFortheSelectedProducts(ServiceIds As List(Of Integer)) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetAllTechnicoFortheSelectedProducts
        ' Called through the type name BLEmployeeBasics, so no business instance is created for
        ' this lookup.
        Return BLEmployeeBasics.GetAllTechnicoFortheSelectedProducts(ServiceIds)
    End Function

    Public Function GetAllTechnicoForProductAndDelegation(ServiceIds As List(Of Integer), delegationAddressId As Integer) As List(Of BLEmployeeBasics) Implements IPropertyInspector.GetAllTechnicoForProductAndDelegation
        Return New BLEmployeeBasics().GetAllTechnicoForProductAndDelegation(ServiceIds, delegationAddressId)
    End Function


    ''' <summary>
    ''' The last two arguments of SendUserPassword are fixed at 0, so callers of this endpoint
    ''' cannot set them.
    ''' </summary>
    Public Function PasswordSendEmail(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String) As Boolean Implements IPropertyInspector.PasswordSendEmail
        Return New EmailBusiness().SendUserPassword(sNewPassword, sToUserName, sToLoginId, sToEmailId, 0, 0)
    End Function


    ''' <summary>
    ''' clientId and languageId are narrowed with CInt, while entityId and contactId stay Long. A
    ''' clientId of 3000000000, for example, is above Integer.MaxValue (2147483647), so CInt raises
    ''' OverflowException before any email call is made. An empty string is passed in the seventh
    ''' position. Omitted optionals arrive as 0.
    ''' </summary>
    Public Function SendExternalUserPassword(sNewPassword As String, sToUserName As String, sToLoginId As String, sToEmailId As String, Optional entityId As Long = 0, Optional clientId As Long = 0, Optional ByVal languageId As Long = 0, Optional contactId As Long = 0) As Long Implements IPropertyInspector.SendExternalUserPassword
        Return New CH.Business.EmailBusiness().SendExternalUserPassword(sNewPassword, sToUserName, sToLoginId, sToEmailId, entityId, CInt(clientId), "", CInt(languageId), contactId)
    End Function


    ''' <summary>
    ''' Returns a single BLLicenseInfo rather than a list, straight from GetUserLicenseInfo.
    ''' </summary>
    Public Function GetUserLicenseInfo(userId As Integer) As CH.Business.BLLicenseInfo Implements IPropertyInspector.GetUserLicenseInfo
        Return New BLLicenseInfo().GetUserLicenseInfo(userId)
    End Function

    Public Function GetClientLicenseInfo(clientId As Integer) As BLLicenseInfo Implements IPropertyInspector.GetClientLicenseInfo
        Return New BLLicenseInfo().GetClientLicenseInfo(clientId)
    End Function


    ''' <summary>
    ''' A single entry point handles both save and update; which one happens is decided inside
    ''' BLLicenseInfo from the data passed in.
    ''' </summary>
    Public Function SaveORUpdateLicenseInfo(data As BLLicenseInfo) As Integer Implements IPropertyInspector.SaveORUpdateLicenseInfo
        Return New BLLicenseInfo().SaveORUpdateLicenseInfo(data)
    End Function

    ''' <summary>
    ''' The argument order equipmentId, userEquipmentId, employeeId is kept as is. Swapping them
    ''' would silently check a different combination, since all three are Integer.
    ''' </summary>
    Public Function CheckDuplicateUserEquipment(equipmentId As Integer, userEquipmentId As Integer, employeeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicateUserEquipment
        Return New UserEquipments().CheckDuplicateUserEquipment(equipmentId, userEquipmentId, employeeId)
    End Function

    ''' <summary>
    ''' Routes to GetUserEquipments, which has a shorter name than this contract member.
    ''' </summary>
    Public Function GetUserEquipmentsInfo(userId As Integer, userEquipmentId As Integer) As List(Of UserEquipments) Implements IPropertyInspector.GetUserEquipmentsInfo
        Return New UserEquipments().GetUserEquipments(userId, userEquipmentId)
    End Function

    ''' <summary>
    ''' Keeps the spelling SaveORUpdateUserEqipment on both sides, and whether a save or an update
    ''' happens is decided inside UserEquipments.
    ''' </summary>
    Public Function SaveORUpdateUserEqipment(data As UserEquipments) As Integer Implements IPropertyInspector.SaveORUpdateUserEqipment
        Return New UserEquipments().SaveORUpdateUserEqipment(data)
    End Function

    Public Function DeleteUserEquipments(userEquipmentId As Integer) As Boolean Implements IPropertyInspector.DeleteUserEquipments
        Return New UserEquipments().DeleteUserEquipments(userEquipmentId)
    End Function
    ''' <summary>
    ''' The userId comes after the paging arguments here. recordCount is ByRef, so the total set by
    ''' the business layer returns to the caller.
    ''' </summary>
    Public Function GetPagingUserEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, userId As Integer) As List(Of UserEquipments) Implements IPropertyInspector.GetPagingUserEquipment
        Return New UserEquipments().GetPagingUserEquipment(pageIndex, pageSize, recordCount, filterCondition, userId)
    End Function

    ''' <summary>
    ''' A WebFaultException(Of ExceptionContainer) is already in the service fault shape, so it is
    ''' rethrown without rewrapping. Any other exception is turned into a fault by
    ''' ExceptionContainer.PIException and labelled with the operation name. The specific catch must
    ''' stay above the general one, or the general clause would take every exception and wrap it.
    ''' </summary>
    Public Function UpdateEmployeeDetailsOthers(loginUserId As Integer, employeedId As Integer, PackageCode As String, InvoiceSeries As String) As Long Implements IPropertyInspector.UpdateEmployeeDetailsOthers
        Try
            Return New BLEmployeeBasics().UpdateEmployeeDetailsOthers(loginUserId, employeedId, PackageCode, InvoiceSeries)
        Catch wfException As WebFaultException(Of ExceptionContainer)
            Throw wfException
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateEmployeeOthersDetail")
        End Try
    End Function

    ''' <summary>
    ''' False is passed as the last argument of BLUsers.GeneratePassword, so this endpoint cannot
    ''' request the other mode. Errors are handled like UpdateEmployeeDetailsOthers, labelled
    ''' "GeneratePassword".
    ''' </summary>
    Public Function GeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, NewPassword As String, languageId As Integer, adminLogin As Boolean) As String Implements IPropertyInspector.GeneratePassword
        Try
            Return New BLUsers().GeneratePassword(userId, clientId, verticalId, NewPassword, languageId, adminLogin, False)
        Catch wfException As WebFaultException(Of ExceptionContainer)
            Throw wfException
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GeneratePassword")
        End Try
    End Function

    ''' <summary>
    ''' Uses the same fault handling as GeneratePassword, labelled "CheckExistingPassword".
    ''' adminLogin is forwarded so the business check can tell admin logins apart.
    ''' </summary>
    Public Function CheckExistingPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean Implements IPropertyInspector.CheckExistingPassword
        Try
            Return New BLUsers().CheckExistingPassword(userId, password, adminLogin)
        Catch wfException As WebFaultException(Of ExceptionContainer)
            Throw wfException
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckExistingPassword")
        End Try
    End Function

    ''' <summary>
    ''' Checks the password against stored history rather than the current value. It uses the same
    ''' fault pattern, labelled "CheckHistoryPassword".
    ''' </summary>
    Public Function CheckHistoryPassword(userId As Integer, password As String, adminLogin As Boolean) As Boolean Implements IPropertyInspector.CheckHistoryPassword
        Try
            Return New BLUsers().CheckHistoryPassword(userId, password, adminLogin)
        Catch wfException As WebFaultException(Of ExceptionContainer)
            Throw wfException
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckHistoryPassword")
        End Try
    End Function

    ''' <summary>
    ''' Returns one BLEmployeeBasics for the user; there is no exception wrapping here, unlike the
    ''' password methods above.
    ''' </summary>
    Public Function GetERPUserNameAndPassword(userId As Integer) As BLEmployeeBasics Implements IPropertyInspector.GetERPUserNameAndPassword
        Return New BLEmployeeBasics().GetERPUserNameAndPassword(userId)
    End Function

    Public Function UpdateERPUserNameAndPassword(entity As BLEmployeeBasics) As Long Implements IPropertyInspector.UpdateERPUserNameAndPassword
        Return New BLEmployeeBasics().UpdateERPUserNameAndPassword(entity)
    End Function
#End Region

#Region "EmployeeAddress"

    ''' <summary>
    ''' This and GetEmployeeAddressPagingData below take the same paging arguments but call
    ''' different business methods. Switching between them changes which query runs, not the paging
    ''' contract.
    ''' </summary>
    Public Function GetEmployeeAddress(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLEmployeeAddress) Implements IPropertyInspector.GetEmployeeAddress
        Return New BLEmployeeAddress().GetEmployeeAddress(pageIndex, pageSize, recordCount, filterContition)
    End Function

    Public Function GetEmployeeAddressPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress) Implements IPropertyInspector.GetEmployeeAddressPagingData
        Return New BLEmployeeAddress().GetEmployeeAddressPagingData(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    Public Function InsertEmployeeAddress(EmployeeAddress As BLEmployeeAddress) As Integer Implements IPropertyInspector.InsertEmployeeAddress
        Return New BLEmployeeAddress().InsertEmployeeAddress(EmployeeAddress)
    End Function

    Public Function UpdateEmployeeAddress(Entity As BLEmployeeAddress) As String Implements IPropertyInspector.UpdateEmployeeAddress
        Return New BLEmployeeAddress().UpdateEmployeeAddress(Entity)
    End Function


    ''' <summary>
    ''' Despite the name, this only reads. It fetches the addresses for EmployeeId so they can be
    ''' edited.
    ''' </summary>
    Public Function EditEmployeeAddress(EmployeeId As Long) As List(Of BLEmployeeAddress) Implements IPropertyInspector.EditEmployeeAddress
        Return New BLEmployeeAddress().EditEmployeeAddress(EmployeeId)
    End Function

    ''' <summary>
    ''' The delete is keyed on EmployeeId, not on an address id.
    ''' </summary>
    Public Function DeleteEmployeeAddress(EmployeeId As Long) As String Implements IPropertyInspector.DeleteEmployeeAddress
        Return New BLEmployeeAddress().DeleteEmployeeAddress(EmployeeId)
    End Function

#End Region

#Region "EmployeeRegion"

    Public Function GetEmployeeRegion(EmployeeId As Integer) As List(Of BLEmployeeRegions) Implements IPropertyInspector.GetEmployeeRegion
        Return New BLEmployeeRegions().GetEmployeeRegion(EmployeeId)
    End Function

    ''' <summary>
    ''' The whole list is handed over in one call, and a single Integer comes back for the batch.
    ''' </summary>
    Public Function InsertEmployeeRegion(EmployeeRegion As List(Of BLEmployeeRegions)) As Integer Implements IPropertyInspector.InsertEmployeeRegion
        Return New BLEmployeeRegions().InsertEmployeeRegion(EmployeeRegion)
    End Function

    Public Function UpdateEmployeeRegion(Entity As BLEmployeeRegions) As String Implements IPropertyInspector.UpdateEmployeeRegion
        Return New BLEmployeeRegions().UpdateEmployeeRegion(Entity)
    End Function

    Public Function EditEmployeeRegion(EmployeeId As Long) As List(Of BLEmployeeRegions) Implements IPropertyInspector.EditEmployeeRegion
        Return New BLEmployeeRegions().EditEmployeeRegion(EmployeeId)
    End Function

    ''' <summary>
    ''' Like DeleteEmployeeAddress, this is keyed on EmployeeId rather than on a region row id.
    ''' </summary>
    Public Function DeleteEmployeeRegion(EmployeeId As Long) As String Implements IPropertyInspector.DeleteEmployeeRegion
        Return New BLEmployeeRegions().DeleteEmployeeRegion(EmployeeId)
    End Function

#End Region

#Region "EmployeeServices"

    Public Function GetEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices) Implements IPropertyInspector.GetEmployeeService
        Return New BLEmployeeServices().GetEmployeeService(EmployeeId)
    End Function

    Public Function InsertEmployeeService(EmployeeService As List(Of BLEmployeeServices)) As Integer Implements IPropertyInspector.InsertEmployeeService
        Return New BLEmployeeServices().InsertEmployeeService(EmployeeService)
    End Function

    Public Function UpdateEmployeeService(Entity As BLEmployeeServices) As String Implements IPropertyInspector.UpdateEmployeeService
        Return New BLEmployeeServices().UpdateEmployeeService(Entity)
    End Function

    Public Function EditEmployeeService(EmployeeId As Long) As List(Of BLEmployeeServices) Implements IPropertyInspector.EditEmployeeService
        Return New BLEmployeeServices().EditEmployeeService(EmployeeId)
    End Function

    ''' <summary>
    ''' A notification is pushed with the tag "ITSM" before the services are deleted, and its return
    ''' value is discarded. If that push throws, DeleteEmployeeService is never reached, so no
    ''' services are removed.
    ''' </summary>
    Public Function DeleteEmployeeService(EmployeeId As Long) As String Implements IPropertyInspector.DeleteEmployeeService
        Call New BLNotifications().PushNotificationInternalTables(EmployeeId, "ITSM")
        Return New BLEmployeeServices().DeleteEmployeeService(EmployeeId)
    End Function

    'EmployeeIds parameter passing as string instead of List
    Public Function GetMultipleEmployeeServices(EmployeeIds As String) As List(Of BLEmployeeServices) Implements IPropertyInspector.GetMultipleEmployeeServices
        ' The business layer receives the converted list of integers, not the raw string. A string
        ' that Deserialize cannot turn into that list stops the call before BLEmployeeServices is
        ' reached.
        Dim EmployeeId = Deserialize(Of List(Of Integer))(EmployeeIds)
        Return New BLEmployeeServices().GetMultipleEmployeeServices(EmployeeId)

    End Function

#End Region

#Region "ClientsAddress"
    Public Function GetAllClientAddress(clientId As Integer) As List(Of BLClientAddress) Implements IPropertyInspector.GetAllClientAddress
        Return New BLClientAddress().GetAllClientAddress(clientId)
    End Function

    Public Function InsertClientAddress(clientEntity As BLClientAddress) As String Implements IPropertyInspector.InsertClientAddress
        Return New BLClientAddress().InsertClientAddress(clientEntity)
    End Function
    Public Function UpdateClientAddress(clientEntity As BLClientAddress) As String Implements IPropertyInspector.UpdateClientAddress
        Return New BLClientAddress().UpdateClientAddress(clientEntity)
    End Function
    Public Function GetClientAddress(clientAddressID As Long) As List(Of BLClientAddress) Implements IPropertyInspector.GetClientAddress
        Return New BLClientAddress().GetClientAddress(clientAddressID)
    End Function
    ''' <summary>
    ''' When clientid is omitted it arrives as 0 and is passed on as such.
    ''' </summary>
    Public Function DeleteClientAddress(clientaddressID As Long, Optional clientid As Long = 0) As String Implements IPropertyInspector.DeleteClientAddress
        Return New BLClientAddress().DeleteClientAddress(clientaddressID, clientid)
    End Function

    ''' <summary>
    ''' The extra parentheses around the call do not change the result; the dependency list is
    ''' returned as built.
    ''' </summary>
    Public Function CheckDependencyForClientaddress(clientaddressId As Integer) As System.Collections.Generic.List(Of BLClientAddress) Implements IPropertyInspector.CheckDependencyForClientaddress
        Return (New BLClientAddress().CheckDependencyForClientaddress(clientaddressId))
    End Function
    ''' <summary>
    ''' ismainaddress is passed with the address id so the business layer can set or clear the
    ''' main-address flag.
    ''' </summary>
    Public Function UpdateClientAddressforMainAddress(clientaddresId As Integer, ismainaddress As Boolean) As Integer Implements IPropertyInspector.UpdateClientAddressforMainAddress
        Return New BLClientAddress().UpdateClientAddressforMainAddress(clientaddresId, ismainaddress)
    End Function

    ''' <summary>
    ''' ClientId narrows the page to one client's addresses. recordCount is ByRef and carries the
    ''' total back.
    ''' </summary>
    Public Function GetClientsAddressPagingData(ClientId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLClientAddress) Implements IPropertyInspector.GetClientsAddressPagingData
        Return New BLClientAddress().GetClientsAddressPagingData(ClientId, pageIndex, pageSize, recordCount, filterCondition)
    End Function

#End Region

#Region "ClientProjects"
    Public Function GetProjectsForClients(clientid As Integer) As List(Of BLClientProjects) Implements IPropertyInspector.GetProjectsForClients
        Return New BLClientProjects().GetProjectsForClients(clientid)
    End Function
#End Region

#Region "Project Object"
    ''' <summary>
    ''' Like the rest of the project-object region, this calls a member through its type name, so no
    ''' business instance is created.
    ''' </summary>
    Public Function GetProjectGO(ProjectId As Integer, ParentId As Integer) As List(Of BLProjectObjects) Implements IPropertyInspector.GetProjectGO
        Return BLProjectObjects.GetProjectGO(ProjectId, ParentId)
    End Function
    Public Function InsertProjectObjectsEstablishment(lstProjectObjectEstablishment As List(Of BLProjectObjects)) As Boolean Implements IPropertyInspector.InsertProjectObjectsEstablishment
        Return BLProjectObjects.InsertProjectObjectsEstablishment(lstProjectObjectEstablishment)
    End Function

    ''' <summary>
    ''' The objects and their attribute values travel in one call, and the Long result comes back
    ''' unchanged.
    ''' </summary>
    Public Function InsertProjectObject(entityProjectObjects As List(Of BLProjectObjects), ProjectGOorObjectAttributeValues As List(Of BLProjectObjectAttributes)) As Long Implements IPropertyInspector.InsertProjectObject
        Return BLProjectObjects.InsertProjectObjects(entityProjectObjects, ProjectGOorObjectAttributeValues)
    End Function

    Public Function GetProjectObjectForBulkcreate(ProejctObjectId As Long) As List(Of BLProjectObjects) Implements IPropertyInspector.GetProjectObjectForBulkcreate
        Return BLProjectObjects.GetProjectObjectForBulkcreate(ProejctObjectId)
    End Function

    Public Function GetGOAttributesAndValues() As List(Of BLProjectObjectAttributes) Implements IPropertyInspector.GetGOAttributesAndValues
        Return BLProjectObjectAttributes.GetGOAttributesAndValues()
    End Function

    Public Function GetProjectOutrosElements(ProjectObjectId As Integer) As List(Of BLProjectOutrosElements) Implements IPropertyInspector.GetProjectOutrosElements
        Return BLProjectOutrosElements.GetProjectOutrosElements(ProjectObjectId)
    End Function

    Public Function GetAttributeValues(ProjectObjectId As Integer) As List(Of BLProjectObjectAttributes) Implements IPropertyInspector.GetAttributeValues
        Return BLProjectObjectAttributes.GetAttributeValues(ProjectObjectId)
    End Function

    ''' <summary>
    ''' Updates one object together with a list of its attributes.
    ''' </summary>
    Public Function UpdateProjectObject(entityProjectObject As BLProjectObjects, entityProjectObjects As List(Of BLProjectObjectAttributes)) As Integer Implements IPropertyInspector.UpdateProjectObject
        Return BLProjectObjects.UpdateProjectObject(entityProjectObject, entityProjectObjects)
    End Function

    ''' <summary>
    ''' Uses the single-argument overload of BLProjectObjects.UpdateProjectObject, so no attribute
    ''' list is sent.
    ''' </summary>
    Public Function UpdateProjectObjectData(data As BLProjectObjects) As Integer Implements IPropertyInspector.UpdateProjectObjectData
        Return BLProjectObjects.UpdateProjectObject(data)
    End Function
    Public Function UpdateProjectOutrosElements(entityProjectObject As BLProjectOutrosElements) As Integer Implements IPropertyInspector.UpdateProjectOutrosElements
        Return BLProjectOutrosElements.UpdateProjectOutrosElements(entityProjectObject)
    End Function

    ''' <summary>
    ''' The attribute ids and values, the service ids, and both to-be-deleted id lists are forwarded
    ''' as separate lists. How they line up with each other is handled inside
    ''' BLProjectObjectPropagate. Idade, Aream2 and TipologiaId are passed on as strings.
    ''' </summary>
    Public Function SavePropagate(ObjectAttributeIds As List(Of Integer), ObjectAttributeValues As List(Of String), ParentId As Integer, IsRelatoria As Boolean, ServicesIds As List(Of Integer), TobeDeletingObjectAttributeIds As List(Of Integer), TobeDeletingServiceIds As List(Of Integer), Idade As String, Aream2 As String, TipologiaId As String) As Integer Implements IPropertyInspector.SavePropagate
        Return BLProjectObjectPropagate.SavePropagate(ObjectAttributeIds, ObjectAttributeValues, ParentId, IsRelatoria, ServicesIds, TobeDeletingObjectAttributeIds, TobeDeletingServiceIds, Idade, Aream2, TipologiaId)
    End Function


    Public Function GetParentAddress(ProjectObjectId As Integer) As List(Of BLProjectObjectParent) Implements IPropertyInspector.GetParentAddress
        Return BLProjectObjectParent.GetParentAddress(ProjectObjectId)
    End Function

    ''' <summary>
    ''' An Integer optional declared as Nothing takes the value 0, and a String optional declared as
    ''' Nothing is a null reference. Omitting NaturezaId, for example, sends 0, while omitting Idade
    ''' sends a null string.
    ''' </summary>
    Public Function UpdateProjectObjectAtrributes(ProjectObjectId As Integer, ObjectName As String, Optional NaturezaId As Integer = Nothing, Optional TypologiaId As Integer = Nothing, Optional Idade As String = Nothing, Optional Area As String = Nothing, Optional relatoriotypeid As Integer = Nothing) As Integer Implements IPropertyInspector.UpdateProjectObjectAtrributes
        Return BLProjectObjects.UpdateProjectObjectAtrributes(ProjectObjectId, ObjectName, NaturezaId, TypologiaId, Idade, Area, relatoriotypeid)
    End Function

    ''' <summary>
    ''' Sends 0, 0, Nothing, Nothing, 0 for the optional values. That is the same as calling
    ''' UpdateProjectObjectAtrributes with only the id and name, since the Nothing defaults there
    ''' also become 0 for the Integers and null for the Strings.
    ''' </summary>
    Public Function UpdateProjectObjectName(ProjectObjectId As Integer, ObjectName As String) As Integer Implements IPropertyInspector.UpdateProjectObjectName
        Return BLProjectObjects.UpdateProjectObjectAtrributes(ProjectObjectId, ObjectName, 0, 0, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' Returns contacts as the business type BLContacts, matching the contact region above, through
    ''' a shared member of BLProjectObjects.
    ''' </summary>
    Public Function GetContactsProjectObjects(pProjectObjectId As Integer) As List(Of Business.BLContacts) Implements IPropertyInspector.GetContactsProjectObjects
        Return BLProjectObjects.GetContactsProjectObjects(pProjectObjectId)
    End Function

#End Region

#Region "Coverage values"
    Public Function GetCoverageValues(pProjectObjectId As Integer) As List(Of BLCoverageValues) Implements IPropertyInspector.GetCoverageValues
        Return BLCoverageValues.GetCoverageValues(pProjectObjectId)
    End Function

    ''' <summary>
    ''' The whole list is inserted in one call, and a Boolean reports the outcome.
    ''' </summary>
    Public Function InsertCoverageValues(lstCoverageValues As List(Of BLCoverageValues)) As Boolean Implements IPropertyInspector.InsertCoverageValues
        Return BLCoverageValues.InsertCoverageValues(lstCoverageValues)
    End Function

    ''' <summary>
    ''' Returns a Long from the shared DeleteCoverageValue rather than a Boolean like the batch
    ''' insert.
    ''' </summary>
    Public Function DeleteCoverageValue(CoverageValueId As Long) As Long Implements IPropertyInspector.DeleteCoverageValue
        Return BLCoverageValues.DeleteCoverageValue(CoverageValueId)
    End Function
#End Region

#Region "Project Object GlobalEdit"
    ''' <summary>
    ''' Objects and services are sent together in one call, so the global edit reaches the business
    ''' layer as a single request.
    ''' </summary>
    Public Function UpdateProjectObjectGlobalEdit(projectObjects As List(Of BLProjectObjects), projectServices As List(Of BLProjectServices)) As Boolean Implements IPropertyInspector.UpdateProjectObjectGlobalEdit
        Return BLProjectObjects.UpdateProjectObjectGlobalEdit(projectObjects, projectServices)
    End Function
    Public Function GetProjectObjectIdByParentId(ProjectObjectId As Long) As Long Implements IPropertyInspector.GetProjectObjectIdByParentId
        Return BLProjectObjects.GetProjectObjectIdByParentId(ProjectObjectId)
    End Function
#End Region

#Region "Project Document"
    ''' <summary>
    ''' The document id and the project id are forwarded in that order to build the tree data. The
    ''' result is typed as BLProjectObjectDocuments, not BLProjectDocuments.
    ''' </summary>
    Public Function GetValueForLoadingTreeview(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectObjectDocuments) Implements IPropertyInspector.GetValueForLoadingTreeview
        Return BLProjectDocuments.GetValueForLoadingTreeview(ProjectDocumentId, Projectid)
    End Function
    Public Function GetProjectDocumentForLevel(ProjectDocumentId As Integer, Projectid As Integer) As List(Of BLProjectDocuments) Implements IPropertyInspector.GetProjectDocumentForLevel
        Return BLProjectDocuments.GetProjectDocumentForLevel(ProjectDocumentId, Projectid)
    End Function

    ''' <summary>
    ''' ProjectDocumentId stays Nullable here and reaches the business layer without conversion.
    ''' </summary>
    Public Function GetAllProjectDocuments(ProjectDocumentId As System.Nullable(Of Integer), Projectid As Integer) As List(Of BLProjectDocuments) Implements IPropertyInspector.GetAllProjectDocuments
        Return BLProjectDocuments.GetAllProjectDocuments(ProjectDocumentId, Projectid)
    End Function

    ''' <summary>
    ''' ProjectObjectId is forwarded still nullable, but EstablishmentId is collapsed with
    ''' GetValueOrDefault. A null EstablishmentId therefore arrives as 0, indistinguishable from an
    ''' explicit 0.
    ''' </summary>
    Public Function GetAllProjectDocumentsByProjectObjectId(ProjectObjectId As System.Nullable(Of Integer), Projectid As Integer, EstablishmentId As System.Nullable(Of Long)) As List(Of BLProjectDocuments) Implements IPropertyInspector.GetAllProjectDocumentsByProjectObjectId
        Return BLProjectDocuments.GetAllProjectDocumentsByProjectObjectId(ProjectObjectId, Projectid, EstablishmentId.GetValueOrDefault())
    End Function

    ''' <summary>
    ''' Routes to GetAllEquipmentHistoryById, with EquipmentId still nullable.
    ''' </summary>
    Public Function GetAllEquipmentHistory(EquipmentId As System.Nullable(Of Integer)) As List(Of BLEquipmentHistory) Implements IPropertyInspector.GetAllEquipmentHistory
        Return BLEquipmentHistory.GetAllEquipmentHistoryById(EquipmentId)
    End Function


    Public Function InsertAllProjectDocument(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String Implements IPropertyInspector.InsertAllProjectDocument
        Return BLProjectDocuments.InsertAllProjectDocument(entity, entityObjectDocuments)
    End Function

    ''' <summary>
    ''' This is the message-key variant of InsertAllProjectDocument. messageKey is ByRef, so a key
    ''' set during the insert returns to the caller with the String result.
    ''' </summary>
    Public Function InsertAllProjectDocumentData(entity As BLProjectDocuments, entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String Implements IPropertyInspector.InsertAllProjectDocumentData
        Return BLProjectDocuments.InsertAllProjectDocumentData(entity, entityObjectDocuments, messageKey)
    End Function
#End Region

#End Region

End Class
