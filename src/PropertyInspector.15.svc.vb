' Exposes a set of service-contract operations, each of which creates a fresh business-layer
' object (or calls a shared business method), forwards its arguments unchanged and returns that
' result. No state is kept between calls, so operations can be invoked in any order. Most
' operations use one error pattern: a WebFaultException carrying an ExceptionContainer passes
' through untouched, while any other exception is handed to ExceptionContainer.PIException
' together with the operation name and the result is thrown. The brand/model, attribute paging and
' execution-export operations skip that wrapping, so their exceptions reach the host as raised.
' Paged queries return their total row count through a ByRef argument.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports PI.Utilities


Partial Public Class PropertyInspector
    Implements CH.ServiceContract.IPropertyInspector

    ''' <summary>
    ''' Stores a completed-job error log entry by passing the entity to the
    ''' InsertJobCompletedErrorLog method of a newly created BLJobs_CompletedLog, the same type as
    ''' the entity, and returns that method's Boolean.
    ''' </summary>
    Public Function InsertCompletedListErrorlog(ByVal entity As CH.Business.BLJobs_CompletedLog) As Boolean Implements ServiceContract.IPropertyInspector.InsertCompletedListErrorlog
        Try
            Return New CH.Business.BLJobs_CompletedLog().InsertJobCompletedErrorLog(entity)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            ' Already a fault of the shape callers expect, so it is passed on as is. This clause
            ' must stay above the general one: VB tests Catch clauses in order, and a general
            ' clause placed first would wrap the fault a second time.
            Throw ex
        Catch ex As Exception
            ' Any other failure is wrapped together with the operation name, so the thrown fault
            ' shows which operation failed.
            Throw Business.ExceptionContainer.PIException(ex, "InsertCompletedListErrorlog")
        End Try
    End Function

    ''' <summary>
    ''' Stores an inspection-communication error log entry through a new
    ''' BLInspectionCommunicationLog, using the same two-level error handling as the operation
    ''' above.
    ''' </summary>
    Public Function InsertInspectionCommunicationErrorlog(ByVal entity As CH.Business.BLInspectionCommunicationLog) As Boolean Implements ServiceContract.IPropertyInspector.InsertInspectionCommunicationErrorlog
        Try
            Return New CH.Business.BLInspectionCommunicationLog().InsertInspectionCommunicationErrorLog(entity)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "InsertInspectionCommunicationErrorlog")
        End Try
    End Function

    ''' <summary>
    ''' Marks the completed job identified by jobCompletedId through BLJobs_Completed. This method
    ''' has only the general Catch, so even a WebFaultException raised below is wrapped by
    ''' PIException instead of passing through unchanged.
    ''' </summary>
    Public Sub UpdateDownloadStatus(ByVal jobCompletedId As Integer) Implements ServiceContract.IPropertyInspector.UpdateDownloadStatus
        Try
            Dim bl As New Business.BLJobs_Completed()
            bl.UpdateDownloadStatus(jobCompletedId)
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "UpdateDownloadStatus")
        End Try
    End Sub
    ''' <summary>
    ''' Returns one page of execution details from BLExportExecutionDetails and writes an audit log
    ''' entry whose text depends on pageSize. There is no Try block, so failures from the business
    ''' call or from logging reach the caller unwrapped. recordCount is handed to the business call,
    ''' and the value it holds afterwards is both logged and returned to the caller.
    ''' </summary>
    Public Function GetExecutionDetailsPaging(ByVal AssetNo As String, ByVal checklistID As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal filterScheduleDate As Boolean, ByVal startDate As String, ByVal endDate As String) As DataTable Implements ServiceContract.IPropertyInspector.GetExecutionDetailsPaging
        Dim bl As New Business.BLExportExecutionDetails
        Dim dt As New DataTable
        dt = bl.GetExecutionDetailsPaging(AssetNo, checklistID, pageIndex, pageSize, recordCount, filterCondition, filterScheduleDate, startDate, endDate)
        ' A positive pageSize means an on-screen paged view: with pageSize 20 and recordCount set
        ' to 135, the log text is "Record Count : 135". A pageSize of zero or below is treated as
        ' a full export, and the export message is logged instead.
        If pageSize > 0 Then
            PI.Logging.BLLogging.InsertLogging(0, CH.Business.BaseBusiness.GetCurrentDateTime, 1, "Analysis and Export of Results", "Record Count : " + recordCount.ToString)
        Else
            PI.Logging.BLLogging.InsertLogging(0, CH.Business.BaseBusiness.GetCurrentDateTime, 1, "Analysis and Export of Results Export to Excel", "Export to Excel")
        End If
        ' The table is returned after logging, so a failure while logging prevents the caller from
        ' receiving the data.
        Return dt
    End Function
    ''' <summary>
    ''' Saves a brand or model record through BLPIObjectAttributes and returns its Integer result.
    ''' There is no error wrapping here.
    ''' </summary>
    Public Function SaveModelOrBrand(ByVal userId As Integer, code As String, description As String, attributeType As Integer, id As Long, messageKey As String) As Integer Implements ServiceContract.IPropertyInspector.SaveModelOrBrand
        Dim result As Integer
        Dim bLPIObjectAttributes As New Business.BLPIObjectAttributes
        ' CInt narrows the Long id to Integer and throws OverflowException when id is outside the
        ' Integer range. For example, 3000000000 fails here before any data is saved, while 42
        ' passes through unchanged.
        result = bLPIObjectAttributes.SaveBrandOrModelInternalTables(userId, code, description, attributeType, CInt(id), messageKey)
        Return result
    End Function
    ''' <summary>
    ''' Returns the BLPIObjectAttributes instance produced by the business layer for the given
    ''' attribute type and id. The business type itself is the contract's return type, and no
    ''' exceptions are wrapped.
    ''' </summary>
    Public Function GetBrandOrModel(attributeType As Integer, id As Integer) As Business.BLPIObjectAttributes Implements ServiceContract.IPropertyInspector.GetBrandOrModel
        Dim bLPIObjectAttributes As New Business.BLPIObjectAttributes
        Return bLPIObjectAttributes.GetBrandOrModel(attributeType, id)
    End Function
    ''' <summary>
    ''' Deletes a brand or model and returns the business layer's Long result.
    ''' </summary>
    Public Function DeleteBrandOrModel(attributeType As Integer, id As Integer) As Long Implements ServiceContract.IPropertyInspector.DeleteBrandOrModel
        Try
            Dim bLPIObjectAttributes As New Business.BLPIObjectAttributes
            Return bLPIObjectAttributes.DeleteBrandOrModel(attributeType, id)
        Catch ex As WebFaultException
            ' Both Catch clauses rethrow what they catch. Unlike most operations in this class,
            ' failures here are never converted by PIException.
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls a shared business method, so no instance is created. jtStartIndex, jtPageSize and
    ''' jtSorting are passed through as received, and pageCount comes back to the caller by
    ''' reference.
    ''' </summary>
    Public Function GetPagingAttributeType(attributeType As Integer, jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of Business.BLPIObjectAttributes) Implements ServiceContract.IPropertyInspector.GetPagingAttributeType
        Return Business.BLPIObjectAttributes.GetPagingAttributeType(attributeType, jtStartIndex, jtPageSize, pageCount, name, jtSorting)
    End Function
    ''' <summary>
    ''' Also calls a shared method. Unlike SaveModelOrBrand, the Long id is passed through without
    ''' narrowing, so no Integer overflow can occur at this level.
    ''' </summary>
    Public Function CheckDuplicationForBrandOrModel(attribute As Integer, id As Long, description As String) As Integer Implements ServiceContract.IPropertyInspector.CheckDuplicationForBrandOrModel
        Return Business.BLPIObjectAttributes.CheckDuplicationForBrandOrModel(attribute, id, description)
    End Function

