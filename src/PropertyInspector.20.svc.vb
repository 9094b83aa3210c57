' Serves part of the IPropertyInspector service contract as a thin facade: every operation builds
' a fresh business-layer object, forwards its arguments and returns the result, in a few cases
' after a numeric conversion or JSON serialization. The methods shown keep no fields, so nothing
' carries over between calls. Most operations share one error shape: a WebFaultException(Of
' ExceptionContainer) raised below is rethrown untouched, and any other exception is handed with
' the operation's name to ExceptionContainer.PIException and the result is thrown. Some operations
' rethrow the caught exception as is, and others have no handler, so their exceptions reach the
' WCF host unwrapped. ByRef parameters carry counts, codes and messages from the business layer
' back to the caller.
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports CH.Business
Imports CH.ServiceContract
Imports PI.Business
Imports PI.Entity
Imports PI.Logging
Imports PI.TranslationLayer
Imports PI.Utilities
Imports PI.Data.Constant
Imports PI.EscalationBusiness
Imports Newtonsoft.Json

Partial Public Class PropertyInspector
    Implements ServiceContract.IPropertyInspector

#Region "Transparancy Data"


    ''' <summary>
    ''' Reads one transparancy record through a new BLTransparancyData. The same type is both the
    ''' business object whose method is called and the value returned, so the contract exposes that
    ''' class directly.
    ''' </summary>
    Public Function GetTransparancyId(transparancyId As Long) As Business.BLTransparancyData Implements ServiceContract.IPropertyInspector.GetTransparancyId
        Try
            Dim objTransparancyData As New Business.BLTransparancyData
            Return objTransparancyData.GetTransparancyId(transparancyId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            ' Rethrows the already-shaped fault unchanged. This clause sits before the general
            ' Exception clause because VB tests Catch clauses top-down, and Exception would
            ' otherwise take the fault and hand it to PIException.
            Throw fex
        Catch ex As Exception
            ' The string literal names the operation for PIException. Nothing ties it to the
            ' method name, so update it by hand if the method is renamed.
            Throw ExceptionContainer.PIException(ex, "GetTransparancyId")
        End Try
    End Function

    ''' <summary>
    ''' The record to save arrives in the parameter named userName, while a second, freshly built
    ''' BLTransparancyData only supplies the method. messageKey is ByRef, so any value the business
    ''' call writes into it flows back to the caller along with the returned Long.
    ''' </summary>
    Public Function SaveOrUpdateTransparancyData(userName As BLTransparancyData, ByRef messageKey As String) As Long Implements ServiceContract.IPropertyInspector.SaveOrUpdateTransparancyData
        Try
            Dim objUser As New Business.BLTransparancyData()
            Return objUser.SaveOrUpdateTransparancyData(userName, messageKey)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            ' Non-fault exceptions are rethrown as they are here instead of going through
            ' PIException, so callers see a different error shape than from GetTransparancyId.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' There is no Try block, so any exception from DeleteTransparancyUserId reaches the WCF host
    ''' without the PIException wrapping used by most neighbouring operations.
    ''' </summary>
    Public Function DeleteTransparancyUserId(userId As Long) As Long Implements ServiceContract.IPropertyInspector.DeleteTransparancyUserId
        Dim transparancyDataUser As New BLTransparancyData
        Return transparancyDataUser.DeleteTransparancyUserId(userId)
    End Function

    Public Function GetTranspranacyDataForExcel() As List(Of BLTransparancyData) Implements ServiceContract.IPropertyInspector.GetTranspranacyDataForExcel
        Dim transData As New BLTransparancyData
        ' Returns whatever list GetTransparancyExcel produces. No filter arguments are passed and
        ' no exception handling applies.
        Return transData.GetTransparancyExcel

    End Function

#End Region

