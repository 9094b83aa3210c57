' Exposes the property-inspector service contract as thin operations over business-layer classes:
' batch configuration, product deletion, documents, document number rules, section workshops,
' inspection history, associated entities, job schedules, completed and pending jobs, job history
' and inspection communication. Each operation creates a new business object for the call,
' forwards its arguments and returns the result, so no state carries from one call to the next
' here. In paging operations the ByRef record count goes straight to the business layer, which
' writes the value the caller gets back. Most operations rethrow a WebFaultException(Of
' ExceptionContainer) as is and pass any other exception to ExceptionContainer.PIException with a
' label; some catch only Exception, and some have no Try at all.
Imports PI.Utilities.ExtensionMethods
Imports PI.Escalation.Business
Imports PI.Logging
Imports PI.Business
Imports PI.Entity
Imports PI.Translation
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports PI.Business.BaseAttributes
Imports PI.Business.ExtensionMethods
Imports System.Web
Imports System.ServiceModel.Channels
Imports PI.Business.Miscellaneous
Imports System.ServiceModel.Web
Imports ACTReport.Entity
Imports PI.Feedback.Business
Imports CH.Business
Imports CH.Business.ExtensionMethods
Imports System.Web.Script.Services
Imports CommunityHealth.Report.Business

Partial Public Class PropertyInspector
    Implements CH.ServiceContract.IPropertyInspector

