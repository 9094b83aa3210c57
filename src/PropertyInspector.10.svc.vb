' Exposes entity types, asset categories, contract types, seals, users, user products, regions and
' license info through the IPropertyInspector service contract. Each method builds a fresh
' business-layer object and forwards its arguments to it unchanged. Because every request
' constructs its own instance, no state is held between calls and no call order is required. Every
' method shares one error path: a WebFaultException(Of ExceptionContainer) raised below is
' rethrown as is, and any other exception is wrapped by ExceptionContainer.PIException together
' with the method's name. Paging methods return one page of rows and hand the total row count back
' through a ByRef argument.
Imports System.ServiceModel.Web
Imports TELTATRA.Business
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports PI.Business
Imports PI.Data
Imports PI.Logging
Imports PI.TranslationLayer
Imports PI.Entity
Imports System.Web.Security
Imports System.Web
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports PI.ActionReportGeneration
Imports PI.Utilities
Imports TELTATRA.ServiceContract


Partial Public Class PropertyInspector
    Implements IPropertyInspector

    ''' <summary>
    ''' jtStartIndex, jtPageSize and jtSorting pass through untouched, so their meaning is whatever
    ''' BLEntityType expects. RecordCount is ByRef, and whatever value the business call leaves in
    ''' it reaches the caller alongside the page.
    ''' </summary>
    Public Function GetAllEntityTypesPaging(ByVal ClientID As Integer, ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.EntityType) Implements IPropertyInspector.GetAllEntityTypesPaging
        Try
            ' A new BLEntityType is created on every call, so nothing is cached or shared between
            ' requests.
            Return New BLEntityType().GetAllEntityTypesPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' This catch must stay ahead of the general Exception catch. VB tests Catch clauses in
            ' order, so reversing them would send faults that are already built through
            ' PIException and wrap them a second time.
            Throw ex
        Catch ex As Exception
            ' The second argument is this method's name written as text. It is not derived
            ' automatically, so renaming the method means updating this string by hand.
            Throw ExceptionContainer.PIException(ex, "GetAllEntityTypesPaging")

        End Try
    End Function

    ''' <summary>
    ''' The result is whatever BLEntityType yields for the ID; this wrapper adds no handling of its
    ''' own for an unknown ID.
    ''' </summary>
    Public Function GetEntityTypebyID(ByVal ID As Integer) As PI.Entity.EntityType Implements IPropertyInspector.GetEntityTypebyID
        Try
            Return New BLEntityType().GetEntityTypebyID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityTypebyID")

        End Try
    End Function

    ''' <summary>
    ''' The Integer result comes straight from BLEntityType.SaveEntityType. No check is made on
    ''' objData here, so a Nothing argument reaches the business layer as it is.
    ''' </summary>
    Public Function SaveEntityType(ByVal objData As PI.Entity.EntityType) As Integer Implements IPropertyInspector.SaveEntityType
        Try
            Return New BLEntityType().SaveEntityType(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveEntityType")

        End Try
    End Function

    ''' <summary>
    ''' Success is reported as the business layer's Boolean. A delete that throws becomes a fault
    ''' rather than a False return.
    ''' </summary>
    Public Function DeleteEntityType(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteEntityType
        Try
            Return New BLEntityType().DeleteEntityType(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteEntityType")

        End Try
    End Function

#Region "Asset Category"

    ''' <summary>
    ''' Unlike the entity-type paging call, this one also filters by VerticalId, taken as Long. All
    ''' seven arguments are forwarded in the order they arrive.
    ''' </summary>
    Public Function GetAllAssetCategoryPaging(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.AssetCategory) Implements IPropertyInspector.GetAllAssetCategoryPaging
        Try
            Return New BLAssetCategory().GetAllAssetCategoryPaging(ClientId, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllAssetCategoryPaging")

        End Try
    End Function

    Public Function GetAssetCategorybyID(ByVal ID As Integer) As PI.Entity.AssetCategory Implements IPropertyInspector.GetAssetCategorybyID
        Try
            Return New BLAssetCategory().GetAssetCategorybyID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAssetCategorybyID")

        End Try
    End Function

    ''' <summary>
    ''' Client, language, vertical and user IDs travel beside objData as separate arguments, in the
    ''' order clientId, langugaeId, verticalId, userId. Keep that order aligned with
    ''' BLAssetCategory.SaveAssetCategory, because all four are Integers and a swap would still
    ''' compile.
    ''' </summary>
    Public Function SaveAssetCategory(ByVal clientId As Integer, ByVal langugaeId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal objData As PI.Entity.AssetCategory) As Integer Implements IPropertyInspector.SaveAssetCategory
        Try
            Return New BLAssetCategory().SaveAssetCategory(clientId, langugaeId, verticalId, userId, objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveAssetCategory")

        End Try
    End Function

    Public Function DeleteAssetCategory(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteAssetCategory
        Try
            Return New BLAssetCategory().DeleteAssetCategory(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteAssetCategory")

        End Try
    End Function

#End Region

#Region "Contract Type"

    ''' <summary>
    ''' Has the same shape as asset-category paging: client and vertical filters, a search string, a
    ''' paging window and a ByRef total.
    ''' </summary>
    Public Function GetAllContractTypePaging(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ContractType) Implements IPropertyInspector.GetAllContractTypePaging
        Try
            Return New BLContractType().GetAllContractTypePaging(ClientId, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllContractTypePaging")

        End Try
    End Function

    Public Function GetContractTypebyID(ByVal ID As Integer) As PI.Entity.ContractType Implements IPropertyInspector.GetContractTypebyID
        Try
            Return New BLContractType().GetContractTypebyID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetContractTypebyID")

        End Try
    End Function

    ''' <summary>
    ''' Unlike SaveAssetCategory, no client, language or user context is passed. Anything the save
    ''' needs beyond the ID arguments has to travel on objData.
    ''' </summary>
    Public Function SaveContractType(ByVal objData As PI.Entity.ContractType) As Integer Implements IPropertyInspector.SaveContractType
        Try
            Return New BLContractType().SaveContractType(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveContractType")

        End Try
    End Function

    Public Function DeleteContractType(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteContractType
        Try
            Return New BLContractType().DeleteContractType(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteContractType")

        End Try
    End Function

#End Region

#Region "Seals"

    ''' <summary>
    ''' Seals paging takes no client or vertical argument, only the search text, the paging window
    ''' and the sort.
    ''' </summary>
    Public Function GetAllSealsPaging(ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Seals) Implements IPropertyInspector.GetAllSealsPaging
        Try
            Return New BLSeals().GetAllSealsPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllSealsPaging")

        End Try
    End Function

    Public Function GetSealsbyID(ByVal ID As Integer) As PI.Entity.Seals Implements IPropertyInspector.GetSealsbyID
        Try
            Return New BLSeals().GetSealsbyID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSealsbyID")

        End Try
    End Function

    Public Function SaveSeals(ByVal objData As PI.Entity.Seals) As Integer Implements IPropertyInspector.SaveSeals
        Try
            Return New BLSeals().SaveSeals(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveSeals")

        End Try
    End Function

    Public Function DeleteSeals(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteSeals
        Try
            Return New BLSeals().DeleteSeals(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteSeals")

        End Try
    End Function

#End Region

#Region "User"
    ''' <summary>
    ''' isAdmin is Optional and is False when the caller leaves it out. UserID precedes it in this
    ''' signature.
    ''' </summary>
    Public Function GetAllEmployeeListPaging(ByVal businessverticalId As Long, ByVal ClientID As Integer, ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ByVal ActiveMode As Integer, ByVal UserID As Integer, Optional ByVal isAdmin As Boolean = False) As System.Collections.Generic.List(Of PI.Entity.UserDetails) Implements IPropertyInspector.GetAllEmployeeListPaging
        Try
            ' The business call receives isAdmin before UserID, the reverse of this method's own
            ' parameter order. Keep this argument list in step with the BLUsers signature when
            ' either side changes.
            Return New BLUsers().GetAllEmployeeListPaging(businessverticalId, ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, ActiveMode, isAdmin, UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEmployeeListPaging")

        End Try
    End Function

    ''' <summary>
    ''' Unpaged counterpart to the paging calls: it forwards only the vertical and client, with no
    ''' search, sort, window or count.
    ''' </summary>
    Public Function GetAllEmployee(ByVal businessverticalId As Long, ByVal ClientID As Integer) As System.Collections.Generic.List(Of PI.Entity.UserDetails) Implements IPropertyInspector.GetAllEmployee
        Try
            Return New BLUsers().GetAllEmployee(businessverticalId, ClientID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEmployee")
        End Try
    End Function

    ''' <summary>
    ''' A second overload of GetAllEmployeeListPaging, told apart from the one above by its
    ''' parameter list. It takes ObjectID in place of the vertical ID and passes back two ByRef
    ''' counts, RecordCount and ActiveCount, holding whatever BLUsers leaves in each.
    ''' </summary>
    Public Function GetAllEmployeeListPaging(ByVal ClientID As Integer, ByVal ObjectID As Integer, ByVal Search As String, ByVal jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long, ByVal ActiveMode As Integer, ByRef ActiveCount As Long) As System.Collections.Generic.List(Of PI.Entity.UserDetails) Implements IPropertyInspector.GetAllEmployeeListPaging
        Try
            Return New BLUsers().GetAllEmployeeListPaging(ClientID, ObjectID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, ActiveMode, ActiveCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEmployeeListPaging")

        End Try
    End Function

    Public Function GetEmployeeByID(ByVal ID As Integer) As PI.Entity.UserDetails Implements IPropertyInspector.GetEmployeeByID
        Try
            Return New BLUsers().GetEmployeeByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmployeeByID")

        End Try
    End Function

    ''' <summary>
    ''' Differs from GetEmployeeByID only in also passing businessverticalId to BLUsers.
    ''' </summary>
    Public Function GetEmployeeDetailsByID(ByVal businessverticalId As Long, ByVal ID As Integer) As PI.Entity.UserDetails Implements IPropertyInspector.GetEmployeeDetailsByID
        Try
            Return New BLUsers().GetEmployeeDetailsByID(businessverticalId, ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmployeeDetailsByID")

        End Try
    End Function

    ''' <summary>
    ''' Role IDs come back as Long(), while SaveUserDetails takes roles as an array of Nullable(Of
    ''' Integer). Values read here therefore need converting before they are saved back.
    ''' </summary>
    Public Function GetEmployeeRolesByID(ByVal ID As Integer) As Long() Implements IPropertyInspector.GetEmployeeRolesByID
        Try
            Return New BLUsers().GetEmployeeRolesByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmployeeRolesByID")

        End Try
    End Function

    ''' <summary>
    ''' Routes to BLUsers.SaveEmployeeDetails: the contract says User where the business method says
    ''' Employee. Roles are nullable Integers, so individual entries may be Nothing.
    ''' </summary>
    Public Function SaveUserDetails(ByVal ClientID As Integer, ByVal Verticald As Long, ByVal objData As PI.Entity.UserDetails, ByVal roles() As Nullable(Of Integer)) As Integer Implements IPropertyInspector.SaveUserDetails
        Try
            Return New BLUsers().SaveEmployeeDetails(ClientID, Verticald, objData, roles)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserDetails")

        End Try
    End Function
    ''' <summary>
    ''' establishmentId, entityId and contactId are each Nullable(Of Long). They are forwarded in
    ''' this same order, followed by IsChangePassword.
    ''' </summary>
    Public Function SaveExternalUserDetailsForEntityAndObject(ByVal objData As PI.Entity.ExternalUser, ByVal establishmentId As Nullable(Of Long), ByVal entityId As Nullable(Of Long), ByVal contactId As Nullable(Of Long), ByVal IsChangePassword As Boolean) As Integer Implements IPropertyInspector.SaveExternalUserDetailsForEntityAndObject
        ' result is declared outside the Try so it can be returned after End Try. Both Catch
        ' blocks rethrow, so the Return is reached only when the save completed.
        Dim result As Integer
        Try
            ' The business result is unwrapped with .Value inside the Try. Any exception from that
            ' unwrap is caught and wrapped like any other failure.
            result = New BLExternalUsers().SaveExternalUserDetailsForEntityAndObject(objData, establishmentId, entityId, contactId, IsChangePassword).Value
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveExternalUserDetailsForEntityAndObject")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Deletion is scoped by client and business vertical as well as by user ID, and goes to
    ''' BLUsers.DeleteEmployeeDetails.
    ''' </summary>
    Public Function DeleteUserDetails(ByVal UserID As Integer, ByVal ClientId As Integer, ByVal BusinessVerticalId As Long) As Boolean Implements IPropertyInspector.DeleteUserDetails
        Try
            Return New BLUsers().DeleteEmployeeDetails(UserID, ClientId, BusinessVerticalId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserDetails")

        End Try
    End Function

    ''' <summary>
    ''' Returns a Long, whereas SaveUserDetails returns an Integer; the value is whatever
    ''' BLUsers.SaveCompanyUsers produces.
    ''' </summary>
    Public Function SaveCompanyUsers(ByVal UserID As Integer, ByVal ClientId As Integer) As Long Implements IPropertyInspector.SaveCompanyUsers
        Try
            Return New BLUsers().SaveCompanyUsers(UserID, ClientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCompanyUsers")

        End Try
    End Function

    ''' <summary>
    ''' Goes to BLUserAddress rather than BLUsers, yet takes the whole UserDetails entity as its
    ''' input.
    ''' </summary>
    Public Function SaveUserAddress(ByVal ObjData As PI.Entity.UserDetails) As Integer Implements IPropertyInspector.SaveUserAddress
        Try
            Return New BLUserAddress().SaveUserAddress(ObjData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserAddress")

        End Try
    End Function
#End Region

#Region "Users Default Product and Checklist"
    ''' <summary>
    ''' Product IDs come back as a plain list of Integers, not as product entities.
    ''' </summary>
    Public Function GetProductsbyUserID(ByVal UserID As Integer) As System.Collections.Generic.List(Of Integer) Implements IPropertyInspector.GetProductsbyUserID
        Try
            Return New BLUsersProduct().GetProductsbyUserID(UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProductsbyUserID")

        End Try
    End Function

    ''' <summary>
    ''' The same kind of lookup keyed by team instead of user, through the same BLUsersProduct
    ''' class.
    ''' </summary>
    Public Function GetProductsbyTeamID(ByVal TeamID As Integer) As System.Collections.Generic.List(Of Integer) Implements IPropertyInspector.GetProductsbyTeamID
        Try
            Return New BLUsersProduct().GetProductsbyTeamID(TeamID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProductsbyTeamID")

        End Try
    End Function

    ''' <summary>
    ''' The String result is passed back unchanged; its content comes entirely from BLUsersProduct.
    ''' verticalId is an Integer while businessverticalsID is a Long, and they are separate
    ''' arguments.
    ''' </summary>
    Public Function ProvideProductAccessToUser(ByVal userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsID As Long, PIServiceTypeId As Integer) As String Implements IPropertyInspector.ProvideProductAccessToUser
        Try
            Return New BLUsersProduct().ProvideProductAccessToUser(userId, verticalId, languageId, clientId, businessverticalsID, PIServiceTypeId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ProvideProductAccessToUser")

        End Try
    End Function

    ''' <summary>
    ''' Returns UserSettings entities for the user rather than bare IDs.
    ''' </summary>
    Public Function GetUsersDefaultProductChecklist(ByVal UserID As Integer) As List(Of PI.Entity.UserSettings) Implements IPropertyInspector.GetUsersDefaultProductChecklist
        Try
            Return New BLUsersProduct().GetUsersDefaultProductChecklist(UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUsersDefaultProductChecklist")

        End Try
    End Function

    ''' <summary>
    ''' Takes both a list of product IDs and a single productID with a checklistID, forwarded in
    ''' that order.
    ''' </summary>
    Public Function SaveUsersProduct(ByVal userId As Integer, ByVal productIDs As List(Of Integer), ByVal productID As Integer, checklistID As Integer) As Boolean Implements IPropertyInspector.SaveUsersProduct
        Try
            Return New BLUsersProduct().SaveUsersProduct(userId, productIDs, productID, checklistID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUsersProduct")

        End Try
    End Function
#End Region

#Region "User Region and Designation"
    ''' <summary>
    ''' Region IDs come back as a list of Integers, with no designation data attached.
    ''' </summary>
    Public Function GetRegionsbyUserID(ByVal UserID As Integer) As System.Collections.Generic.List(Of Integer) Implements IPropertyInspector.GetRegionsbyUserID
        Try
            Return New BLUsersRegion().GetRegionsbyUserID(UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRegionsbyUserID")

        End Try
    End Function

    ''' <summary>
    ''' The result is a Dictionary(Of Integer, Integer), so it holds at most one value per key and
    ''' cannot map a key to two values.
    ''' </summary>
    Public Function GetRegionsAndDesignationsByUserID(ByVal UserID As Integer) As System.Collections.Generic.Dictionary(Of Integer, Integer) Implements IPropertyInspector.GetRegionsAndDesignationsByUserID
        Try
            Return New BLUsersRegion().GetRegionsAndDesignationsByUserID(UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRegionsAndDesignationsByUserID")

        End Try
    End Function

    ''' <summary>
    ''' RegionIDs and DesingationIDs are two separate lists, and designations are nullable, so a
    ''' designation entry may be Nothing. How the two lists pair up is left to BLUsersRegion.
    ''' </summary>
    Public Function SaveUsersRegion(ByVal UserID As Integer, ByVal RegionIDs As List(Of Integer), ByVal DesingationIDs As List(Of Integer?)) As Boolean Implements IPropertyInspector.SaveUsersRegion
        Try
            Return New BLUsersRegion().SaveUsersRegion(UserID, RegionIDs, DesingationIDs)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUsersRegion")

        End Try

    End Function

    ''' <summary>
    ''' Only the user ID is passed, with no region list, so which rows are removed is decided by
    ''' BLUsersRegion alone.
    ''' </summary>
    Public Function DeleteAllUsersRegion(ByVal UserID As Integer) As Boolean Implements IPropertyInspector.DeleteAllUsersRegion
        Try
            Return New BLUsersRegion().DeleteAllUsersRegion(UserID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteAllUsersRegion")

        End Try
    End Function
#End Region

#Region "User License Info"
    ''' <summary>
    ''' ID here is handed to BLLicenseInfo.GetUserLicenseInfoByUserID, so it is looked up as a user
    ''' ID.
    ''' </summary>
    Public Function GetUserLicenseInfoByUserID(ByVal ID As Integer) As PI.Entity.UserLicenseInfo Implements IPropertyInspector.GetUserLicenseInfoByUserID
        Try
            Return New BLLicenseInfo().GetUserLicenseInfoByUserID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserLicenseInfoByUserID")

        End Try
    End Function

    ''' <summary>
    ''' Calls BLLicenseInfo.SaveLicenseInfo, whose name drops the User prefix, and returns its Long
    ''' result unchanged.
    ''' </summary>
    Public Function SaveUserLicenseInfo(ByVal ObjData As PI.Entity.UserLicenseInfo) As Long Implements IPropertyInspector.SaveUserLicenseInfo
        Try
            Return New BLLicenseInfo().SaveLicenseInfo(ObjData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserLicenseInfo")

        End Try
    End Function
#End Region

End Class
