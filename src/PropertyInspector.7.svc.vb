' Exposes service operations for user groups, products, letters, contacts, locations, categories
' and other records by handing each request to a business object. Each method creates a fresh
' business object, calls one of its methods with its own arguments and returns that result, or in
' one case a Boolean derived from it, so the class keeps no fields and calls share no state. Most
' methods rethrow WebFaultException(Of ExceptionContainer) as it is and turn other exceptions into
' faults with ExceptionContainer.PIException. Some catch only Exception, one rethrows without
' wrapping, and several have no handler at all. Paging operations take the total count as a ByRef
' parameter.
Imports CH.Business
Imports System.ServiceModel.Activation
Imports CH.ServiceContract
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization.Json
Imports System.ServiceModel
Imports PI.Business
Imports PI.Entity


Partial Public Class PropertyInspector
    Implements IPropertyInspector


#Region "DelegationAdress"
    ''' <summary>
    ''' This method has no Implements clause, so it is not bound to any IPropertyInspector member.
    ''' It passes clientId, employeeId, the page position, the ByRef recordCount and the filter text
    ''' to BLClientAddress in that order. In the user group paging call further down, the filter
    ''' comes before the count instead.
    ''' </summary>
    Public Function GetDelegationAdressPagingData(clientId As Integer, employeeId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClientAddress)
        Try
            Return New BLClientAddress().GetDelegationAdressPagingData(clientId, employeeId, pageIndex, pageSize, recordCount, filterContition)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            ' Any other exception is passed to PIException together with the operation label, and
            ' the result is thrown. The same two-handler pattern recurs in most methods below.
            Throw ExceptionContainer.PIException(ex, "GetDelegationAdressPagingData")
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Reports whether BLCompanyUsers.SaveOrUpdateCompanyUsers produced a nonzero id. A result of
    ''' 57 gives True and a result of 0 gives False. A negative result also gives True, because only
    ''' equality with zero is tested.
    ''' </summary>
    Public Function InsertCompanyUsers(EmployeeId As Integer, ClientbasicsId As Integer, CreatedUserId As Integer) As Boolean Implements IPropertyInspector.InsertCompanyUsers
        Try
            Dim CompanyUsersId As Int64
            CompanyUsersId = New BLCompanyUsers().SaveOrUpdateCompanyUsers(EmployeeId, ClientbasicsId, CreatedUserId)
            If CompanyUsersId <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertCompanyBranchUsers")
        End Try
    End Function

#Region "User Group"

    ''' <summary>
    ''' Here the filter text comes before the ByRef recordCount. pageIndex and pageSize reach
    ''' BLUserGroup unchanged, and zero or negative values are not checked at this layer.
    ''' </summary>
    Public Function GetPagingUserGroup(pageIndex As Integer, pageSize As Integer, filterCondition As String, ByRef recordCount As Integer) As List(Of BLUserGroup) Implements IPropertyInspector.GetPagingUserGroup
        Try
            Return New BLUserGroup().GetPagingUserGroup(pageIndex, pageSize, filterCondition, recordCount)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPagingUserGroup")
        End Try
    End Function

    ''' <summary>
    ''' Whatever BLUserGroup.GetUserGroupById returns goes back as is. The local only carries the
    ''' value from the call to the Return.
    ''' </summary>
    Public Function GetUserGroupById(userGroupId As Long) As BLUserGroup Implements IPropertyInspector.GetUserGroupById
        Try
            Dim UserGroupBylId As BLUserGroup
            UserGroupBylId = New BLUserGroup().GetUserGroupById(userGroupId)
            Return UserGroupBylId
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserGroupById")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Long from BLUserGroup.SaveOrUpdateUserGroup unchanged. Whether the call inserts
    ''' or updates is decided by the business object, not here.
    ''' </summary>
    Public Function SaveOrUpdateUserGroup(userGroup As BLUserGroup) As Long Implements IPropertyInspector.SaveOrUpdateUserGroup
        Try
            Return New BLUserGroup().SaveOrUpdateUserGroup(userGroup)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveOrUpdateUserGroup")
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the business method named DeletesUserGroup and returns its Long as it is.
    ''' </summary>
    Public Function DeleteUserGroup(userGroupd As Long) As Long Implements IPropertyInspector.DeleteUserGroup
        Try
            Return New BLUserGroup().DeletesUserGroup(userGroupd)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserGroup")
        End Try
    End Function

