#Region "Imports"
Imports System.ServiceModel
Imports System.Web
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports CH.Business
Imports System.Collections.Generic
Imports System.ServiceModel.Channels
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.HttpContext
Imports CH.Tools
Imports System.Media
Imports CH.ServiceContract
Imports Newtonsoft.Json
Imports PI.Logging
Imports PI.Logging.BLLogging
#End Region
Partial Public Class PropertyInspector
    Implements IPropertyInspector


    ''' <summary>
    ''' Exposes the IPropertyInspector service operations by handing each one to a business-layer
    ''' class, either through a shared method or through a new instance built for that call, so the
    ''' methods here keep no state of their own between requests. Paged list operations take
    ''' pageIndex, pageSize and a ByRef recordCount, which the business layer fills and which then
    ''' flows back to the caller. Several list and export operations then write an audit entry
    ''' through BLLogging.InsertLogging, stamped with BaseBusiness.GetCurrentDateTime and
    ''' DeviceType.Pc. Report generation and version operations let a WebFaultException(Of
    ''' ExceptionContainer) pass unchanged and turn any other exception into one through
    ''' ExceptionContainer.PIException, using an operation label.
    ''' </summary>
    Public Function GetAllPIDepartment() As System.Collections.Generic.List(Of Business.BLPIDepartment) Implements IPropertyInspector.GetAllPIDepartment
        Return BLPIServiceTypes.GetAllPIDepartment()
    End Function

    ''' <summary>
    ''' The description text goes to the shared BLPIServiceTypes method unchanged, so how it is
    ''' matched against department descriptions depends entirely on that method.
    ''' </summary>
    Public Function GetDepartmentByDesc(Description As String) As System.Collections.Generic.List(Of Business.BLPIDepartment) Implements IPropertyInspector.GetDepartmentByDesc
        Return BLPIServiceTypes.GetDepartmentByDesc(Description)
    End Function


    ''' <summary>
    ''' The filter string and the paging values pass straight through. recordCount is ByRef so the
    ''' total that the business call computes comes back to the caller alongside the single page it
    ''' returns.
    ''' </summary>
    Public Function GetPagingEstablishmentByProjectID(pProjectID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLEstablishment) Implements IPropertyInspector.GetPagingEstablishmentByProjectID
        Return (New BLEstablishment()).GetPagingEstablishmentByProjectID(pProjectID, pageIndex, pageSize, recordCount, filterCondition)
    End Function
    ''' <summary>
    ''' Lookup codes are scoped by both a project and an establishment, and both ids are passed on
    ''' as given.
    ''' </summary>
    Public Function GetLookUpProjectObjectsCode(pProjectID As Long, pEstablishmentID As Long) As System.Collections.Generic.List(Of Business.BLLookupItems) Implements IPropertyInspector.GetLookUpProjectObjectsCode
        Return (New BLLookupItems()).GetLookUpProjectObjectsCode(pProjectID, pEstablishmentID)
    End Function


    ''' <summary>
    ''' The % and $ suffixes declare Integer and String parameters. This operation is served by
    ''' BLProjectsList.GetProjectScheduleList, not by a method named after this operation, and every
    ''' one of its 24 arguments is forwarded unchanged.
    ''' </summary>
    Public Function GetProjectsListPagingData(technicianId As Long, pageIndex% _
     , ByVal pageSize% _
     , ByRef recordCount% _
     , ByVal filterContition$ _
     , InspectionFromDate As Date _
     , InspectionToDate As Date _
     , StatusField% _
     , Datevalue$ _
     , pProjectid% _
     , showCancelMailContent As Boolean _
     , IncludeClosedInspection As Boolean _
     , FilterResult As String _
     , txtRefrencia As String _
     , ID_Product As Integer _
     , TimeFilter As String _
     , requerentNameFilter As String _
     , addressFilter As String _
     , delegationAddressId As Integer _
     , EntityID As Integer _
     , EstablishmentID As Integer _
     , CommonFilter As String _
     , IsScheduleFilter As Boolean _
     , ClosedDate As String) As System.Collections.Generic.List(Of Business.BLProjectsList) Implements IPropertyInspector.GetProjectsListPagingData

        ' All arguments are positional and several share a type, so a swap such as
        ' requerentNameFilter with addressFilter would still compile but filter on the wrong
        ' field. Any new filter has to be added to the contract, this signature and the business
        ' method in the same order.
        Return BLProjectsList.GetProjectScheduleList(technicianId _
                                                     , pageIndex _
                                                     , pageSize _
                                                   , recordCount _
                                                   , filterContition _
                                                   , InspectionFromDate _
                                                   , InspectionToDate _
                                                   , StatusField _
                                                   , Datevalue _
                                                   , pProjectid _
                                                   , showCancelMailContent _
                                                   , IncludeClosedInspection _
                                                   , FilterResult _
                                                   , txtRefrencia _
                                                   , ID_Product _
                                                   , TimeFilter _
                                                   , requerentNameFilter, addressFilter _
                                                   , delegationAddressId, EntityID, EstablishmentID, CommonFilter, IsScheduleFilter, ClosedDate)
    End Function

    ''' <summary>
    ''' Along with recordCount, three more ByRef counters (ScheduleCount, ProjectCount, ObjectCount)
    ''' are filled by the business call and returned to the caller. FilterResult is an Integer here
    ''' but a String in GetProjectsListPagingData.
    ''' </summary>
    Public Function GetProjectImportedPaging(pageIndex% _
    , pageSize% _
    , ByRef recordCount% _
    , ByVal filterContition$ _
    , StatusField% _
    , Datevalue$ _
    , ByRef ScheduleCount As Integer _
    , ByRef ProjectCount As Integer _
    , ByRef ObjectCount As Integer _
    , pProjectID As Integer _
    , FilterResult As Integer _
    , txtRefrencia As String _
    , AddressFilter As String _
    , ID_Import As Long _
    , ReInspectionbool As Boolean) As System.Collections.Generic.List(Of Business.BLProjectsList) Implements IPropertyInspector.GetProjectImportedPaging

        ' A new ScheduleImportLog is created for each request, and all fifteen arguments are
        ' forwarded in the order they are declared, including the four ByRef counters.
        Return (New ScheduleImportLog()).GetProjectImportedPaging(pageIndex, _
                                                                pageSize, _
                                                                recordCount, _
                                                                filterContition, _
                                                                StatusField, _
                                                                Datevalue, _
                                                                ScheduleCount, _
                                                                ProjectCount, _
                                                                ObjectCount, _
                                                                pProjectID, _
                                                                FilterResult, _
                                                                txtRefrencia, _
                                                                AddressFilter, _
                                                                ID_Import, _
                                                                ReInspectionbool)
    End Function

    ''' <summary>
    ''' This is the closed and re-open list. Its status filter is the typed
    ''' BLProjectsList.InspectionStatus enum rather than a numeric status field, and the delegation
    ''' and product ids narrow the query.
    ''' </summary>
    Public Function GetProjectClosedListPagingData(technicianId As Long, pageIndex% _
     , ByVal pageSize% _
     , ByRef recordCount% _
     , ByVal filterContition$ _
     , InspectionFromDate As Date _
     , InspectionToDate As Date _
     , inspectionStatus As BLProjectsList.InspectionStatus _
     , txtRefrencia As String _
     , txtAddressFilter As String _
     , txtRequernte As String _
     , delegationAddressId As Integer _
     , productId As Integer) As System.Collections.Generic.List(Of Business.BLProjectsList) Implements IPropertyInspector.GetProjectClosedListPagingData

        Dim ClosedListData As New List(Of BLProjectsList)
        ' This shared call writes the page into the result and the total row count into
        ' recordCount, and the log line below reads that count.
        ClosedListData = BLProjectsList.GetProjectClosedList(technicianId _
                                                     , pageIndex _
                                                     , pageSize _
                                                     , recordCount _
                                                     , filterContition _
                                                     , InspectionFromDate _
                                                     , InspectionToDate _
                                                     , inspectionStatus, txtRefrencia, txtAddressFilter, txtRequernte, delegationAddressId, productId)

        ' Logging runs only after the query returns, so recordCount already holds the value set by
        ' the business call. For example, a page of 10 out of 57 matches logs "Record Count : 57".
        ' If the query throws, no log entry is written. The technician id is recorded as the
        ' acting user.
        BLLogging.InsertLogging(technicianId, BaseBusiness.GetCurrentDateTime, BLLogging.DeviceType.Pc, "Closed / Re-Open Inspections List", "Record Count : " + recordCount.ToString())

        Return ClosedListData
    End Function

    ''' <summary>
    ''' Answers whether a document number exists for the given document type, as decided by
    ''' BLDocNoManager.
    ''' </summary>
    Public Function GetDocumentNoExist(ByVal DocType As String) As Boolean Implements IPropertyInspector.GetDocumentNoExist
        Return BLDocNoManager.GetDocumentNoExist(DocType)
    End Function

    ''' <summary>
    ''' This method is public but is not bound to any interface member, so contract callers reach it
    ''' only through UpdateProjectObjectStatusForReopen below.
    ''' </summary>
    Public Function InsertRptGenerationInReopen(ByVal scheduleId As Integer, ByVal pCreatorUserId As Integer) As Boolean
        Dim loOperationResult As Boolean = False
        ' The False default is replaced by the business result. An exception from BLGerarRelatorio
        ' is not caught here and propagates unchanged.
        loOperationResult = (New BLGerarRelatorio()).InsertRptGenerationInReopen(scheduleId, pCreatorUserId)
        Return loOperationResult
    End Function

    ''' <summary>
    ''' In VB a Private method may implement an interface member. Calls to
    ''' IPropertyInspector.UpdateProjectObjectStatus therefore land here, and the second argument is
    ''' a creator user id, not a status id: it records report generation for a reopened schedule.
    ''' </summary>
    Private Function UpdateProjectObjectStatusForReopen(scheduleId As Integer, pCreatorUserId As Integer) As Boolean Implements IPropertyInspector.UpdateProjectObjectStatus
        Return InsertRptGenerationInReopen(scheduleId, pCreatorUserId)
    End Function

    ''' <summary>
    ''' This method has the same name as the contract operation but has no Implements clause, so it
    ''' is reached only by calling the class directly. Its second argument is a status id, applied
    ''' through BLStatusMaintenance.UpdateStatus.
    ''' </summary>
    Function UpdateProjectObjectStatus(scheduleId As Integer, statusId As Integer) As Boolean
        Return BLStatusMaintenance.UpdateStatus(scheduleId, statusId)
    End Function

    ''' <summary>
    ''' idAgendamentor is a nullable Integer and is forwarded as is, so the business method has to
    ''' cope with a missing value. The cancellation flag and the service, object and project ids
    ''' decide which records are reopened.
    ''' </summary>
    Public Function UpdateReopenProjectStatus(loginUserId As Integer, cancelledProject As Boolean, idAgendamentor? As Integer, idProjectService As Integer, idProjectObject As Integer, idProject As Integer, clientId As Integer) As Boolean Implements IPropertyInspector.UpdateReopenProjectStatus
        Return (New BLStatusMaintenance()).UpdateReopenProjectStatus(loginUserId, cancelledProject, idAgendamentor, idProjectService, idProjectObject, idProject, clientId)


    End Function
#Region "Certificate Generation List"

    ''' <summary>
    ''' The result is a Long computed by BLContacts for the contact type, parent and contact given.
    ''' Its meaning is defined by that method.
    ''' </summary>
    Public Function CheckIsMainContactInfo(ByVal p_strType As String, ByVal pParentID As Long, Contactid As Integer) As Long Implements IPropertyInspector.CheckIsMainContactInfo
        Return (New BLContacts()).CheckIsMainContactInfo(p_strType, pParentID, Contactid)
    End Function

    ''' <summary>
    ''' Resets the main-contact flag for all contacts of the given type under one parent. It is the
    ''' natural step before marking a different contact as main.
    ''' </summary>
    Public Function updateIsMainContactinfoToFalse(ByVal p_strType As String, pParentID As Long) As Boolean Implements IPropertyInspector.updateIsMainContactinfoToFalse
        Return (New BLContacts()).updateIsMainContactinfoToFalse(p_strType, pParentID)
    End Function

    ''' <summary>
    ''' Serves the certificate generation grid. Optional dates are nullable (approved, last mailed,
    ''' last printed), and recordCount returns the total for paging.
    ''' </summary>
    Public Function GetChecklistExecutionList(technicianID As Long, pageIndex% _
        , pageSize% _
        , ByRef recordCount% _
        , ByVal filterContition$ _
        , InspectionFromDate As Date _
        , InspectionToDate As Date _
        , certificateStatus As Integer _
        , inspectionResult As String _
        , sentEmailStatus As Boolean _
        , printedStatus As Boolean _
        , SelectStatus As String _
        , ID_Product As Integer _
        , requerentNameFilter As String _
        , addressFilter As String _
        , approvedDateFilter As Date? _
        , lastMailedDateFilter As Date? _
        , lastPrintedDateFilter As Date? _
        , delegationAddressId As Integer) As System.Collections.Generic.List(Of Business.BLCertificateGeneration) Implements IPropertyInspector.GetChecklistExecutionList

        Dim blCertificateGenerationGrid As New BLCertificateGeneration()
        Dim checklistExecutionList As New List(Of BLCertificateGeneration)
        ' The entity type is fixed to BLCertificateGeneration.EntityTypes.Object, so this
        ' operation never lists other entity types whatever the caller passes in the filters.
        checklistExecutionList = blCertificateGenerationGrid.GetChecklistExecutionList(technicianID _
                                                                                          , pageIndex _
                                                                                          , pageSize _
                                                                                          , recordCount _
                                                                                          , filterContition _
                                                                                          , InspectionFromDate _
                                                                                          , InspectionToDate _
                                                                                          , certificateStatus _
                                                                                          , inspectionResult _
                                                                                          , sentEmailStatus _
                                                                                          , printedStatus _
                                                                                          , SelectStatus _
                                                                                          , ID_Product _
                                                                                          , requerentNameFilter _
                                                                                          , addressFilter _
                                                                                          , approvedDateFilter _
                                                                                          , lastMailedDateFilter _
                                                                                          , lastPrintedDateFilter _
                                                                                          , delegationAddressId _
                                                                                          , BLCertificateGeneration.EntityTypes.Object)

        ' Audit entry for the certificate list. The namespace is written out in full here while
        ' other methods use the imported BLLogging name, and both refer to the same logging call.
        PI.Logging.BLLogging.InsertLogging(technicianID, BaseBusiness.GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.Pc, "Certificate Generation List", "Record Count : " + recordCount.ToString())

        Return checklistExecutionList
    End Function

    ''' <summary>
    ''' Returns the recipient email address for one checklist execution, looked up by
    ''' BLCertificateGeneration.
    ''' </summary>
    Public Function GetRecipentEmailId(CheckListExecutionId As Long) As String Implements IPropertyInspector.GetRecipentEmailId
        Return (New BLCertificateGeneration()).GetRecipentEmailId(CheckListExecutionId)
    End Function

    ''' <summary>
    ''' Lists the certificates recorded for one execution id, as returned by BLCertificates.
    ''' </summary>
    Public Function GetCertificateHistoryByExecutionId(executionId As Long) As System.Collections.Generic.List(Of Business.BLCertificates) Implements IPropertyInspector.GetCertificateHistoryByExecutionId
        Return (New BLCertificates()).GetCertificateHistoryByExecutionId(executionId)
    End Function
    ''' <summary>
    ''' The boolean is passed through to set whether the certificate may be shared with the
    ''' customer, together with the acting user id.
    ''' </summary>
    Public Function CertificateShareToCustomer(loginUserId As Integer, executionId As Long, IsAllowToShareCertificate As Boolean) As Boolean Implements IPropertyInspector.CertificateShareToCustomer
        Return (New BLCertificateGeneration()).CertificateShareToCustomer(loginUserId, executionId, IsAllowToShareCertificate)
    End Function
#End Region

    ''' <summary>
    ''' Returns the multiple-object creation data for one project through a fresh
    ''' BLCreateMultipleObjects instance.
    ''' </summary>
    Public Function GetCreateMultipleObjects(pProjectId As Long) As System.Collections.Generic.List(Of Business.BLCreateMultipleObjects) Implements IPropertyInspector.GetCreateMultipleObjects
        Return (New BLCreateMultipleObjects()).GetCreateMultipleObjects(pProjectId)
    End Function

    Public Function GetEmployeeImagesByID(EmployeeId As Integer) As System.Collections.Generic.List(Of Business.BLEmployeeBasics) Implements IPropertyInspector.GetEmployeeImagesByID
        Return (New BLEmployeeBasics()).GetEmployeeImagesByID(EmployeeId)
    End Function

    ''' <summary>
    ''' Goes through a shared BLProjects method, not an employee class, to resolve the name for an
    ''' employee id.
    ''' </summary>
    Public Function getEmployeename(employeeId As Long) As String Implements IPropertyInspector.getEmployeename
        Return (BLProjects.GetEmployeename(employeeId))
    End Function


#Region "CheckListManagement"
    ''' <summary>
    ''' The service type id is handed to BLChecklistManagement.GetProductList, so the list comes
    ''' from that method and not from a method named after this operation.
    ''' </summary>
    Public Function GetchecklistManagementList(pserviceTypeId As Long) As System.Collections.Generic.List(Of Business.BLChecklistManagement) Implements IPropertyInspector.GetchecklistManagementList
        Dim GetDirectory As New BLChecklistManagement
        Dim List As List(Of BLChecklistManagement) = GetDirectory.GetProductList(pserviceTypeId)
        Return List
    End Function
    ''' <summary>
    ''' messageKey is ByRef, so the business layer can send back a message key with the returned
    ''' Long id.
    ''' </summary>
    Public Function SaveChecklistManagement(entity As Business.BLChecklistManagement, ByRef messageKey As String) As Long Implements IPropertyInspector.SaveChecklistManagement
        Dim saveDirectory As New BLChecklistManagement
        Return saveDirectory.SaveChecklistManagement(entity, messageKey)

    End Function

    ''' <summary>
    ''' Passes both the record's own id and the matching keys. The business method can then check an
    ''' existing record against others without matching itself, and returns True when a duplicate is
    ''' found.
    ''' </summary>
    Public Function CheckDuplicateChecklistManagement(ChecklistManagementid As Long, ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean, checklistid As Long) As Boolean Implements IPropertyInspector.CheckDuplicateChecklistManagement
        Return (New BLChecklistManagement()).CheckDuplicateChecklistManagement(ChecklistManagementid, ServiceTypeId, RequestTypeId, Naturezaid, NewInspeccao, Reinspeccao, checklistid)
    End Function

    ''' <summary>
    ''' Returns the Long from the business delete call unchanged. Its meaning (an affected count or
    ''' a status) is set by BLChecklistManagement.
    ''' </summary>
    Public Function DeleteChecklsitManagement(p_ChklstManagementid As Long) As Long Implements IPropertyInspector.DeleteChecklsitManagement
        Dim deleteChecklist = (New BLChecklistManagement()).DeleteChecklsitManagement(p_ChklstManagementid)
        Return deleteChecklist
    End Function

    ''' <summary>
    ''' Loads one checklist management record by its id through GetChecklsitManagementByID.
    ''' </summary>
    Public Function GetChecklsitManagement(p_ChklstManagementid As Long) As Business.BLChecklistManagement Implements IPropertyInspector.GetChecklsitManagement
        Dim GetChecklistByNatureza = (New BLChecklistManagement()).GetChecklsitManagementByID(p_ChklstManagementid)
        Return GetChecklistByNatureza
    End Function


    Public Function GetDefaultProductId() As Integer Implements IPropertyInspector.GetDefaultProductId
        Return (New BLChecklistManagement()).GetDefaultProductId()
    End Function

    ''' <summary>
    ''' Looks up the checklist management entry that matches the service type, request type, nature
    ''' id and the new-inspection and re-inspection flags, and returns it as an Integer.
    ''' </summary>
    Public Function GetChecklistManagementItem(ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean) As Integer Implements IPropertyInspector.GetChecklistManagementItem
        Return (New BLChecklistManagement()).GetChecklistManagementItem(ServiceTypeId, RequestTypeId, Naturezaid, NewInspeccao, Reinspeccao)
    End Function

#End Region

#Region "Checklist Statistical Report"
    ''' <summary>
    ''' Twelve arguments are forwarded in order. Three date pairs (inspection window, inspector
    ''' licence window and equipment window) act as separate filters beside the main inspection from
    ''' and to dates, and recordCount returns the total.
    ''' </summary>
    Public Function GetPagingChecklistStasticalReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, filterInspectionstart As Date, filterInspectionEnd As Date, filterInspectorlicensefrom As Date, filterInspectorlicenseto As Date, filterEquipmentfrom As Date, filterEquipmentTo As Date) As System.Collections.Generic.List(Of Business.BLChecklistStatisticalReport) Implements IPropertyInspector.GetPagingChecklistStasticalReport
        Return (New BLChecklistStatisticalReport()).GetPagingChecklistStasticalReport(pageIndex, pageSize, recordCount, filterContition _
                                                                                                , InspectionFromDate, InspectionToDate, filterInspectionstart _
                                                                                                , filterInspectionEnd, filterInspectorlicensefrom, filterInspectorlicenseto _
                                                                                                , filterEquipmentfrom, filterEquipmentTo)
    End Function

#End Region

#Region "ClientReportsConfiguration"

    ''' <summary>
    ''' Lists report configurations for one client, narrowed by the filter string and the technician
    ''' id.
    ''' </summary>
    Public Function GetClientReportConfiguration(technicianID As Long, clientId As Integer, filterCondition As String) As System.Collections.Generic.List(Of Business.BLClientReportsConfiguration) Implements IPropertyInspector.GetClientReportConfiguration
        Return (New BLClientReportsConfiguration()).GetClientReportConfiguration(technicianID, clientId, filterCondition)
    End Function

    ''' <summary>
    ''' pData is ByRef, so changes made by the business save, such as an assigned id, are visible to
    ''' the caller along with the returned Long.
    ''' </summary>
    Public Function SaveClientReportsConfiguration(ByRef pData As Business.BLClientReportsConfiguration) As Long Implements IPropertyInspector.SaveClientReportsConfiguration
        Return (New BLClientReportsConfiguration()).SaveClientReportConfiguration(pData)
    End Function

    Public Function DeleteClientReportsConfiguration(id As Long) As Long Implements IPropertyInspector.DeleteClientReportsConfiguration
        Return (New BLClientReportsConfiguration()).DeleteClientReportsConfiguration(id)
    End Function

    ''' <summary>
    ''' Returns an Integer rather than a Boolean, so the business method reports a count or code for
    ''' the client and report-format pair.
    ''' </summary>
    Public Function CheckDuplicationForClientReportsConfig(clientId As Integer, id_ReportFormats As Long) As Integer Implements IPropertyInspector.CheckDuplicationForClientReportsConfig
        Return (New BLClientReportsConfiguration()).CheckDuplicationForClientReportsConfig(clientId, id_ReportFormats)
    End Function

    ''' <summary>
    ''' Product and checklist ids are nullable, so a default configuration can be checked at client
    ''' level, at product level or at checklist level.
    ''' </summary>
    Public Function CheckDuplicationDefaultClientReportsConfig(clientId As Integer, productId? As Integer, checkListId? As Integer) As Boolean Implements IPropertyInspector.CheckDuplicationDefaultClientReportsConfig
        Return (New BLClientReportsConfiguration()).CheckDuplicationDefaultClientReportsConfig(clientId, productId, checkListId)
    End Function

    ''' <summary>
    ''' Same check as above but with a specific report format added to the key.
    ''' </summary>
    Public Function CheckDuplicateReportsConfiguration(clientId As Integer, productId? As Integer, checkListId? As Integer, reportFormatId As Long) As Boolean Implements IPropertyInspector.CheckDuplicateReportsConfiguration
        Return (New BLClientReportsConfiguration()).CheckDuplicateReportsConfiguration(clientId, productId, checkListId, reportFormatId)
    End Function

    ''' <summary>
    ''' Returns the report rows as a DataTable. Two ByRef outputs, a percentage summary and a list
    ''' of LV entities, are filled by the business call in the same round trip.
    ''' </summary>
    Public Function GetLVRestaurantReport(technicianId As Long, _
                                          InspectionFromDate As DateTime, _
                                          InspectionToDate As DateTime, _
                                          ByVal regionId As Integer, _
                                          ByVal productId As Integer, _
                                          checklistId As Long, ByVal inspectionType As Integer, ByRef loPercentage As LVReportPercentage, ByRef lstEntities As List(Of LVEntity)) As DataTable Implements IPropertyInspector.GetLVRestaurantReport
        Return (New BLLVClientReport()).GetLVRestaurantReport(technicianId, _
                                                              InspectionFromDate, _
                                                              InspectionToDate, _
                                                              regionId, _
                                                              productId, _
                                                              checklistId, inspectionType, loPercentage, lstEntities)
    End Function
#End Region

#Region "ReportGeneration"
    ''' <summary>
    ''' Errors are reported in two ways: errorcode is ByRef for expected failures, and exceptions
    ''' are converted into web faults.
    ''' </summary>
    Public Function GenerateAndEmailReport(loginUserId As Integer, lstReport As List(Of Business.BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As Boolean Implements IPropertyInspector.GenerateAndEmailReport
        Try
            Dim objReportgeneration As New BLReportGeneration

            Return objReportgeneration.GenerateAndEmailReport(loginUserId, lstReport, entityTypes, productEntityId, errorcode)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other exception becomes a service fault through PIException, tagged with the
            ' operation name so the caller can tell where it came from.
            Throw ExceptionContainer.PIException(ex, "GenerateAndEmailReport")
        End Try
    End Function

    Public Function GenerateAndMergeEmail(loginUserId As Integer, lstReport As List(Of BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As String Implements IPropertyInspector.GenerateAndMergeEmail
        Try
            Dim objReportgeneration As New BLReportGeneration

            ' productEntityId is passed before entityTypes here, the reverse of this method's own
            ' parameter order. The order must follow the business method's signature if either one
            ' is edited.
            Return objReportgeneration.GenerateAndMergeEmail(loginUserId, lstReport, productEntityId, entityTypes, errorcode)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GenerateAndMergeEmail")
        End Try
    End Function

    ''' <summary>
    ''' Hands one template file path to BLReportGeneration for its bookmarks to be replaced. Nothing
    ''' is returned, so failure shows up only as a fault.
    ''' </summary>
    Public Sub ReplaceTemplateBookmark(filePath As String) Implements IPropertyInspector.ReplaceTemplateBookmark
        Try
            Dim objReportgeneration As New BLReportGeneration
            objReportgeneration.ReplaceTemplateBookmark(filePath)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' The label used for this fault is "ReplaceBookmark", so logs and clients see that
            ' text rather than the method name.
            Throw ExceptionContainer.PIException(ex, "ReplaceBookmark")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Updates the status of one schedule (agendamento) record, identified by its id.
    ''' </summary>
    Public Function UpdateScheduleStatus(pAgendamentorID As Integer, pStatusId As Integer) As Boolean Implements IPropertyInspector.UpdateScheduleStatus
        Return (New BLStatusMaintenance()).UpdateScheduleStatus(pAgendamentorID, pStatusId)
    End Function

    ''' <summary>
    ''' updateType is passed through so the business method can choose which kind of record pId
    ''' refers to before applying the status for the client.
    ''' </summary>
    Public Function UpdateStatusInformation(pId As Long, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean Implements IPropertyInspector.UpdateStatusInformation
        Return (New BLStatusMaintenance()).UpdateStatusInformation(pId, pStatusId, updateType, clientId)
    End Function

    Public Function GetTransactionData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date) As System.Collections.Generic.List(Of Business.BLTransaction) Implements IPropertyInspector.GetTransactionData
        Dim blTransaction As New BLTransaction
        Dim GetPagingTransaction As New List(Of BLTransaction)

        ' recordCount comes back from GetPagingTransaction, and showAll is forwarded as a Byte
        ' flag next to the date range.
        GetPagingTransaction = blTransaction.GetPagingTransaction(pageIndex, pageSize, recordCount, filterCondition, employeeId, tranactionTypeId, showAll, TransactionFromDate, TransactionToDate)

        ' No user id is available in this signature, so 0 is logged as the user for the
        ' current-account list.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Current Account List", "Record Count : " + recordCount.ToString())
        Return GetPagingTransaction

    End Function

    ''' <summary>
    ''' The parameter order differs from GetTransactionData (ids and filter first, paging last), and
    ''' it is forwarded to GetPagingTransactionHistory in that same order.
    ''' </summary>
    Public Function GetTransactionDataHistory(employeeId As Long, tranactionTypeId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As System.Collections.Generic.List(Of Business.BLTransaction) Implements IPropertyInspector.GetTransactionDataHistory
        Return (New BLTransaction()).GetPagingTransactionHistory(employeeId, tranactionTypeId, filterCondition, pageIndex, pageSize, recordCount)
    End Function

    Public Function GetTransactionExportExcel(filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date, ByRef employeeBalanceValue As Decimal, Utilizador_Id As Short) As String Implements IPropertyInspector.GetTransactionExportExcel
        ' Builds the export and returns a file path. employeeBalanceValue is ByRef, so the balance
        ' for the employee comes back with the path.
        Dim TransactionExcelDataPath = (New BLTransaction()).GetTransactionExportExcel(filterCondition, employeeId, tranactionTypeId, showAll, TransactionFromDate, TransactionToDate, employeeBalanceValue, Utilizador_Id)
        ' The generated path is written into the audit text, which ties each export entry to the
        ' file it produced.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Current Account Export to Excel", "Excel File Path : " + TransactionExcelDataPath.ToString())
        Return TransactionExcelDataPath
    End Function

#Region "InspectionReport"
    Public Function GetInspectionList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date _
                                , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long _
                                , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String _
                                , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String) As System.Collections.Generic.List(Of Business.BLInspectionReports) Implements IPropertyInspector.GetInspectionList

        ' Twenty-two positional arguments, several of them Strings in a row (the three region and
        ' county fields), so their order must match BLInspectionReports.GetInspectionList exactly.
        Return (New BLInspectionReports()).GetInspectionList(technicianID, pageIndex, pageSize, recordCount, filterContition, InspectionFromDate, InspectionToDate,
                                                             ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, HomeAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall)
    End Function
    Public Function GetInspectionListForExcel(technicianID As Long, filterContition As String, InspectionFromDate As Date _
                                , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long _
                                , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String _
                                , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String, pageSize As Integer) As String Implements IPropertyInspector.GetInspectionListForExcel
        ' This calls a different overload of GetInspectionList, one without paging or recordCount
        ' but with pageSize last, and it returns a String instead of a list.
        Return (New BLInspectionReports()).GetInspectionList(technicianID, filterContition, InspectionFromDate, InspectionToDate,
                                                             ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, HomeAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall, pageSize)
    End Function
#End Region

#Region "InvoiceReportDetails"
    Public Function GetInvoiceReportDetails(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long _
                                            , fromDate As Date, toDate As Date, productId As Integer) As System.Data.DataSet Implements IPropertyInspector.GetInvoiceReportDetails

        ' Returns a DataSet, so the business method can return several related tables for the
        ' invoice report in one call.
        Return (New BLInvoiceReport()).GetInvoiceReportDetails(clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)


    End Function

    Public Function GetInvoiceReportNonClosedInspection_ExportToExcel(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long _
                                            , fromDate As Date, toDate As Date, productId As Integer) As String Implements IPropertyInspector.GetInvoiceReportNonClosedInspection_ExportToExcel
        ' Builds the export of non-closed inspections for the same filters as
        ' GetInvoiceReportDetails and returns it as a String.
        Return (New BLInvoiceReport()).GetInvoiceReportNonClosedInspection_ExportToExcel(clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)
    End Function


    Public Function GetInvoiceSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable Implements IPropertyInspector.GetInvoiceSummary


        ' The dates arrive as Strings and are passed on unparsed, so their format is interpreted
        ' by InvoiceReportSummary.
        Return (New BLInvoiceReport()).InvoiceReportSummary(InvoiceEntity, CustomerID, fromDate, toDate, ProductID)
    End Function

    Public Function GetInvoiceResultsSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable Implements IPropertyInspector.GetInvoiceResultsSummary
        ' Same filters as the invoice summary, but it calls InvoiceResultsSummary for the results
        ' breakdown.
        Return (New BLInvoiceReport()).InvoiceResultsSummary(InvoiceEntity, CustomerID, fromDate, toDate, ProductID)
    End Function


    Public Function GetInvoiceDetails(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable Implements IPropertyInspector.GetInvoiceDetails
        ' Served by InvoiceDetailsReport. It takes the same five filters as the summary methods,
        ' so the three tables cover one consistent selection.
        Return (New BLInvoiceReport()).InvoiceDetailsReport(InvoiceEntity, CustomerID, fromDate, toDate, ProductID)
    End Function

    Public Function NonClosedInvoiceCount(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As Integer Implements IPropertyInspector.NonClosedInvoiceCount
        ' Counts non-closed invoice items for the same filters the report tables use.
        Return (New BLInvoiceReport()).NonClosedInvoiceCount(InvoiceEntity, CustomerID, fromDate, toDate, ProductID)
    End Function
#End Region

#Region "BLDocumentsList"
    Public Function GetDocumentListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ddlproduct As Integer) As System.Collections.Generic.List(Of Business.BLDocumentsList) Implements IPropertyInspector.GetDocumentListPagingData
        ' ddlproduct is the selected product id, used to filter the paged document list, and
        ' recordCount returns the total.
        Return (New BLDocumentsList()).GetDocumentListPagingData(pageIndex, pageSize, recordCount, filterContition, ddlproduct)
    End Function

    Public Function InsertInDocumentLists(pDocuments As Business.BLDocumentsList) As Guid Implements IPropertyInspector.InsertInDocumentLists
        ' Returns the Guid of the inserted document, as produced by the business layer.
        Return (New BLDocumentsList()).InsertInDocumentLists(pDocuments)
    End Function
    Public Function DeleteInDocumentLists(p_DocumentId As Guid) As Boolean Implements IPropertyInspector.DeleteInDocumentLists
        Return (New BLDocumentsList()).DeleteInDocumentLists(p_DocumentId)
    End Function
    Public Function CheckDupliacteDocumentlist(Title As String, id As String) As Boolean Implements IPropertyInspector.CheckDupliacteDocumentlist
        ' The id is a String here although documents are keyed by Guid elsewhere in this region.
        ' It is forwarded unconverted with the title for the duplicate check.
        Return (New BLDocumentsList()).CheckDupliacteDocumentlist(Title, id)
    End Function
    Public Function GetDocumentbyId(DocxId As Guid) As System.Collections.Generic.List(Of Business.BLDocumentsList) Implements IPropertyInspector.GetDocumentbyId
        ' Returns a list even though it is looked up by a single Guid.
        Return (New BLDocumentsList()).GetDocumentbyId(DocxId)
    End Function

    Public Function UpdateDocumentList(pDocument As Business.BLDocumentsList) As Guid Implements IPropertyInspector.UpdateDocumentList
        ' Returns the document's Guid after the update.
        Return (New BLDocumentsList()).UpdateDocumentList(pDocument)
    End Function
#End Region

#Region "Inspection Tracking Report"
    Public Function GetInspectionTrackingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String,
                                              InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As System.Collections.Generic.List(Of Business.BLInspectionTrackingReport) Implements IPropertyInspector.GetInspectionTrackingList
        Dim blInspectionTrackingReport As New BLInspectionTrackingReport
        Dim inspectionTrackingList As New List(Of BLInspectionTrackingReport)

        ' The business call fills recordCount, which is logged below with user id 0.
        inspectionTrackingList = blInspectionTrackingReport.GetInspectionTrackingList(pageIndex, pageSize, recordCount, filterContition, InspectionFromDate, InspectionToDate, employeeId, loggedDate)

        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Inspection Tracking", "Record count : " + recordCount.ToString())

        Return inspectionTrackingList

    End Function

    Public Function GetExcelDataInspectionTracking(filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As System.Collections.Generic.List(Of Business.BLInspectionTrackingReport) Implements IPropertyInspector.GetExcelDataInspectionTracking
        Dim blInspectionTrackingReport As New BLInspectionTrackingReport
        Dim GetInspectionList As New List(Of BLInspectionTrackingReport)

        ' Same filters as the paged tracking list but without paging, so the whole matching set is
        ' returned for export.
        GetInspectionList = blInspectionTrackingReport.GetExcelDataInspectionTracking(filterContition, InspectionFromDate, InspectionToDate, employeeId, loggedDate)

        ' The export log entry carries a fixed message rather than a count.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Inspection Tracking Export to Excel", "Export to Excel")

        Return GetInspectionList

    End Function
#End Region

#Region "VersionManagement"
    Public Function GetVersionManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Optional deviceType As String = "") As System.Collections.Generic.List(Of Business.BLVersionManagement) Implements IPropertyInspector.GetVersionManagement
        ' deviceType is Optional and is forwarded as given to narrow the version list.
        Return (New BLVersionManagement()).GetVersionManagement(pageIndex, pageSize, recordCount, filterContition, deviceType)
    End Function
#End Region
    ''' <summary>
    ''' Uses the fully qualified PI.Business.BLVersionManagement and returns
    ''' PI.Entity.VersionManagement models, unlike the Business-typed list above.
    ''' </summary>
    Public Function GetVersionManagementBasedOnAppType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Optional deviceType As String = "") As System.Collections.Generic.List(Of PI.Entity.VersionManagement) Implements IPropertyInspector.GetVersionManagementBasedOnAppType
        Dim objBL = New PI.Business.BLVersionManagement()
        Dim versionGrid = New List(Of PI.Entity.VersionManagement)
        ' The business result replaces the empty list created on the line above, and recordCount
        ' is filled by the same call.
        versionGrid = objBL.GetVersionManagementBasedOnAppType(pageIndex, pageSize, recordCount, filterCondition, deviceType)
        Return versionGrid
    End Function
    Public Function SaveVersionDetails(objModel As PI.Entity.VersionManagement) As PI.Entity.VersionManagement Implements IPropertyInspector.SaveVersionDetails
        Try
            Dim objBL = New PI.Business.BLVersionManagement()
            ' Returns the saved model from the business layer, which can carry values set while
            ' saving.
            Return objBL.SaveVersionDetails(objModel)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveVersionDetails")
        End Try
    End Function
    Public Function EditVersionDetails(ID As Long) As PI.Entity.VersionManagement Implements IPropertyInspector.EditVersionDetails
        Try
            Dim objBL = New PI.Business.BLVersionManagement()
            ' Loads one version record by id for editing. Non-fault exceptions are wrapped with
            ' the "EditVersionDetails" label.
            Return objBL.EditVersionDetails(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "EditVersionDetails")
        End Try
    End Function
#Region "SalesmanReport"
    Public Function GetSalesmanDetails(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As System.Collections.Generic.List(Of Business.BLSalesmanReport) Implements IPropertyInspector.GetSalesmanDetails
        Dim GetSalesmanDetail As New BLSalesmanReport
        Dim Salesmanlist As New List(Of BLSalesmanReport)

        ' The two flags, IncludeNewInspection and IsSchedule, are forwarded with the date range to
        ' choose which inspections count toward each salesman.
        Salesmanlist = GetSalesmanDetail.GetSalesmanDetails(pageIndex, pageSize, recordCount, filterContition, FromDate, ToDate, IncludeNewInspection, IsSchedule)
        ' Logged with user 0 after the query, so the count is the total returned through
        ' recordCount.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Salesman Report", "Record Count : " + recordCount.ToString())
        Return Salesmanlist

    End Function


    Public Function GetSalesmandetailExportExcel(FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As System.Collections.Generic.List(Of Business.BLSalesmanReport) Implements IPropertyInspector.GetSalesmandetailExportExcel
        Dim GetSalesmanDetail As New BLSalesmanReport
        Dim Salesmanlist As New List(Of BLSalesmanReport)
        ' Same date range and flags as the paged report, but without paging, for the Excel export.
        Salesmanlist = GetSalesmanDetail.GetSalesmandetailExportExcel(FromDate, ToDate, IncludeNewInspection, IsSchedule)
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Salesman Report Export to Excel", "Export to Excel")
        Return Salesmanlist

    End Function
#End Region

#Region "PendingInspectionNotification"
    Public Function GetInspectionPendingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer _
            , filterContition As String, InspectionFromDate As Date, InspectionToDate As Date _
            , IsNotified As Boolean, result As String, Days As Integer, ID_Product As Integer, delegationAddressId As Integer) As System.Collections.Generic.List(Of Business.BLCertificateGeneration) Implements IPropertyInspector.GetInspectionPendingList
        Dim blInspectionPendingList As New BLInspectionPendingList
        Dim inspectionPendingList As New List(Of BLCertificateGeneration)

        ' Served by GetInspectionPendingListWithDueDate and returns BLCertificateGeneration rows.
        ' Days is forwarded alongside IsNotified and result to select which pending inspections
        ' are listed.
        inspectionPendingList = blInspectionPendingList.GetInspectionPendingListWithDueDate(pageIndex _
                                                                            , pageSize _
                                                                            , recordCount _
                                                                            , filterContition _
                                                                            , InspectionFromDate _
                                                                            , InspectionToDate _
                                                                            , IsNotified _
                                                                            , result _
                                                                            , Days _
                                                                            , ID_Product _
                                                                            , delegationAddressId)
        ' The audit entry is written only after the list and recordCount have come back. If the
        ' query throws, no entry is written.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.Pc, "Pending Inspection Notification List", "Record Count : " + recordCount.ToString())

        Return inspectionPendingList

    End Function
#End Region
 
End Class