#Region "Risk Scale"

    ''' <summary>
    ''' Returns one page of risk scales for a client, filtered by Search and ordered by jtSorting.
    ''' RecordCount is filled by reference so the caller can build its pager.
    ''' </summary>
    Public Function GetAllRiskScalePaging(ByVal ClientID As Integer, ByVal Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RiskScale) Implements ServiceContract.IPropertyInspector.GetAllRiskScalePaging
        Try
            Dim bl As New PI.Business.BLRiskScale
            Return bl.GetAllRiskScalePaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllRiskScalePaging")
        End Try
    End Function
    ''' <summary>
    ''' Loads a single risk scale by its ID.
    ''' </summary>
    Public Function GetRiskScalebyID(ByVal ID As Integer) As PI.Entity.RiskScale Implements ServiceContract.IPropertyInspector.GetRiskScalebyID
        Try
            Dim bl As New PI.Business.BLRiskScale
            Return bl.GetRiskScalebyID(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetRiskScalebyID")
        End Try
    End Function

    ''' <summary>
    ''' Persists the given risk scale and returns the business layer's Integer result unchanged.
    ''' </summary>
    Public Function SaveRiskScale(ByVal objData As PI.Entity.RiskScale) As Integer Implements ServiceContract.IPropertyInspector.SaveRiskScale
        Try
            Dim bl As New PI.Business.BLRiskScale
            Return bl.SaveRiskScale(objData)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveRiskScale")
        End Try
    End Function

    ''' <summary>
    ''' Deletes a risk scale by ID and returns the business layer's Boolean.
    ''' </summary>
    Public Function DeleteRiskScale(ByVal ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteRiskScale
        Try
            Dim bl As New PI.Business.BLRiskScale
            Return bl.DeleteRiskScale(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteRiskScale")
        End Try
    End Function

#End Region

#Region "List Settings"

    ''' <summary>
    ''' Pages list settings for a client, with an added ListCode filter on top of Search.
    ''' RecordCount returns the total by reference.
    ''' </summary>
    Public Function GetAllListSettingsPaging(ByVal ClientID As Integer, ByVal Search As String, ByVal ListCode As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ListSettings) Implements ServiceContract.IPropertyInspector.GetAllListSettingsPaging
        Try
            Dim bl As New PI.Business.BLListSettings
            Return bl.GetAllListSettingsPaging(ClientID, Search, ListCode, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllListSettingsPaging")
        End Try
    End Function
    ''' <summary>
    ''' Loads one list-settings record by ID.
    ''' </summary>
    Public Function GetListSettingsById(ByVal ID As Integer) As PI.Entity.ListSettings Implements ServiceContract.IPropertyInspector.GetListSettingsById
        Try
            Dim bl As New PI.Business.BLListSettings
            Return bl.GetListSettingsById(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetListSettingsById")
        End Try
    End Function

    ''' <summary>
    ''' Saves a list-settings record and returns the business layer's Integer result.
    ''' </summary>
    Public Function SaveListSettings(ByVal objData As PI.Entity.ListSettings) As Integer Implements ServiceContract.IPropertyInspector.SaveListSettings
        Try
            Dim bl As New PI.Business.BLListSettings
            Return bl.SaveListSettings(objData)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveListSettings")
        End Try
    End Function

    ''' <summary>
    ''' Deletes a list-settings record by ID.
    ''' </summary>
    Public Function DeleteListSettingsById(ByVal ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteListSettingsById
        Try
            Dim bl As New PI.Business.BLListSettings
            Return bl.DeleteListSettingsById(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteListSettingsById")
        End Try
    End Function


    ''' <summary>
    ''' Returns column data for the list chosen by the ListType enum value, narrowed by client,
    ''' language, vertical, user, entity, object, date range and filterCondition. All arguments go
    ''' to BLListSettings in the order received, and recordCount comes back by reference.
    ''' </summary>
    Public Function GetColumnsByList(ByVal listId As PI.Entity.ListSettings.ListType, ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal entityID As Long, ByVal objectID As Long, ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ListSettingsType) Implements ServiceContract.IPropertyInspector.GetColumnsByList
        Try
            Dim bl As New PI.Business.BLListSettings
            Return bl.GetColumnsByList(listId, clientId, languageId, verticalId, UserID, entityID, objectID, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetColumnsByList")
        End Try
    End Function
    ''' <summary>
    ''' Takes its column definitions from BLLookup rather than BLListSettings. It takes no
    ''' arguments, so the same call serves every list.
    ''' </summary>
    Public Function GetListSettingsColumns() As List(Of PI.Entity.ListSettingsType) Implements ServiceContract.IPropertyInspector.GetListSettingsColumns
        Try
            Dim bl As New PI.Business.BLLookup
            Return bl.GetListSettingsColumns()
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetListSettingsColumns")
        End Try

    End Function
#End Region

#Region "Achievement Log Administration"
    ''' <summary>
    ''' Pages ObjectClusterLog rows for one establishment, filtered by Search and by the active
    ''' flag. The total is returned through RecordCount.
    ''' </summary>
    Public Function GetAllObjectClusterLogPaging(ByVal establishmentID As Long, ByVal Search As String, active As Boolean, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectClusterLog) Implements ServiceContract.IPropertyInspector.GetAllObjectClusterLogPaging
        Try
            Dim bl As New PI.Business.BLObjectClusterLog
            Return bl.GetAllObjectClusterLogPaging(establishmentID, Search, active, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllObjectClusterLogPaging")
        End Try
    End Function

    ''' <summary>
    ''' Loads one ObjectClusterLog by ID, passing the client, vertical and language context to the
    ''' business layer.
    ''' </summary>
    Public Function GetObjectClusterLogById(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Integer) As PI.Entity.ObjectClusterLog Implements ServiceContract.IPropertyInspector.GetObjectClusterLogById
        Try
            Dim bl As New PI.Business.BLObjectClusterLog
            Return bl.GetObjectClusterLogById(ClientID, VerticalID, LanguageID, ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetObjectClusterLogById")
        End Try
    End Function

    ''' <summary>
    ''' Saves achieved points for an ObjectClusterLog in the same client, vertical and language
    ''' context that is used to load it.
    ''' </summary>
    Public Function SaveAchievedPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, objData As PI.Entity.ObjectClusterLog) As Integer Implements ServiceContract.IPropertyInspector.SaveAchievedPoints
        Try
            Dim bl As New PI.Business.BLObjectClusterLog
            Return bl.SaveAchievedPoints(ClientID, VerticalID, LanguageID, objData)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveAchievedPoints")
        End Try
    End Function

    ''' <summary>
    ''' Looks up the name of an establishment by its Integer id through BLObjectClusterLog.
    ''' </summary>
    Public Function GetEstablishmentName(establishmentId As Integer) As String Implements ServiceContract.IPropertyInspector.GetEstablishmentName
        Try
            Dim bl As New PI.Business.BLObjectClusterLog
            Return bl.GetEstablishmentName(establishmentId)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "getEstablishmentName")
        End Try
    End Function

    ''' <summary>
    ''' Resolves an object type string through BLObject.GetObjectTypebyId, using the establishmentId
    ''' argument as the id.
    ''' </summary>
    Public Function GetObjectType(ByVal establishmentId As Integer) As String Implements ServiceContract.IPropertyInspector.GetObjectType
        Try
            Dim bl As New PI.Business.BLObject
            Return bl.GetObjectTypebyId(establishmentId)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetObjectType")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Changes one user's status for one object within a client, returning the business layer's
    ''' Integer result.
    ''' </summary>
    Public Function ChangeUserEstablishmentStatus(ClientID As Integer, ObjectID As Integer, UserID As Integer, status As Boolean) As Integer Implements ServiceContract.IPropertyInspector.ChangeUserEstablishmentStatus
        Try
            Dim bl As New PI.Business.BLUserEstablishment()
            Return bl.ChangeUserEstablishmentStatus(ClientID, ObjectID, UserID, status)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "ChangeUserEstablishmentStatus")
        End Try
    End Function
    ''' <summary>
    ''' Applies AccessStatus to users of an object within a client in one call. UserStatus and
    ''' searchtext are passed along so the business layer can choose which users are affected.
    ''' </summary>
    Public Function ChangeAllUserStatus(ClientID As Integer, ObjectID As Integer, AccessStatus As Boolean, UserStatus As Integer, searchtext As String) As Boolean Implements ServiceContract.IPropertyInspector.ChangeAllUserStatus
        Try
            Dim bl As New PI.Business.BLUserEstablishment()
            Return bl.ChangeAllUserStatus(ClientID, ObjectID, AccessStatus, UserStatus, searchtext)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "ChangeAllUserStatus")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer produced by BLCluster's dependency check for the given cluster.
    ''' </summary>
    Public Function CheckClusterRendasDependency(ByVal clusterId As Integer) As Integer Implements ServiceContract.IPropertyInspector.CheckClusterRendasDependency
        Try
            Dim bl As New PI.Business.BLCluster()
            Return bl.CheckClusterRendasDependency(clusterId)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "CheckClusterRendasDependency")
        End Try
    End Function

#Region "Client Report Configuration"
    ''' <summary>
    ''' Pages report configurations for a client, with the total count returned through RecordCount.
    ''' </summary>
    Public Function GetAllClientReportConfig(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ReportConfiguration) Implements ServiceContract.IPropertyInspector.GetAllClientReportConfig
        Try
            Dim bl As New PI.Business.BLReportConfiguration
            Return bl.GetAllClientReportConfig(clientId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllClientReportConfig")
        End Try
    End Function
    ''' <summary>
    ''' Loads one report configuration by ID.
    ''' </summary>
    Public Function GetClientReportConfigByID(ID As Integer) As PI.Entity.ReportConfiguration Implements ServiceContract.IPropertyInspector.GetClientReportConfigByID
        Try
            Dim bl As New PI.Business.BLReportConfiguration
            Return bl.GetClientReportConfigByID(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetClientReportConfigByID")
        End Try
    End Function

    ''' <summary>
    ''' Saves a report configuration and returns the business layer's Integer result.
    ''' </summary>
    Public Function SaveReportConfiguration(objData As PI.Entity.ReportConfiguration) As Integer Implements ServiceContract.IPropertyInspector.SaveReportConfiguration
        Try
            Dim bl As New PI.Business.BLReportConfiguration
            Return bl.SaveReportConfiguration(objData)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveReportConfiguration")
        End Try
    End Function
    ''' <summary>
    ''' Deletes a report configuration by ID.
    ''' </summary>
    Public Function DeleteReportConfiguration(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteReportConfiguration
        Try
            Dim bl As New PI.Business.BLReportConfiguration
            Return bl.DeleteReportConfiguration(ID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteReportConfiguration")
        End Try
    End Function
    ''' <summary>
    ''' Returns the available report formats. It takes no arguments and applies no client filter at
    ''' this level.
    ''' </summary>
    Public Function GetReportFormat() As List(Of PI.Data.ReportFormat) Implements ServiceContract.IPropertyInspector.GetReportFormat
        Try
            Dim bl As New PI.Business.BLReportConfiguration
            Return bl.GetReportFormat()
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetReportFormat")
        End Try
    End Function

#End Region

#Region "Project Default Values Config"
    ''' <summary>
    ''' Reads the project default values. There are no parameters, so every caller receives the same
    ''' settings object.
    ''' </summary>
    Public Function GetProjectDefaultValues() As PI.Entity.ProjectDefaultValues Implements ServiceContract.IPropertyInspector.GetProjectDefaultValues
        Try
            Dim bl As New PI.Business.BLProjectDefaultValuesConfig
            Return bl.GetProjectDefaultValues()
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetProjectDefaultValues")
        End Try
    End Function

    ''' <summary>
    ''' Saves the project default values and returns the business layer's Integer result.
    ''' </summary>
    Public Function SaveProjectDefaultValuesConfig(objData As PI.Entity.ProjectDefaultValues) As Integer Implements ServiceContract.IPropertyInspector.SaveProjectDefaultValuesConfig
        Try
            Dim bl As New PI.Business.BLProjectDefaultValuesConfig
            Return bl.SaveProjectDefaultValuesConfig(objData)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveProjectDefaultValuesConfig")
        End Try

    End Function
#End Region

#Region "Email Template"
    ''' <summary>
    ''' Pages email templates for a client, split by the isStatic flag and filtered by Search.
    ''' RecordCount is returned by reference.
    ''' </summary>
    Public Function GetAllEmailTemplatePaging(ClientID As Integer, isStatic As Boolean, Search As String, jtStartIndex As Integer, jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.PI_EmailTemplates) Implements ServiceContract.IPropertyInspector.GetAllEmailTemplatePaging
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.GetAllEmailTemplatesPaging(ClientID, isStatic, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllEmailTemplatePaging")
        End Try
    End Function

    ''' <summary>
    ''' Saves an email template from individual field values rather than an entity.
    ''' </summary>
    Public Function SaveEmailTemplateDetails(Id As Integer, languageCode As String, ClientID As Integer, MailType As Integer, Description As String, Product As Integer, UserGroup As Integer, Checklist As Integer, Subject As String, NotificationType As String, MailMessage As String, isFileAttachment As Boolean) As Boolean Implements ServiceContract.IPropertyInspector.SaveEmailTemplateDetails
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            ' The business layer returns a number, and the contract needs a Boolean, so any
            ' nonzero value counts as success. A return of 17 gives True, and 0 gives False.
            Return bl.SaveEmailTemplateDetails(Id, languageCode, ClientID, MailType, Description, Product, UserGroup, Checklist, Subject, NotificationType, MailMessage, isFileAttachment) <> 0
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveEmailTemplateDetails")
        End Try
    End Function

    ''' <summary>
    ''' Loads one email template, identified by both client and template id.
    ''' </summary>
    Public Function GetPIEmailTemplateDetails(clientID As Integer, emailTemplateID As Integer) As PI.Entity.PI_EmailTemplates Implements ServiceContract.IPropertyInspector.GetPIEmailTemplateDetails
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.GetPIEmailTemplateDetails(clientID, emailTemplateID)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetPIEmailTemplateDetails")
        End Try
    End Function

    ''' <summary>
    ''' Lists mail types under the given parentId.
    ''' </summary>
    Public Function GetMailType(parentId As Integer) As List(Of PI.Entity.EMailType) Implements ServiceContract.IPropertyInspector.GetMailType
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.GetMailType(parentId)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetMailType")
        End Try
    End Function

    ''' <summary>
    ''' Looks up a mail type code from its description text.
    ''' </summary>
    Public Function GetMailTypeCodeByDescription(description As String) As String Implements ServiceContract.IPropertyInspector.GetMailTypeCodeByDescription
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.GetMailTypeCodeByDescription(description)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetMailTypeCodeByDescription")
        End Try
    End Function

    ''' <summary>
    ''' Looks up a mail type code from its numeric id, which is passed through as a Long.
    ''' </summary>
    Public Function GetMailTypeCodeByMailTypeId(mailTypeid As Long) As String Implements ServiceContract.IPropertyInspector.GetMailTypeCodeByMailTypeId
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.GetMailTypeCodeByMailTypeId(mailTypeid)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetMailTypeCodeByMailTypeId")
        End Try
    End Function

    ''' <summary>
    ''' Deletes a dynamic email template by id and returns the business layer's Boolean.
    ''' </summary>
    Public Function DeleteDynamicEmailTemplate(templateId As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteDynamicEmailTemplate
        Try
            Dim bl As New PI.Business.BLEmailTemplate
            Return bl.DeleteDynamicEmailTemplate(templateId)
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteDynamicEmailTemplate")
        End Try
    End Function
#End Region

End Class