#End Region


#Region "ProductEntity"
    ''' <summary>
    ''' The product entity operations have no Try block. Any exception from BLProductEntity, fault
    ''' or not, therefore reaches the service host without passing through PIException. ID_Product
    ''' is passed last, after the filter, together with the page position and the ByRef count.
    ''' </summary>
    Public Function GetPagingProductEntity(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLProductEntity) Implements IPropertyInspector.GetPagingProductEntity
        Return New BLProductEntity().GetPagingProductEntity(pageIndex, pageSize, recordCount, filterCondition, ID_Product)
    End Function
    Public Function GetProductEntity(id As Long) As BLProductEntity Implements IPropertyInspector.GetProductEntity
        Return New BLProductEntity().GetProductEntity(id)
    End Function
    ''' <summary>
    ''' All three ids are forwarded to the business duplicate check, and its Boolean is returned as
    ''' is. Nothing is validated in this method.
    ''' </summary>
    Public Function CheckDuplicationForProductEntity(productId As Integer, entityTypeId As Long, productEntityId As Long) As Boolean Implements IPropertyInspector.CheckDuplicationForProductEntity
        Return New BLProductEntity().CheckDuplicationForProductEntity(productId, entityTypeId, productEntityId)
    End Function
    Public Function SaveProductEntity(productEntity As BLProductEntity) As Long Implements IPropertyInspector.SaveProductEntity
        Return New BLProductEntity().SaveProductEntity(productEntity)
    End Function
    Public Function DeleteProductEntity(id As Long) As Boolean Implements IPropertyInspector.DeleteProductEntity
        Return New BLProductEntity().DeleteProductEntity(id)
    End Function
    ''' <summary>
    ''' Here the entity type is a String, while CheckDuplicationForProductEntity takes a Long entity
    ''' type id. Each method forwards the value in the form its own business method takes.
    ''' </summary>
    Public Function CheckProductEntityMandatory(productId As Integer, entityType As String) As Boolean Implements IPropertyInspector.CheckProductEntityMandatory
        Return New BLProductEntity().CheckProductEntityMandatory(productId, entityType)
    End Function
#End Region

#Region "Product"

    ''' <summary>
    ''' Only WebFaultException(Of ExceptionContainer) gets the usual pass-through. Any other
    ''' exception is rethrown as it is rather than wrapped by PIException, so callers can receive a
    ''' non-fault exception from this operation.
    ''' </summary>
    Public Function GetAllEnterpriceProduct(clientId As Integer, loginUserId As Integer) As List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetAllEnterpriceProduct
        Try
            ' The fully qualified names select the PI.Business and PI.Entity types, because
            ' CH.Business is imported as well.
            Dim Product As List(Of PI.Entity.Lookup) = New PI.Business.BLPIServiceTypes().GetAllEnterpriceProduct(clientId, loginUserId)
            Return Product
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "ProductSettings"

    ''' <summary>
    ''' Like the product entity calls, the product settings calls have no exception handler, so
    ''' failures propagate unwrapped.
    ''' </summary>
    Public Function SaveProductSettings(productSetting As BLProductSettings) As Long Implements IPropertyInspector.SaveProductSettings
        Return New BLProductSettings().SaveProductSettings(productSetting)
    End Function

    Public Function DeleteProductSetting(id As Long) As Boolean Implements IPropertyInspector.DeleteProductSetting
        Return New BLProductSettings().DeleteProductSetting(id)
    End Function

    ''' <summary>
    ''' id, client and product are handed to the business duplicate check together. This method adds
    ''' no checks of its own.
    ''' </summary>
    Public Function CheckDuplicateProductSettings(id As Long, client As Integer, product As Integer) As Boolean Implements IPropertyInspector.CheckDuplicateProductSettings
        Return New BLProductSettings().CheckDuplicateProductSettings(id, client, product)
    End Function