#Region "Batch Configuration"
    ''' <summary>
    ''' Reads the batch configuration through a fresh BLBMConfiguration; nothing is cached here, so
    ''' each call goes back to the business layer.
    ''' </summary>
    Public Function GetBMConfigurationValues() As PI.Entity.BMConfiguration Implements CH.ServiceContract.IPropertyInspector.GetBMConfigurationValues
        Try
            Dim lo As New PI.Business.BLBMConfiguration
            Return lo.GetBMConfigurationValues()
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' A WebFaultException(Of ExceptionContainer) is rethrown unchanged. This clause must
            ' stay above the general Exception clause, because VB tests Catch clauses in order and
            ' the general one would otherwise catch it and wrap it a second time.
            Throw
        Catch ex As Exception
            ' Any other exception goes to ExceptionContainer.PIException with the operation name,
            ' and the value it returns is what the caller receives as the thrown fault.
            Throw ExceptionContainer.PIException(ex, "GetBMConfigurationValues")
        End Try
    End Function


    ''' <summary>
    ''' Returns the Integer from SaveBMConfigurationValues as is; this layer neither checks nor
    ''' interprets it.
    ''' </summary>
    Public Function SaveBMConfigurationValues(objData As PI.Entity.BMConfiguration) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveBMConfigurationValues
        Try
            Dim lo As New PI.Business.BLBMConfiguration
            Return lo.SaveBMConfigurationValues(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveBMConfigurationValues")
        End Try
    End Function
#End Region

#Region "Delete Product"

    ''' <summary>
    ''' No Try block here or in the two product delete operations below, so an exception from
    ''' BLDeleteInteranlTableRecords or BLPIServiceTypes reaches the service host as raised, without
    ''' going through PIException.
    ''' </summary>
    Public Function CheckProductDependencyRecords(ByVal PIServiceTypeId As Long, ByVal internalTableType As String) As Boolean Implements CH.ServiceContract.IPropertyInspector.CheckProductDependencyRecords
        Dim blDelInteranlTableRecords As New PI.Business.BaseAttributes.BLDeleteInteranlTableRecords
        ' The contract name CheckProductDependencyRecords maps to the business method
        ' chkProductDependency, and its Boolean is returned unchanged.
        Return blDelInteranlTableRecords.chkProductDependency(PIServiceTypeId, internalTableType)
    End Function

    ''' <summary>
    ''' Takes the same PIServiceTypeId and internalTableType pair as the dependency check, but does
    ''' not run that check itself; a caller that needs it must call CheckProductDependencyRecords
    ''' first.
    ''' </summary>
    Public Function DeleteProductRecords(ByVal PIServiceTypeId As Long, ByVal internalTableType As String) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteProductRecords
        Dim blDelInteranlTableRecords As New PI.Business.BaseAttributes.BLDeleteInteranlTableRecords
        Return blDelInteranlTableRecords.DeleteProductRecords(PIServiceTypeId, internalTableType)
    End Function
    ''' <summary>
    ''' Arguments reach DeleteProduct in the order clientId, verticalId, languageId, id, exactly as
    ''' received.
    ''' </summary>
    Public Function DeleteProduct(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal id As Long) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteProduct
        Dim blProducts As New PI.Business.BLPIServiceTypes
        Return blProducts.DeleteProduct(clientId, verticalId, languageId, id)
    End Function

#End Region

#Region "Documents"

    ''' <summary>
    ''' recordCount is ByRef and typed Long here. GetAllDocumentList writes it during the call, so
    ''' the caller gets that count alongside the single page chosen by jtStartIndex, jtPageSize and
    ''' jtSorting.
    ''' </summary>
    Public Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, ByVal search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents) Implements CH.ServiceContract.IPropertyInspector.GetAllDocumentsList
        Try
            Return (New PI.Business.BLDocuments).GetAllDocumentList(ProductId, clientId, search, jtStartIndex, jtPageSize, jtSorting, recordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllDocumentsList")
        End Try

    End Function

    ''' <summary>
    ''' The parameters arrive as clientId, languageId, verticalId, but SaveDocuments takes clientId,
    ''' verticalId, languageId. The call swaps the middle two, so keep this mapping if either
    ''' signature changes; for example, a languageId of 2 and a verticalId of 5 reach SaveDocuments
    ''' as 5 then 2.
    ''' </summary>
    Public Function SaveDocument(clientId As Integer, languageId As Integer, verticalId As Integer, objModel As PI.Entity.Documents) As PI.Entity.Documents Implements CH.ServiceContract.IPropertyInspector.SaveDocument
        Try
            Return (New PI.Business.BLDocuments).SaveDocuments(clientId, verticalId, languageId, objModel)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveDocument")
        End Try
    End Function

    ''' <summary>
    ''' ID is a String here, while DeleteDocument below takes a Guid; the string is passed to
    ''' EditDocuments without parsing.
    ''' </summary>
    Public Function EditDocument(ID As String) As PI.Entity.Documents Implements CH.ServiceContract.IPropertyInspector.EditDocument
        Try
            Return (New PI.Business.BLDocuments).EditDocuments(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "EditDocument")
        End Try
    End Function


    ''' <summary>
    ''' Deletion is by Guid, and the Boolean from BLDocuments.DeleteDocument is returned unchanged.
    ''' </summary>
    Public Function DeleteDocument(id As Guid) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteDocument
        Try
            Return New PI.Business.BLDocuments().DeleteDocument(id)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteDocument")
        End Try
    End Function

#End Region

#Region "Document Number Manager"

    ''' <summary>
    ''' Pages the document number rules for one client. RecordCount is ByRef Long and is written by
    ''' the business layer during the call.
    ''' </summary>
    Public Function GetDocNoManagerPaging(clientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentNumberManagement) Implements CH.ServiceContract.IPropertyInspector.GetDocNoManagerPaging
        Try
            Dim docns As New PI.Business.BLDocumentNoManager
            Return docns.GetDocNoManagerPaging(clientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDocNoManagerPaging")
        End Try

    End Function
    ''' <summary>
    ''' Loads a single document number rule by its Integer ID through a new BLDocumentNoManager.
    ''' </summary>
    Public Function GetDocNoManager(ID As Integer) As PI.Entity.DocumentNumberManagement Implements CH.ServiceContract.IPropertyInspector.GetDocNoManager
        Try
            Dim docn As New PI.Business.BLDocumentNoManager
            Return docn.GetDocNoManager(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDocNoManager")
        End Try
    End Function
    ''' <summary>
    ''' productIds is forwarded as the same array reference, so an empty array or Nothing reaches
    ''' SaveDocNoManager without any check at this level; the Integer result is returned as is.
    ''' </summary>
    Public Function SaveDocNoManager(objData As PI.Entity.DocumentNumberManagement, productIds() As Integer) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveDocNoManager
        Try
            Dim lo As New PI.Business.BLDocumentNoManager
            Return lo.SaveDocNoManager(objData, productIds)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveDocNoManager")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Boolean from DeleteDocNoManager unchanged.
    ''' </summary>
    Public Function DeleteDocNoManager(ID As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteDocNoManager
        Try
            Dim lo As New PI.Business.BLDocumentNoManager
            Return lo.DeleteDocNoManager(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteDocNoManager")
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other document number operations, this one has no Try, so exceptions from
    ''' GetAllDocumentTypes are not routed through PIException.
    ''' </summary>
    Public Function GetAllDocumentTypes(clientID As Integer) As List(Of String) Implements CH.ServiceContract.IPropertyInspector.GetAllDocumentTypes
        Dim lo As New PI.Business.BLDocumentNoManager
        Return lo.GetAllDocumentTypes(clientID)

    End Function


    ''' <summary>
    ''' year is Integer? and may reach the business layer as Nothing. The contract name differs from
    ''' the business method, GetDocumentTypeProducts, which also receives loginUserId and Id.
    ''' </summary>
    Public Function GetDocumentTypeProductsBasedOnClientID(clientID As Integer, loginUserId As Integer, DocumentType As String, year As Integer?, Id As Long) As List(Of PI.Entity.Lookup) Implements CH.ServiceContract.IPropertyInspector.GetDocumentTypeProductsBasedOnClientID
        Try
            Dim lo As New PI.Business.BLDocumentNoManager
            Return lo.GetDocumentTypeProducts(clientID, loginUserId, DocumentType, year, Id)
        Catch ex As System.Exception
            Throw ExceptionContainer.PIException(ex, "GetDocumentTypeProductsBasedOnClientID")
        End Try

    End Function

    ''' <summary>
    ''' year is a plain Integer here, unlike the nullable year of the products lookup above, so a
    ''' caller cannot leave it empty. The Integer result is returned without interpretation.
    ''' </summary>
    Public Function CheckDocumentTypeExistBasedOnClientID(clientId As Integer, DocumentType As String, year As Integer, Id As Long) As Integer Implements CH.ServiceContract.IPropertyInspector.CheckDocumentTypeExistBasedOnClientID
        Try
            Return (New PI.Business.BLDocumentNoManager).CheckDocumentTypeExistBasedOnClientID(clientId, DocumentType, year, Id)
        Catch ex As System.Exception
            Throw ExceptionContainer.PIException(ex, "CheckDocumentTypeExistBasedOnClientID")
        End Try

    End Function


#End Region

#Region "Establishments"

#End Region

#Region "Section workshops"
    ''' <summary>
    ''' Declared without an access modifier; a Function in a VB class defaults to Public, so it
    ''' stays callable as a contract member.
    ''' </summary>
    Function InsertSectionWorkshop(EmployeeId As Integer, clientAddressId As Integer, sectionValue As String, sectionDescription As String) As Boolean Implements CH.ServiceContract.IPropertyInspector.InsertSectionWorkshop
        Try
            Dim sectionWorkShops As New BLSectionWorkshop
            ' The numeric result of SaveOrUpdateSectionWorkshop becomes a Boolean: 0 gives False,
            ' and any other value, such as 1 or 17, gives True.
            Return sectionWorkShops.SaveOrUpdateSectionWorkshop(EmployeeId, clientAddressId, sectionValue, sectionDescription) <> 0
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertSectionWorkshop")
        End Try

    End Function
#End Region

#Region "Object Inspection History"
    ''' <summary>
    ''' All fourteen arguments are forwarded in order. The Date parameters are not nullable, unlike
    ''' the Date? filters of GetPendingInspectionsPagingData, and there is no Try, so exceptions
    ''' propagate unwrapped.
    ''' </summary>
    Public Function GetObjectInspectionHistoryPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, InspectionDate As Date, InspectionTime As Date, ReportDate As Date, CertificateDate As Date, ValidityDate As Date, CreatedDate As Date, DateLastReminder As Date, ToRemindDate As Date, InspectionStatus As String, InspectionResult As String, establishmentid As Long) As List(Of BLObjectInspectionHistory) Implements CH.ServiceContract.IPropertyInspector.GetObjectInspectionHistoryPagingData
        Dim inspections As New BLObjectInspectionHistory
        Return inspections.GetObjectInspectionHistoryPagingData(pageIndex, pageSize, recordCount, InspectionDate, InspectionTime, ReportDate, CertificateDate, ValidityDate, CreatedDate, DateLastReminder, ToRemindDate, InspectionStatus, InspectionResult, establishmentid)
    End Function
#End Region

#Region "Associated Entities"
    ''' <summary>
    ''' Paged associated entities for one establishment from startDate; recordCount is ByRef Integer
    ''' and is written by the business layer. No Try, so errors are not wrapped.
    ''' </summary>
    Public Function GetAssociatedEntitiesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, startDate As Date, establishmentid As Long) As List(Of BLAssociatedEntities) Implements CH.ServiceContract.IPropertyInspector.GetAssociatedEntitiesPagingData
        Dim entities As New BLAssociatedEntities
        Return entities.GetAssociatedEntitiesPagingData(pageIndex, pageSize, recordCount, startDate, establishmentid)
    End Function

    ''' <summary>
    ''' BLAssociatedEntities serves both as the data passed in and as the object doing the work: a
    ''' new instance is created and asked to create the caller's instance.
    ''' </summary>
    Sub CreateObjectAssociatedEntities(entities As BLAssociatedEntities) Implements CH.ServiceContract.IPropertyInspector.CreateObjectAssociatedEntities
        Dim newEntities As New BLAssociatedEntities()
        newEntities.CreateObjectAssociatedEntities(entities)
    End Sub
    ''' <summary>
    ''' Returns the BLAssociatedEntities that the business layer loads for id; no Try, so errors
    ''' propagate unwrapped.
    ''' </summary>
    Function GetObjectAssociatedEntities(id As Long) As BLAssociatedEntities Implements CH.ServiceContract.IPropertyInspector.GetObjectAssociatedEntities
        Dim selectEntity As New BLAssociatedEntities()
        Return selectEntity.GetObjectAssociatedEntities(id)
    End Function

    ''' <summary>
    ''' The update is performed by UpdateionObjectAssociatedEntities on a fresh instance, and its
    ''' Long result is returned unchanged.
    ''' </summary>
    Function UpdateObjectAssociatedEntities(entities As BLAssociatedEntities) As Long Implements CH.ServiceContract.IPropertyInspector.UpdateObjectAssociatedEntities
        Dim updateEntity As New BLAssociatedEntities()
        Return updateEntity.UpdateionObjectAssociatedEntities(entities)
    End Function
    ''' <summary>
    ''' Returns a Long rather than a Boolean; what the number means is decided by
    ''' DeleteObjectAssociatedEntities.
    ''' </summary>
    Function DeleteObjectAssociatedEntities(id As Long) As Long Implements CH.ServiceContract.IPropertyInspector.DeleteObjectAssociatedEntities
        Dim deleteEntity As New BLAssociatedEntities()
        Return deleteEntity.DeleteObjectAssociatedEntities(id)
    End Function
    ''' <summary>
    ''' The only associated-entities operation with a Try. It has just the general clause, so every
    ''' exception, including a WebFaultException, passes through PIException.
    ''' </summary>
    Function CheckAlreadyExists(entities As BLAssociatedEntities) As Boolean Implements CH.ServiceContract.IPropertyInspector.CheckAlreadyExists
        Try
            Dim checkDuplication As New BLAssociatedEntities()
            Return checkDuplication.CheckAlreadyExists(entities)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckAlreadyExists")
        End Try
    End Function
#End Region

#Region "JobSchedule"

    ''' <summary>
    ''' SaveJobSchedule
    ''' </summary>
    ''' <param name="entity">entity</param>
    Public Function SaveJobSchedule(ByVal entity As BLJobs_Schedule, ByRef messageKey As String) As Long Implements CH.ServiceContract.IPropertyInspector.SaveJobSchedule
        Try
            ' messageKey is ByRef and is passed on ByRef, so any key SaveSchedule writes comes
            ' back to the caller. The third argument is fixed at True for every call made through
            ' this service.
            Return New BLJobs_Schedule().SaveSchedule(entity, messageKey, True)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveJobSchedule")
        End Try

    End Function
    ''' <summary>
    ''' Returns an IQueryable. Any work it defers until enumeration runs after this method has
    ''' returned, outside this Try, so those errors are not wrapped here. Errors raised inside are
    ''' wrapped under the label GetActiveSchedule.
    ''' </summary>
    Function GetAllActiveSchedule() As IQueryable(Of BLJobs_Schedule) Implements CH.ServiceContract.IPropertyInspector.GetAllActiveSchedule
        Try
            Return New BLJobs_Schedule().GetActiveJobs_Schedule()
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetActiveSchedule")
        End Try

    End Function
    ''' <summary>
    ''' GetJobSchedulePagingData for Jobs > Schedule page
    ''' </summary>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    Public Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, startDate As Date, endDate As Date, startTime As Date, communicationType As String) As System.Collections.Generic.List(Of BLJobs_Schedule) Implements CH.ServiceContract.IPropertyInspector.GetJobSchedulePagingData
        Try
            Dim itemObject As New BLJobs_Schedule()
            Dim listType As New List(Of BLJobs_Schedule)
            ' ToList runs the business query here, inside the Try. The same call sets recordCount,
            ' which the log entry below reads, so the logging must stay after it.
            listType = itemObject.GetActiveJobs_SchedulePagingData(pageIndex, pageSize, recordCount, filterCondition, startDate, endDate, startTime, communicationType).ToList()
            'If businessLogging to be used to replace underlying code of InsertLogging, then 3 places need to replace, other 2 places: Job_Completed and Job_History in the same Method
            PI.Logging.BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(Nothing, Nothing), PI.Logging.BLLogging.DeviceType.Web,
                                               "Batch Process Job Schedule List", "Record Count : " & recordCount.ToString())
            ' The list is returned only after logging succeeds. If InsertLogging throws, the
            ' caller gets a wrapped fault and no data.
            Return listType
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetJobSchedulePagingData")
        End Try
    End Function
    ''' <summary>
    ''' Returns the Integer from GetSchedule_Duplication for scheduleName without interpreting it.
    ''' </summary>
    Public Function GetSchedule_Duplication(scheduleName As String) As Integer Implements CH.ServiceContract.IPropertyInspector.GetSchedule_Duplication
        Try
            Dim ScheduleDup As New BLJobs_Schedule()
            Return ScheduleDup.GetSchedule_Duplication(scheduleName)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSchedule_Duplication")
        End Try
    End Function
    ''' <summary>
    ''' Filters schedules by name with paging; recordCount is Integer here, while the document
    ''' operations use Long.
    ''' </summary>
    Public Function GetFilterSchedule(scheduleName As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As System.Collections.Generic.List(Of BLJobs_Schedule) Implements CH.ServiceContract.IPropertyInspector.GetFilterSchedule
        Try
            Dim ScheduleFilter As New BLJobs_Schedule()
            Return ScheduleFilter.GetFilterSchedule(scheduleName, pageIndex, pageSize, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetFilterSchedule")
        End Try
    End Function
    ''' <summary>
    ''' Takes and returns a BLJobs_Schedule; the object passed in is handed to a fresh instance's
    ''' GetDuplicationCriteria.
    ''' </summary>
    Public Function GetDuplicationCriteria(scheduleDuplication As BLJobs_Schedule) As BLJobs_Schedule Implements CH.ServiceContract.IPropertyInspector.GetDuplicationCriteria
        Try
            Return (New BLJobs_Schedule).GetDuplicationCriteria(scheduleDuplication)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDuplicationCriteria")
        End Try
    End Function
    ''' <summary>
    ''' Loads one schedule by scheduleId for editing through a fresh BLJobs_Schedule.
    ''' </summary>
    Public Function GetModifyScheduleDetails(scheduleId As Long) As BLJobs_Schedule Implements CH.ServiceContract.IPropertyInspector.GetModifyScheduleDetails
        Try
            Dim ScheduleModifyEstablishment As New BLJobs_Schedule()
            Return ScheduleModifyEstablishment.GetModifyScheduleDetails(scheduleId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetModifyScheduleDetails")
        End Try
    End Function
    ''' <summary>
    ''' Catches only Exception, so the separate WebFaultException rethrow used by the other schedule
    ''' operations is absent here.
    ''' </summary>
    Public Function DeleteSchedule(schedule As Long) As Long Implements CH.ServiceContract.IPropertyInspector.DeleteSchedule
        Try
            Return (New BLJobs_Schedule).DeleteSchedule(schedule)
        Catch ex As System.Exception
            Throw ExceptionContainer.PIException(ex, "DeleteSchedule")
        End Try
    End Function

#End Region

#Region "Job Completed"
    ''' <summary>
    ''' GetJobSchedulePagingData Jobs > Completed page
    ''' </summary>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    Public Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, scheduletxt As String, fromDate As DateTime, toDate As DateTime, JobStartTime As DateTime, JobEndTime As DateTime) As System.Collections.Generic.List(Of BLJobs_Completed) Implements CH.ServiceContract.IPropertyInspector.GetJobSchedulePagingData
        ' This overload shares its name and its PIException label with the schedule version above.
        ' The two are told apart only by their parameter lists, so a wrapped fault with that label
        ' does not show which one failed.
        Try
            Dim itemObject As New BLJobs_Completed()
            Dim listType As New List(Of BLJobs_Completed)
            ' No ToList here; the business result is assigned directly. recordCount set by this
            ' call feeds the log entry: a count of 42 gives the message Record Count : 42 under
            ' the title Batch Process Job Completed List.
            listType = itemObject.GetJobSchedulePagingData(pageIndex, pageSize, recordCount, filterContition, scheduletxt, fromDate, toDate, JobStartTime, JobEndTime)
            'If businessLogging to be used to replace underlying code of InsertLogging, then 3 places need to replace, other 2 places: Job_Schedule and Job_History in the same Method
            PI.Logging.BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(Nothing, Nothing), PI.Logging.BLLogging.DeviceType.Web,
                                               "Batch Process Job Completed List", "Record Count : " & recordCount.ToString())
            Return listType
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetJobSchedulePagingData")
        End Try
    End Function

    ''' <summary>
    ''' Pages schedule names for the popup with filterCondition; recordCount is filled by the
    ''' business layer.
    ''' </summary>
    Function GetPagingScheduleNamePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLJobs_Completed) Implements CH.ServiceContract.IPropertyInspector.GetPagingScheduleNamePopup
        Try
            Return (New BLJobs_Completed).GetPagingScheduleNamePopup(pageIndex, pageSize, recordCount, filterCondition)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPagingScheduleNamePopup")
        End Try
    End Function
#End Region

#Region "Job History"
    ''' <summary>
    ''' sDate is an Integer and is forwarded unchanged with the date filters and JobCompletedId.
    ''' </summary>
    Function GetJobHistoryMasterPagingData(pageIndex As Integer, pageSize As Integer,
          ByRef recordCount As Integer, filterContition As String,
          JobCompletedId As Integer, sDate As Integer,
          fromdate As DateTime, toDate As DateTime,
          inspectionDate As DateTime, CommunicationDate As DateTime,
          schduleDate As DateTime, ValidityDate As DateTime) As System.Collections.Generic.List(Of BLJobs_History) Implements CH.ServiceContract.IPropertyInspector.GetJobHistoryMasterPagingData
        Try
            Dim itemObject As New BLJobs_History()
            Dim JobHistory As New List(Of BLJobs_History)
            ' The history log entry, titled Batch Process History List, is written only after this
            ' call has set recordCount, and the list is returned only if logging succeeds.
            JobHistory = itemObject.GetJobHistoryMasterPagingData(pageIndex, pageSize, recordCount, filterContition, JobCompletedId, sDate, fromdate, toDate, inspectionDate, CommunicationDate, schduleDate, ValidityDate)
            'If businessLogging to be used to replace underlying code of InsertLogging, then 3 places need to replace, 2 other places: Job_Schedule and Job_Completed in the same Method
            PI.Logging.BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(Nothing, Nothing), PI.Logging.BLLogging.DeviceType.Web,
                                               "Batch Process History List", "Record Count : " & recordCount.ToString())
            Return JobHistory
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetJobHistoryMasterPagingData")
        End Try
    End Function

    Function GetJobHistorySubPagingData(pageIndex As Integer, pageSize As Integer,
        ByRef recordCount As Integer, jobCompletedId As Integer, agendamentId As Long?,
        establishmentID As Long?, inspectionDate As DateTime, CommunicationDate As DateTime,
        schduleDate As DateTime, ValidityDate As DateTime) As List(Of BLJobs_History) Implements CH.ServiceContract.IPropertyInspector.GetJobHistorySubPagingData
        ' agendamentId and establishmentID are Long? and may reach the business layer as Nothing;
        ' the four Date filters are non-nullable.
        Try
            Return (New BLJobs_History).GetJobHistorySubPagingData(pageIndex, pageSize, recordCount, jobCompletedId, agendamentId, establishmentID,
                                                                   inspectionDate, CommunicationDate, schduleDate, ValidityDate)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetJobHistorySubPagingData")
        End Try
    End Function
#End Region

#Region "Inspection Communication"
    ''' <summary>
    ''' agendamentorId is an Integer here, while the history sub-list takes agendamentId as Long?.
    ''' </summary>
    Function GetInspectionCommunication(agendamentorId As Integer) As List(Of BLInspectionCommunication) Implements CH.ServiceContract.IPropertyInspector.GetInspectionCommunication
        Try
            Return New BLInspectionCommunication().GetInspectionCommunication(agendamentorId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionCommunication")
        End Try
    End Function
    ''' <summary>
    ''' jobCompletedId and mailTypeId accompany the whole list of inspections in a single call; the
    ''' Boolean result comes straight from the business layer.
    ''' </summary>
    Function InsertInspectionCommunication(jobCompletedId As Long, mailTypeId As Integer, inspections As List(Of BLInspectionCommunication)) As Boolean Implements CH.ServiceContract.IPropertyInspector.InsertInspectionCommunication
        Try
            Return (New BLInspectionCommunication).InsertInspectionCommunication(jobCompletedId, mailTypeId, inspections)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertInspectionCommunication")
        End Try

    End Function
#End Region

#Region "Jobs Pending"
    ''' <summary>
    ''' BLJobs_Pending records the completed job from the BLJobs_Completed passed in and returns a
    ''' Long.
    ''' </summary>
    Function InsertJobsCompleted(jobsCompleted As BLJobs_Completed) As Long Implements CH.ServiceContract.IPropertyInspector.InsertJobsCompleted
        Try
            Return (New BLJobs_Pending).InsertJobsCompleted(jobsCompleted)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertJobsCompleted")
        End Try
    End Function

    Function InsertObjectJobsCompleted(jobsCompleted As BLJobs_Completed) As Long Implements CH.ServiceContract.IPropertyInspector.InsertObjectJobsCompleted
        Try
            ' Same input as InsertJobsCompleted but routed to InsertObjectJobsCompleted, with the
            ' job type fixed to Object_Inspection and the last argument fixed to False.
            Return (New BLJobs_Pending).InsertObjectJobsCompleted(jobsCompleted, BLJobs_Pending.enuJobType.Object_Inspection, False)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertObjectJobsCompleted")
        End Try
    End Function

    Function GetPendingInspectionsPagingData(pageIndex As Integer, pageSize As Integer,
        ByRef recordCount As Integer, GridFilter As String, loJobs As BLJobs_Completed, selectedDateType As String,
        addressFilter As String, mailNotSent As Boolean, printNotPrinted As Boolean,
        lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, scheduleDateFilter As Date?, inspectionDateFilter As Date?,
        validityDateFilter As Date?, InspectionClosedDate As Date?, paperOrEmail As String) As List(Of BLJobs_Pending) Implements CH.ServiceContract.IPropertyInspector.GetPendingInspectionsPagingData
        Try
            Dim JobsPending As New BLJobs_Pending
            Dim listTypes As New List(Of BLJobs_Pending)

            ' The business method is GetPendingInspectionsGridData. All sixteen arguments pass in
            ' the same order, and the Date? filters may be Nothing. recordCount is set here,
            ' before the log entry reads it.
            listTypes = JobsPending.GetPendingInspectionsGridData(pageIndex, pageSize, recordCount, GridFilter, loJobs, selectedDateType, addressFilter,
                        mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, scheduleDateFilter,
                        inspectionDateFilter, validityDateFilter, InspectionClosedDate, paperOrEmail)

            'If businessLogging to be used to replace underlying code of InsertLogging, then 3 places need to replace, other places if any
            PI.Logging.BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(Nothing, Nothing), PI.Logging.BLLogging.DeviceType.Web,
            "Batch Process Jobs Immediately", "Record Count : " & recordCount.ToString())

            ' Returned after the log entry titled Batch Process Jobs Immediately; a logging
            ' failure means the caller gets a fault instead of this list.
            Return listTypes

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPendingInspectionsPagingData")
        End Try

    End Function
    Public Function GetCompletedListErrorlog(completedId As Long) As System.Collections.Generic.List(Of CH.Business.BLJobs_CompletedLog) Implements CH.ServiceContract.IPropertyInspector.GetCompletedListErrorlog
        Try
            ' Returns the error log rows for one completed job id through
            ' CH.Business.BLJobs_CompletedLog.GetErrorlog, without paging.
            Return (New CH.Business.BLJobs_CompletedLog).GetErrorlog(completedId)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCompletedListErrorlog")
        End Try
    End Function


    Public Function GetInspectionCommunicationErrorlog(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer,
                                                       jobCompletedId As Integer, scheduleId As Long) As System.Collections.Generic.List(Of BLInspectionCommunicationLog) Implements CH.ServiceContract.IPropertyInspector.GetInspectionCommunicationErrorlog
        Try
            ' Paged error log for inspection communications, filtered by jobCompletedId and
            ' scheduleId; GetErrorlog writes recordCount during the call.
            Return (New BLInspectionCommunicationLog).GetErrorlog(pageIndex, pageSize, recordCount, jobCompletedId, scheduleId)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionCommunicationErrorlog")
        End Try
    End Function

#End Region


End Class