#Region "Project Dashboard"

    ''' <summary>
    ''' Chart data comes from BLADOConnection as a raw DataTable. All four dashboard methods pass
    ''' clientId, languageId, verticalId and projectId in the same order. Three of these are
    ''' Integer, so a swapped pair compiles silently; keep the order aligned when business
    ''' signatures change.
    ''' </summary>
    Public Function GetProjectBarChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable Implements ServiceContract.IPropertyInspector.GetProjectBarChartReportData
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            Return objBLADOConnection.GetProjectBarChartReportData(clientId, languageId, verticalId, projectId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectBarChartReportData")
        End Try
    End Function

    ''' <summary>
    ''' Follows the same four-id route as the bar chart and returns the bubble chart's DataTable.
    ''' </summary>
    Public Function GetProjectBubbleChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable Implements ServiceContract.IPropertyInspector.GetProjectBubbleChartReportData
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            Return objBLADOConnection.GetProjectBubbleChartReportData(clientId, languageId, verticalId, projectId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectBubbleChartReportData")
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other dashboard calls, execution data comes back as a DataSet, which can hold
    ''' several tables in one response.
    ''' </summary>
    Public Function GetProjectExecutionReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataSet Implements ServiceContract.IPropertyInspector.GetProjectExecutionReportData
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            Return objBLADOConnection.GetProjectExecutionReportData(clientId, languageId, verticalId, projectId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectExecutionReportData")
        End Try
    End Function

    ''' <summary>
    ''' Follows the same four-id route as the other dashboard calls and returns the task report's
    ''' DataTable.
    ''' </summary>
    Public Function GetProjectTaskReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable Implements ServiceContract.IPropertyInspector.GetProjectTaskReportData
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            Return objBLADOConnection.GetProjectTaskReportData(clientId, languageId, verticalId, projectId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectTaskReportData")
        End Try
    End Function

#End Region

#Region "Periodic Inspection Data"
    ''' <summary>
    ''' The contract name is singular but the business call is SavePeriodicInspections. The business
    ''' object is created before the Try, so an exception from its constructor escapes without
    ''' PIException wrapping.
    ''' </summary>
    Public Function SavePeriodicInspection(objData As PeriodicInspection) As Long Implements ServiceContract.IPropertyInspector.SavePeriodicInspection
        Dim objBLPeriodicInspection As New PI.Business.BLPeriodicInspection

        Try
            Return objBLPeriodicInspection.SavePeriodicInspections(objData)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SavePeriodicInspection")
        End Try
    End Function
#End Region

#Region "Change Log"
    ''' <summary>
    ''' BLChangeLog is constructed outside the Try, so only failures inside SaveChangeLog are shaped
    ''' by PIException.
    ''' </summary>
    Public Function SaveChangeLogs(objData As PI.Entity.ChangeLog) As Long Implements ServiceContract.IPropertyInspector.SaveChangeLogs
        Dim objBLChangeLog As New PI.Business.BLChangeLog

        Try
            Return objBLChangeLog.SaveChangeLog(objData)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveChangeLogs")
        End Try
    End Function

    ''' <summary>
    ''' Forwards the jtStartIndex, jtPageSize and jtSorting paging arguments with the clientId,
    ''' search and tableName filters. RecordCount is ByRef, so the business call can report a record
    ''' count alongside the returned list.
    ''' </summary>
    Public Function GetAllChangeLogPaging(clientId As Integer, search As String, tableName As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ChangeLog) Implements ServiceContract.IPropertyInspector.GetAllChangeLogPaging
        Dim objBLChangeLog As New PI.Business.BLChangeLog
        Try
            Return objBLChangeLog.GetAllChangeLogPaging(clientId, search, tableName, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllChangeLogPaging")
        End Try
    End Function
#End Region

#Region "Transparency Data"

    ''' <summary>
    ''' These operations use PI.Business.BLTransparencyData and PI.Entity.TransparencyData. Despite
    ''' the similar names, they are different types from the BLTransparancyData used in the first
    ''' region.
    ''' </summary>
    Public Function GetAllTransparencyDataPaging(ClientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.TransparencyData) Implements ServiceContract.IPropertyInspector.GetAllTransparencyDataPaging
        Dim objBLTransparencyData As New PI.Business.BLTransparencyData
        Try
            ' The argument order matches the contract; RecordCount is last and ByRef, so the count
            ' set below is returned to the caller.
            Return objBLTransparencyData.GetAllTransparencyDataPaging(ClientId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllTransparencyDataPaging")
        End Try
    End Function

    Public Function GetTransparencyDatabyID(ID As Integer) As PI.Entity.TransparencyData Implements ServiceContract.IPropertyInspector.GetTransparencyDatabyID
        Dim objBLTransparencyData As New PI.Business.BLTransparencyData
        Try
            ' Fetches a single TransparencyData by its Integer ID through a new business object.
            Return objBLTransparencyData.GetTransparencyDatabyID(ID)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTransparencyDatabyID")
        End Try
    End Function

    Public Function SaveTransparencyData(objData As PI.Entity.TransparencyData) As Integer Implements ServiceContract.IPropertyInspector.SaveTransparencyData
        Dim objBLTransparencyData As New PI.Business.BLTransparencyData
        Try
            ' CInt converts the business result to the contract's Integer. A numeric value outside
            ' the Integer range raises OverflowException, which falls into the general Catch and
            ' is wrapped by PIException.
            Return CInt(objBLTransparencyData.SaveTransparencyData(objData))
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveTransparencyData")
        End Try
    End Function

    Public Function DeleteTransparencyData(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteTransparencyData
        Dim objBLTransparencyData As New PI.Business.BLTransparencyData
        Try
            ' Returns the business layer's Boolean directly as the delete outcome.
            Return objBLTransparencyData.DeleteTransparencyData(ID)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteTransparencyData")
        End Try
    End Function

#End Region

#Region "Consent data"
    ''' <summary>
    ''' Consent rows are paged per ObjectId.
    ''' </summary>
    Public Function GetConsentDataPaging(ObjectId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ConsentData) Implements ServiceContract.IPropertyInspector.GetConsentDataPaging
        Try
            ' The local variable has the same name as its class, BLObject, which VB accepts. The
            ' call on the next line is made on the instance.
            Dim BLObject As New BLObject()
            Return BLObject.GetConsentDataPaging(ObjectId, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetConsentDataPaging")
        End Try
    End Function
#End Region

#Region "Organization Hierarchy"

    ''' <summary>
    ''' The contract returns a String, so callers receive JSON and must deserialize it themselves.
    ''' The pageSize argument comes before pageIndex here, which is the reverse of the jt-style
    ''' methods that put the start index first.
    ''' </summary>
    Public Function GetAllOrgHierarchyPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements ServiceContract.IPropertyInspector.GetAllOrgHierarchyPaging
        Try
            Dim objBLADOConnection As New BLADOConnection
            ' The inner business call runs, and fills recordCount, before SerializeObject is
            ' applied. The ByRef count is therefore already set when the JSON string is returned.
            Return JsonConvert.SerializeObject(objBLADOConnection.GetAllOrgHierarchyPaging(clientId, languageId, verticalId, userId, filterCondition, pageSize, pageIndex, recordCount))
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllOrgHierarchyPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns the business layer's Tuple(Of Integer, String) as is. orgCode is ByRef, so any value
    ''' the business call writes into it reaches the caller. There is no Try, so exceptions leave
    ''' unwrapped.
    ''' </summary>
    Public Function CheckDuplicationForOrgHierarchy(clientID As Integer, orgName As String, orgId As Integer, ByRef orgCode As String, businessVerticalId As Long) As Tuple(Of Integer, String) Implements ServiceContract.IPropertyInspector.CheckDuplicationForOrgHierarchy
        Dim BLOrgHierarchy As New BLOrgHierarchy()
        Return BLOrgHierarchy.CheckDuplicationForOrgHierarchy(clientID, orgName, orgId, orgCode, businessVerticalId)
    End Function

    ''' <summary>
    ''' Forwards the client, org and business vertical ids and returns the Boolean result. Like the
    ''' duplicate check above, it has no exception handling.
    ''' </summary>
    Public Function CheckParentDuplication(clientID As Integer, orgId As Integer, businessVerticalId As Long) As Boolean Implements ServiceContract.IPropertyInspector.CheckParentDuplication
        Dim BLOrgHierarchy As New BLOrgHierarchy()
        Return BLOrgHierarchy.CheckParentDuplication(clientID, orgId, businessVerticalId)
    End Function

    ''' <summary>
    ''' The order here is clientId, verticalId, languageId. The dashboard methods use clientId,
    ''' languageId, verticalId instead, so check positions when calling or editing, because both
    ''' values are Integer.
    ''' </summary>
    Public Function SaveOrgHierarchy(objData As PI.Entity.OrgHierarchy, clientId As Integer, verticalId As Integer, languageId As Integer, businessVerticalId As Long) As Long Implements ServiceContract.IPropertyInspector.SaveOrgHierarchy
        Dim BLOrgHierarchy As New PI.Business.BLOrgHierarchy()
        Try
            Return BLOrgHierarchy.SaveOrgHierarchy(objData, clientId, verticalId, languageId, businessVerticalId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveOrgHierarchy")
        End Try
    End Function

#End Region

#Region "BPM Definition"
    Public Function GetAllBPMDefinition(clientId As Integer) As List(Of PI.Entity.BPMDefintion) Implements ServiceContract.IPropertyInspector.GetAllBPMDefinition
        Try
            Dim objBLADOConnection As New BLADOConnection
            ' Returns the client's BPMDefintion list (type name spelled as declared) straight from
            ' BLADOConnection.
            Return objBLADOConnection.GetAllBPMDefinition(clientId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllBPMDefinition")
        End Try
    End Function

    ''' <summary>
    ''' AttributeFamilyId is Long?, so Nothing can be passed through to the business layer.
    ''' menuImagePath is Optional, so .NET callers may leave it out.
    ''' </summary>
    Public Function CheckProductAsMenu(UserId As Integer, VerticalId As Integer, LanguageId As Integer, ClientId As Integer,
                                       BusinessverticalsID As Long, AttributeFamilyId As Long?, PIServiceTypeId As Integer, Description As String, MenuCode As String, Optional menuImagePath As String = "") As String Implements ServiceContract.IPropertyInspector.CheckProductAsMenu
        Dim BLPIServiceTypes As New PI.Business.BLPIServiceTypes()
        ' The business method is CheckProductAsMenus, plural. Its message string is returned
        ' unchanged, and with no Try, failures propagate unwrapped.
        Dim msg As String = BLPIServiceTypes.CheckProductAsMenus(UserId, VerticalId, LanguageId, ClientId, BusinessverticalsID, AttributeFamilyId, PIServiceTypeId, Description, MenuCode, menuImagePath)
        Return msg
    End Function
#End Region

    ''' <summary>
    ''' A new BLClients performs the update for the BLClients passed in. Its String result is
    ''' returned without interpretation.
    ''' </summary>
    Public Function UpdateClientBasics(ClientBasics As Business.BLClients) As String Implements ServiceContract.IPropertyInspector.UpdateClientBasics
        Dim userOutput As String = Nothing
        Dim clientData As New Business.BLClients()
        ' userOutput starts as Nothing and is replaced here by the business call's result before
        ' it is returned.
        userOutput = clientData.UpdateClientBasics(ClientBasics)
        Return userOutput
    End Function

#Region "Enterprise API"

    ''' <summary>
    ''' Lists enterprise API entries for one client. Non-fault exceptions are rethrown as they are
    ''' rather than through PIException.
    ''' </summary>
    Public Function GetEnterpriseAPI(ClientId As Integer) As List(Of PI.Entity.EnterpriseAPI) Implements ServiceContract.IPropertyInspector.GetEnterpriseAPI
        Try
            Dim objBLEnterpiseAPI As New PI.Business.BLEnterpiseAPI
            Return objBLEnterpiseAPI.GetEnterpriseAPI(ClientId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Function GetEnterpriseValues(EnterpriseId As Integer) As PI.Entity.EnterpriseAPI Implements ServiceContract.IPropertyInspector.GetEnterpriseValues
        Try
            Dim objEnterpriseAPI As New PI.Business.BLEnterpiseAPI
            ' CLng widens the Integer id to the Long that the business method takes. Every Integer
            ' fits, so 42 becomes 42L and this conversion has no overflow path.
            Return objEnterpriseAPI.GetEnterpriseValues(CLng(EnterpriseId))
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function UpdateEnterpriseApi(Enterprise As PI.Entity.EnterpriseAPI) As String Implements ServiceContract.IPropertyInspector.UpdateEnterpriseApi
        Dim msg As String
        Dim objEnterpriseAPI As New PI.Business.BLEnterpiseAPI
        ' The update's message string comes straight from BLEnterpiseAPI. There is no exception
        ' handling around it.
        msg = objEnterpriseAPI.UpdateEnterpriseApi(Enterprise)
        Return msg
    End Function
#End Region

#Region "Entity"
    ''' <summary>
    ''' Returns the entities for a UserId. Non-fault exceptions are rethrown unchanged, as in the
    ''' Enterprise API region.
    ''' </summary>
    Public Function GetAllEntity(UserId As Integer) As List(Of PI.Entity.Entity) Implements ServiceContract.IPropertyInspector.GetAllEntity
        Try
            Dim objBLEntity As New PI.Business.BLEntity
            Return objBLEntity.GetAllEntity(UserId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "OrgHierarchy"
    ''' <summary>
    ''' Looks up an org hierarchy id from its name within a client and business vertical and returns
    ''' the business layer's Long as is. There is no Try block.
    ''' </summary>
    Public Function GetIdForOrgHierarchy(clientID As Integer, orgName As String, businessVerticalId As Long) As Long Implements ServiceContract.IPropertyInspector.GetIdForOrgHierarchy
        Dim BLOrgHierarchy As New PI.Business.BLOrgHierarchy()
        Return BLOrgHierarchy.GetIdForOrgHierarchy(clientID, orgName, businessVerticalId)
    End Function

    ''' <summary>
    ''' Resolves an org id from an entity id for the given client. Exceptions propagate unwrapped.
    ''' </summary>
    Public Function GetOrgIdForEntity(clientID As Integer, entityId As Integer) As Long Implements ServiceContract.IPropertyInspector.GetOrgIdForEntity
        Dim BLOrgHierarchy As New PI.Business.BLOrgHierarchy()
        Return BLOrgHierarchy.GetOrgIdForEntity(clientID, entityId)
    End Function
#End Region

#Region "NotificationDefinition"

    ''' <summary>
    ''' Follows the same JSON-string pattern as GetAllOrgHierarchyPaging: callers deserialize the
    ''' result, and pageSize precedes pageIndex.
    ''' </summary>
    Public Function GetAllNotificationDefinitionPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements ServiceContract.IPropertyInspector.GetAllNotificationDefinitionPaging
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            ' recordCount is filled by the business call before serialization, so the ByRef value
            ' is ready when the JSON returns.
            Return JsonConvert.SerializeObject(objBLADOConnection.GetAllNotificationDefinitionPaging(clientId, languageId, verticalId, userId, filterCondition, pageSize, pageIndex, recordCount))
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationDefinitionPaging")
        End Try
    End Function

    ''' <summary>
    ''' Has the same shape as the org hierarchy duplicate check but without a business vertical.
    ''' notificationCode is ByRef, and the tuple is returned unchanged.
    ''' </summary>
    Public Function CheckDuplicationForNotificationDefinition(clientID As Integer, notificationName As String, notificationId As Integer, ByRef notificationCode As String) As Tuple(Of Integer, String) Implements ServiceContract.IPropertyInspector.CheckDuplicationForNotificationDefinition
        Dim BLNotificationDefinition As New PI.Business.BLNotificationDefinition()
        Return BLNotificationDefinition.CheckDuplicationForNotificationDefinition(clientID, notificationName, notificationId, notificationCode)
    End Function


#End Region


#Region "Admin Template"
    ''' <summary>
    ''' Forwards the html string and grouping type to BLAdminGraph as they are. The Boolean outcome
    ''' is returned with no exception handling.
    ''' </summary>
    Public Function CreateAndUpdateAdminTemplate(moduleId As Integer, moduleName As String, html As String, groupReportsType As String) As Boolean Implements ServiceContract.IPropertyInspector.CreateAndUpdateAdminTemplate
        Dim objBLCreateAdminTemplate As New PI.Business.BLAdminGraph
        Return objBLCreateAdminTemplate.CreateAndUpdateAdminTemplate(moduleId, moduleName, html, groupReportsType)
    End Function

    ''' <summary>
    ''' All four arguments go straight to BLAdminGraph.GetAdminTemplate. The fully qualified
    ''' System.Collections.Generic.List is the same type as List elsewhere in the file.
    ''' </summary>
    Public Function GetAdminTemplate(loadType As String, moduleId As Integer, moduleName As String, groupReportsType As String) As System.Collections.Generic.List(Of PI.Entity.AdminTemplate) Implements ServiceContract.IPropertyInspector.GetAdminTemplate
        Try
            Dim objBLCreateAdminTemplate As New PI.Business.BLAdminGraph
            Return objBLCreateAdminTemplate.GetAdminTemplate(loadType, moduleId, moduleName, groupReportsType)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAdminTemplate")
        End Try
    End Function

    ''' <summary>
    ''' Passes the chart's String id with one width and two coordinate values to BLAdminGraph and
    ''' returns its Boolean result.
    ''' </summary>
    Public Function UpdateChartCategory(chartId As String, width As Integer, xPos As Integer, yPos As Integer) As Boolean Implements ServiceContract.IPropertyInspector.UpdateChartCategory
        Try
            Dim objBLCreateAdminTemplate As New PI.Business.BLAdminGraph
            Return objBLCreateAdminTemplate.UpdateChartCategory(chartId, width, xPos, yPos)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateChartCategory")
        End Try
    End Function
#End Region

#Region "OrgHierarchy"
    Public Function GetAllOrgHierarchyList(clientId As Integer, businessVerticalId As Long) As List(Of PI.Entity.OrgHierarchy) Implements ServiceContract.IPropertyInspector.GetAllOrgHierarchyList
        Try
            Dim objBLOrgHierarchy As New PI.Business.BLOrgHierarchy
            ' The business method is named GetAllOrganizationHierarchyList, not the contract's
            ' name, so searches for one name will not find the other.
            Return objBLOrgHierarchy.GetAllOrganizationHierarchyList(clientId, businessVerticalId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllOrgHierarchyList")
        End Try
    End Function
#End Region

#Region "EscalationWorkFlow"
    Public Function GetAllEscalationWorkFlow(clientId As Integer) As List(Of PI.Entity.EscalationWorkFlow) Implements ServiceContract.IPropertyInspector.GetAllEscalationWorkFlow
        Try
            ' This workflow type comes from PI.EscalationBusiness, not PI.Business like most of
            ' the other business objects in this file.
            Dim objBLEscalationWorkFlow As New PI.EscalationBusiness.BLEscalationWorkFlow
            Return objBLEscalationWorkFlow.GetAllEscalationWorkFlow(clientId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEscalationWorkFlow")
        End Try
    End Function
#End Region

#Region "TaskWorkFlow"
    ''' <summary>
    ''' Returns the client's TaskWorkFlow list from a new BLTaskWorkFlow.
    ''' </summary>
    Public Function GetAllTaskWorkFlow(clientId As Integer) As List(Of PI.Entity.TaskWorkFlow) Implements ServiceContract.IPropertyInspector.GetAllTaskWorkFlow
        Try
            Dim objBLTaskWorkFlow As New PI.Business.BLTaskWorkFlow
            Return objBLTaskWorkFlow.GetAllTaskWorkFlow(clientId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllTaskWorkFlow")
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, this method takes a checklist execution detail id and returns a whole
    ''' TaskWorkFlow entity rather than a bare id.
    ''' </summary>
    Public Function GetTaskId(checklistExecutionDetailId As Long) As PI.Entity.TaskWorkFlow Implements ServiceContract.IPropertyInspector.GetTaskId
        Try
            Dim objBLTaskWorkFlow As New PI.Business.BLTaskWorkFlow
            Return objBLTaskWorkFlow.GetTaskId(checklistExecutionDetailId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTaskId")
        End Try
    End Function

    ''' <summary>
    ''' Maps an answerId to the Integer that BLTaskWorkFlow.GetTaskType returns.
    ''' </summary>
    Public Function GetTaskType(answerId As Long) As Integer Implements ServiceContract.IPropertyInspector.GetTaskType
        Try
            Dim objBLTaskWorkFlow As New PI.Business.BLTaskWorkFlow
            Return objBLTaskWorkFlow.GetTaskType(answerId)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTaskType")
        End Try
    End Function

#End Region

#Region "Import object"
    ''' <summary>
    ''' The file location arrives split into strFilePath, the name without extension, the extension
    ''' and savedFilename, all forwarded separately. messageKeyCode is ByRef so the importer can
    ''' return a message key.
    ''' </summary>
    Public Function SaveImportObject(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, EntityID As Long, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean Implements ServiceContract.IPropertyInspector.SaveImportObject
        Try
            Dim ObjBLImportObject As New PI.Business.BLImportObject
            ' The contract name SaveImportObject maps to BLImportObject.ImportObject. Its Boolean
            ' is the import outcome returned to the caller.
            Return ObjBLImportObject.ImportObject(ClientID, VerticalID, LanguageID, strFilePath, FilenamewithoutExtension, FileExtension, savedFilename, EntityID, LoginUserId, messageKeyCode)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveImportObject")
        End Try
    End Function
#End Region

#Region "SupervisorMapping"
    Public Function DeleteSupervisorRecord(ID As Integer, EntityID As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteSupervisorRecord
        Try
            ' Supervisor deletion goes through BLADOConnection, keyed by both the record ID and
            ' EntityID.
            Dim objDeleteSuperviosr As New PI.Business.BLADOConnection
            Return objDeleteSuperviosr.DeleteSupervisorRecord(ID, EntityID)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteSupervisorRecord")
        End Try
    End Function


    Public Function SaveSupervisorMapping(ObjData As PI.Entity.ImmediateSupervisors) As Integer Implements ServiceContract.IPropertyInspector.SaveSupervisorMapping
        Try
            Dim objBLADOConnection As New PI.Business.BLADOConnection
            ' Saves an ImmediateSupervisors mapping and returns the business layer's Integer
            ' result.
            Return objBLADOConnection.SaveSupervisorMapping(ObjData)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveSupervisorMapping")
        End Try
    End Function

    Public Function GetMultipleEntityUsers(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, iD_PI_Entity As Integer, immediateSupervisorID As Integer) As Object Implements ServiceContract.IPropertyInspector.GetMultipleEntityUsers
        Try
            Dim BLADOConnection As New PI.Business.BLADOConnection()
            ' The business result passes through typed only as Object, so the contract fixes no
            ' shape for what callers receive.
            Return BLADOConnection.GetMultipleEntityUsers(loginClientID, languageID, vertical, loginUserId, iD_PI_Entity, immediateSupervisorID)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMultipleEntityUsers")
        End Try
    End Function

    ''' <summary>
    ''' iD_PI_Entity comes after the paging arguments and before recordCount. recordCount is last
    ''' and ByRef and receives the business call's count.
    ''' </summary>
    Public Function GetSupervisorMappingPaging(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, iD_PI_Entity As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ImmediateSupervisors) Implements ServiceContract.IPropertyInspector.GetSupervisorMappingPaging
        Try
            Dim BLADOConnection As New PI.Business.BLADOConnection()
            Return BLADOConnection.GetSupervisorMappingPaging(loginClientID, languageID, vertical, loginUserId, filterCondition, pageSize, pageIndex, iD_PI_Entity, recordCount)
        Catch fex As WebFaultException(Of ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSupervisorMappingPaging")
        End Try
    End Function
#End Region


#Region "CheckList Additional Signature"
    ''' <summary>
    ''' Pages the additional signatures of one ServiceTypeId. RecordCount is ByRef, and there is no
    ''' Try, so failures surface unwrapped.
    ''' </summary>
    Public Function GetAdditionalSignatureList(ServiceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.PI_CheckListAdditonalSignature) Implements IPropertyInspector.GetAdditionalSignatureList
        Dim objblcheckdata As New PI.Business.BLPI_CheckListAdditonalSignature
        Return objblcheckdata.GetAdditionalSignatureList(ServiceTypeId, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    End Function

    ''' <summary>
    ''' Fetches one additional signature by Id, scoped to a ServiceTypeId.
    ''' </summary>
    Public Function GetAdditionalSignature(Id As Long, ServiceTypeId As Integer) As PI.Entity.PI_CheckListAdditonalSignature Implements IPropertyInspector.GetAdditionalSignature
        Dim objblcheckdata As New PI.Business.BLPI_CheckListAdditonalSignature
        Return objblcheckdata.GetAdditionalSignature(Id, ServiceTypeId)
    End Function

    ''' <summary>
    ''' Maps to BLPI_CheckListAdditonalSignature.CheckForDuplicate. The Boolean is the check result,
    ''' and ErrorMessage is ByRef so any text the business call sets is returned to the caller.
    ''' </summary>
    Public Function CheckPI_CheckListAdditonalSignature(Id As Long, Code As String, ServiceTypeId As Integer, ByRef ErrorMessage As String) As Boolean Implements IPropertyInspector.CheckPI_CheckListAdditonalSignature
        Dim objblcheckdata As New PI.Business.BLPI_CheckListAdditonalSignature
        Return objblcheckdata.CheckForDuplicate(Id, Code, ServiceTypeId, ErrorMessage)
    End Function
#End Region

End Class