#End Region

#Region "Print Schedule Letters"
    ''' <summary>
    ''' Creates a BLScheduleConfirmationLetter for each call and returns the String from its
    ''' PrintScheduleLetter. lstScheduleId is forwarded as the same list reference, and an empty
    ''' list or Nothing is not checked here.
    ''' </summary>
    Public Function PrintScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As String Implements IPropertyInspector.PrintScheduleLetter
        Try
            Dim word As New BLScheduleConfirmationLetter
            Return word.PrintScheduleLetter(userId, lstScheduleId, mailOrPrintTo)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "PrintScheduleLetter")
        End Try
    End Function

    ''' <summary>
    ''' Takes the same inputs as PrintScheduleLetter, but returns the Integer from
    ''' EmailScheduleLetter without interpreting it.
    ''' </summary>
    Public Function EmailScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As Integer Implements IPropertyInspector.EmailScheduleLetter
        Try
            Dim word As New BLScheduleConfirmationLetter
            Return word.EmailScheduleLetter(userId, lstScheduleId, mailOrPrintTo)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "EmailScheduleLetter")
        End Try
    End Function

    ''' <summary>
    ''' Takes a single scheduleId rather than a list. Returns the String the business object gives
    ''' for that schedule and mailOrPrintTo.
    ''' </summary>
    Public Function GetScheduleLetterPath(scheduleId As Integer, mailOrPrintTo As Integer) As String Implements IPropertyInspector.GetScheduleLetterPath
        Try
            Dim word As New BLScheduleConfirmationLetter
            Return word.GetScheduleLetterPath(scheduleId, mailOrPrintTo)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetScheduleLetterPath")
        End Try
    End Function

#End Region

#Region " Fix Mailing"

    ''' <summary>
    ''' The fixed mailing operations go through BLLetterMailing. Besides the inputs of the schedule
    ''' letter calls above, they also pass productId, reportTemplateId, entityType and mailTypeId.
    ''' </summary>
    Public Function PrintLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String Implements IPropertyInspector.PrintLetter
        Try
            Return New BLLetterMailing().PrintLetter(userId, productId, lstScheduleId, reportTemplateId, entityType, mailTypeId)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "PrintScheduleLetter")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer from BLLetterMailing.EmailLetter as it is. The list, template and mail
    ''' type are not checked before the call.
    ''' </summary>
    Public Function EmailLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As Integer Implements IPropertyInspector.EmailLetter
        Try
            Return New BLLetterMailing().EmailLetter(userId, productId, lstScheduleId, reportTemplateId, entityType, mailTypeId)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "EmailScheduleLetter")
        End Try
    End Function

    ''' <summary>
    ''' Takes one scheduleId and returns the String from BLLetterMailing.GetLetterPath. Unlike
    ''' GetScheduleLetterPath, it also needs the template id, the entity type and the mail type id.
    ''' </summary>
    Public Function GetLetterPath(scheduleId As Integer, reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String Implements IPropertyInspector.GetLetterPath
        Try
            Return New BLLetterMailing().GetLetterPath(scheduleId, reportTemplateId, entityType, mailTypeId)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetScheduleLetterPath")
        End Try
    End Function

#End Region

#Region "Fix Fees"

    ''' <summary>
    ''' This paging call has no handler. The ByRef count comes before the filter, as in the product
    ''' entity paging call.
    ''' </summary>
    Public Function GetProductSettingsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProductSettings) Implements IPropertyInspector.GetProductSettingsPagingData
        Return New BLProductSettings().GetProductSettingsPagingData(pageIndex, pageSize, recordCount, filterCondition)
    End Function
    ''' <summary>
    ''' Returns the list from GetProductSettingsDetails for the single ID unchanged, wrapping
    ''' non-fault exceptions in the usual way.
    ''' </summary>
    Public Function GetProductSettingsDetails(ID As Integer) As List(Of BLProductSettings) Implements IPropertyInspector.GetProductSettingsDetails
        Try
            Dim objProduct As New BLProductSettings
            Return objProduct.GetProductSettingsDetails(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProductSettingsDetails")
        End Try
    End Function
    ''' <summary>
    ''' Calls the same business method as DeleteProductSetting above, also without a handler. Only
    ''' the declared result type differs: the value is given back as a String.
    ''' </summary>
    Public Function DeleteProductSettings(productSettingsId As Long) As String Implements IPropertyInspector.DeleteProductSettings
        Return New BLProductSettings().DeleteProductSetting(productSettingsId)
    End Function

    ''' <summary>
    ''' Forwards the whole BLProductSettings object to SaveClientProductParameterSettings and
    ''' returns its Long unchanged.
    ''' </summary>
    Public Function SaveClientProductParameterSettings(productSetting As BLProductSettings) As Long Implements IPropertyInspector.SaveClientProductParameterSettings
        Return New BLProductSettings().SaveClientProductParameterSettings(productSetting)
    End Function
#End Region

#Region "ClientBasics"

    ''' <summary>
    ''' Looks up the settings for one client and product pair without any handler. If no such pair
    ''' exists, the caller gets whatever the business call returns.
    ''' </summary>
    Public Function GetProductSettingsbyClientProduct(clientId As Integer, productId As Integer) As BLProductSettings Implements IPropertyInspector.GetProductSettingsbyClientProduct
        Return New BLProductSettings().GetProductSettingsbyClientProduct(clientId, productId)
    End Function

    ''' <summary>
    ''' There is only a general Exception handler here. Every exception, including a
    ''' WebFaultException(Of ExceptionContainer) from the business layer, goes through PIException.
    ''' </summary>
    Public Function GetClientCodebyClientID(ClientID As Integer) As String Implements IPropertyInspector.GetClientCodebyClientID
        Try
            Return New PI.Business.BLClientBasics().GetClientCodebyClientID(ClientID)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetClientCodebyClientID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Boolean from CheckNifValidationExists for the client. The PI.Business prefix
    ''' selects that namespace's BLClientBasics.
    ''' </summary>
    Public Function CheckNifValidationExists(clientId As Integer) As Boolean Implements IPropertyInspector.CheckNifValidationExists
        Try
            Return New PI.Business.BLClientBasics().CheckNifValidationExists(clientId)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckNifValidationExists")
        End Try
    End Function
#End Region

#Region "Users"
    ''' <summary>
    ''' As in GetClientCodebyClientID, only Exception is caught, so every failure is passed to
    ''' PIException. GetTechnico takes no arguments, so VB lets it be called without parentheses.
    ''' </summary>
    Public Function GetTechnico() As List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetTechnico
        Dim objTechnico As List(Of PI.Entity.Lookup)
        Try
            objTechnico = New BLUsers().GetTechnico
            Return objTechnico
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTechnico")
        End Try
    End Function

    ''' <summary>
    ''' The function is declared without an As clause, so its return type is Object. Whatever
    ''' BLUsers.GetLanguageCode produces is returned in that form.
    ''' </summary>
    Public Function GetLanguageCode(LanguageID As Integer) Implements IPropertyInspector.GetLanguageCode
        Try
            Return New BLUsers().GetLanguageCode(LanguageID)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLanguageCode")
        End Try
    End Function

    ''' <summary>
    ''' All five inputs, including the ShowInTypes value, go to BLLookup unchanged. Every exception
    ''' goes through PIException, because there is no separate fault handler.
    ''' </summary>
    Public Function GetAllLookUpFunctionalUsers(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Integer, type As PI.Entity.Designation.ShowInTypes) As List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetAllLookUpFunctionalUsers
        Try
            Return New BLLookup().GetAllLookUpFunctionalUsers(clientId, languageId, verticalId, parentId, type)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLookUpFunctionalUsers")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Both CH.Business and PI.Business are imported and both provide a BLContacts, so the full
    ''' name is needed. This method selects the CH.Business class, while the contact operations
    ''' below use PI.Business.BLContacts.
    ''' </summary>
    Public Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As CH.Business.BLContacts Implements IPropertyInspector.GetContactForInspection
        Try
            Dim objContact As New CH.Business.BLContacts
            Return objContact.GetContactForInspection(projectId, objectId, entityId, projectObjectId)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetContactForInspection")
        End Try
    End Function

    ''' <summary>
    ''' The start index, page size and sort text are forwarded unchanged, along with a ByRef Long
    ''' count. Only Exception is caught, so a fault from the business layer also goes through
    ''' PIException.
    ''' </summary>
    Public Function GetAllContacts(parentId As Long, type As String, filterCondition As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Contacts) Implements IPropertyInspector.GetAllContacts
        Try
            Return New PI.Business.BLContacts().GetAllContacts(parentId, type, filterCondition, jtStartIndex, jtPageSize, jtSorting, recordCount)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllContacts")
        End Try
    End Function

    ''' <summary>
    ''' The business method is named SaveContact. The Long it returns is passed back unchanged.
    ''' </summary>
    Public Function SaveContacts(objData As PI.Entity.Contacts) As Long Implements IPropertyInspector.SaveContacts
        Try
            Return New PI.Business.BLContacts().SaveContact(objData)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveContacts")
        End Try
    End Function

    ''' <summary>
    ''' Only Exception is caught here, so every failure, faults included, goes through PIException.
    ''' </summary>
    Public Function GetContactbyID(id As Long) As PI.Entity.Contacts Implements IPropertyInspector.GetContactbyID
        Try
            Return New PI.Business.BLContacts().GetContactbyId(id)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetContactbyID")
        End Try
    End Function

    ''' <summary>
    ''' ConfirmDelete is forwarded as it is; what each value changes is decided inside
    ''' BLContacts.DeleteContacts. The Boolean result is returned unchanged.
    ''' </summary>
    Public Function DeleteContacts(ID As Long, ConfirmDelete As Boolean) As Boolean Implements IPropertyInspector.DeleteContacts
        Try
            Return New PI.Business.BLContacts().DeleteContacts(ID, ConfirmDelete)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteContacts")
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other contact operations, this one has no handler, so exceptions from
    ''' GetContactbyParentId propagate as they are.
    ''' </summary>
    Public Function GetContactbyParentId(parentId As Long, type As String) As PI.Entity.Contacts Implements IPropertyInspector.GetContactbyParentId
        Return New PI.Business.BLContacts().GetContactbyParentId(parentId, type)
    End Function

    ''' <summary>
    ''' The location, category, sub-category and rig operations from here on all use the two-handler
    ''' pattern and forward their arguments unchanged.
    ''' </summary>
    Public Function GetLocationbyID(ID As Long) As PI.Entity.Location Implements IPropertyInspector.GetLocationbyID
        Try
            Return New BLLocation().GetLocationbyID(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLocationbyID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Long from BLLocation.SaveLocation as it is. The location object is not checked
    ''' for Nothing before the call.
    ''' </summary>
    Public Function SaveLocation(obj As PI.Entity.Location) As Long Implements IPropertyInspector.SaveLocation
        Try
            Return New BLLocation().SaveLocation(obj)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveLocation")
        End Try
    End Function

    ''' <summary>
    ''' The search text, start index, page size and sort text go to BLLocation as given. RecordCount
    ''' is a ByRef Long, as in the contacts paging call, rather than the Integer counts used
    ''' earlier.
    ''' </summary>
    Public Function GetAllLocationsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Location) Implements IPropertyInspector.GetAllLocationsPaging
        Try
            Return New BLLocation().GetAllLocationsPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLocationsPaging")
        End Try
    End Function

    Public Function DeleteLocation(ID As Long) As Boolean Implements IPropertyInspector.DeleteLocation
        Try
            Return New BLLocation().DeleteLocation(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteLocation")
        End Try
    End Function

    ''' <summary>
    ''' Passes clientID and PostalID to a single business call, which returns the address as a
    ''' String.
    ''' </summary>
    Public Function GetLocationAddress(clientID As Integer, PostalID As Long) As String Implements IPropertyInspector.GetLocationAddress
        Try
            Return New BLLocation().GetLocationAddress(clientID, PostalID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLocationAddress")
        End Try
    End Function

    Public Function GetCategorybyID(ID As Long) As PI.Entity.ObjectCategory Implements IPropertyInspector.GetCategorybyID
        Try
            Return New BLObjectCategory().GetCategorybyID(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCategorybyID")
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the location paging call: the search text and page settings are forwarded
    ''' unchanged, and the count is a ByRef Long.
    ''' </summary>
    Public Function GetAllObjectCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectCategory) Implements IPropertyInspector.GetAllObjectCategoryPaging
        Try
            Return New BLObjectCategory().GetAllObjectCategoryPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectCategoryPaging")
        End Try
    End Function

    ''' <summary>
    ''' The service method is named SaveObjectCategory, but the business method it calls is
    ''' SaveCategory. The Long that call returns comes back unchanged.
    ''' </summary>
    Public Function SaveObjectCategory(obj As PI.Entity.ObjectCategory) As Long Implements IPropertyInspector.SaveObjectCategory
        Try
            Return New BLObjectCategory().SaveCategory(obj)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveObjectCategory")
        End Try
    End Function

    Public Function DeleteCategory(ID As Long) As Boolean Implements IPropertyInspector.DeleteCategory
        Try
            Return New BLObjectCategory().DeleteCategory(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCategory")
        End Try
    End Function

    Public Function GetSubCategoryByID(ID As Long) As PI.Entity.ObjectSubCategory Implements IPropertyInspector.GetSubCategoryByID
        Try
            Return New BLObjectSubCategory().GetSubCategorybyID(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSubCategoryByID")
        End Try
    End Function

    Public Function SaveSubCategory(obj As PI.Entity.ObjectSubCategory) As Long Implements IPropertyInspector.SaveSubCategory
        Try
            Return New BLObjectSubCategory().SaveSubCategory(obj)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveSubCategory")
        End Try
    End Function

    ''' <summary>
    ''' ID_LocationMaster sits between the sort text and the ByRef RecordCount. Both are Long, so
    ''' swapping them would still compile and would silently change what the business call receives.
    ''' </summary>
    Public Function GetAllSubCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectSubCategory) Implements IPropertyInspector.GetAllSubCategoryPaging
        Try
            Return New BLObjectSubCategory().GetAllObjectSubCategoryPaging(Search, jtStartIndex, jtPageSize, jtSorting, ID_LocationMaster, RecordCount)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllSubCategoryPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Boolean from BLObjectSubCategory.DeleteSubCategory as it is.
    ''' </summary>
    Public Function DeleteSubCategory(ID As Long) As Boolean Implements IPropertyInspector.DeleteSubCategory
        Try
            Return New BLObjectSubCategory().DeleteSubCategory(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteSubCategory")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Rig from BLRig.GetRigByID unchanged. A fault is rethrown as it is, and any other
    ''' exception is wrapped with the GetRigByID label.
    ''' </summary>
    Public Function GetRigByID(ID As Long) As PI.Entity.Rig Implements IPropertyInspector.GetRigByID
        Try
            Return New BLRig().GetRigByID(ID)
        Catch webFaultEx As WebFaultException(Of ExceptionContainer)
            Throw webFaultEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRigByID")
        End Try
    End Function

End Class
