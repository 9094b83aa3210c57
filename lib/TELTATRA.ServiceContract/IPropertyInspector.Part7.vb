Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        ' PropertyInspector.6.svc.vb
        <OperationContract()>
        Function GetAllPIDepartment() As List(Of Business.BLPIDepartment)
        <OperationContract()>
        Function GetDepartmentByDesc(Description As String) As List(Of Business.BLPIDepartment)
        <OperationContract()>
        Function GetPagingEstablishmentByProjectID(pProjectID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of Business.BLEstablishment)
        <OperationContract()>
        Function GetLookUpProjectObjectsCode(pProjectID As Long, pEstablishmentID As Long) As List(Of Business.BLLookupItems)
        <OperationContract()>
        Function GetProjectsListPagingData(technicianId As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , StatusField% , Datevalue$ , pProjectid% , showCancelMailContent As Boolean , IncludeClosedInspection As Boolean , FilterResult As String , txtRefrencia As String , ID_Product As Integer , TimeFilter As String , requerentNameFilter As String , addressFilter As String , delegationAddressId As Integer , EntityID As Integer , EstablishmentID As Integer , CommonFilter As String , IsScheduleFilter As Boolean , ClosedDate As String) As List(Of Business.BLProjectsList)
        <OperationContract()>
        Function GetProjectImportedPaging(pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , StatusField% , Datevalue$ , ByRef ScheduleCount As Integer , ByRef ProjectCount As Integer , ByRef ObjectCount As Integer , pProjectID As Integer , FilterResult As Integer , txtRefrencia As String , AddressFilter As String , ID_Import As Long , ReInspectionbool As Boolean) As List(Of Business.BLProjectsList)
        <OperationContract()>
        Function GetProjectClosedListPagingData(technicianId As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , inspectionStatus As BLProjectsList.InspectionStatus , txtRefrencia As String , txtAddressFilter As String , txtRequernte As String , delegationAddressId As Integer , productId As Integer) As List(Of Business.BLProjectsList)
        <OperationContract()>
        Function GetDocumentNoExist(DocType As String) As Boolean
        <OperationContract()>
        Function UpdateProjectObjectStatus(scheduleId As Integer, pCreatorUserId As Integer) As Boolean
        <OperationContract()>
        Function UpdateReopenProjectStatus(loginUserId As Integer, cancelledProject As Boolean, idAgendamentor? As Integer, idProjectService As Integer, idProjectObject As Integer, idProject As Integer, clientId As Integer) As Boolean
        <OperationContract()>
        Function CheckIsMainContactInfo(p_strType As String, pParentID As Long, Contactid As Integer) As Long
        <OperationContract()>
        Function updateIsMainContactinfoToFalse(p_strType As String, pParentID As Long) As Boolean
        <OperationContract()>
        Function GetChecklistExecutionList(technicianID As Long, pageIndex% , pageSize% , ByRef recordCount% , filterContition$ , InspectionFromDate As Date , InspectionToDate As Date , certificateStatus As Integer , inspectionResult As String , sentEmailStatus As Boolean , printedStatus As Boolean , SelectStatus As String , ID_Product As Integer , requerentNameFilter As String , addressFilter As String , approvedDateFilter As Date? , lastMailedDateFilter As Date? , lastPrintedDateFilter As Date? , delegationAddressId As Integer) As List(Of Business.BLCertificateGeneration)
        <OperationContract()>
        Function GetRecipentEmailId(CheckListExecutionId As Long) As String
        <OperationContract()>
        Function GetCertificateHistoryByExecutionId(executionId As Long) As List(Of Business.BLCertificates)
        <OperationContract()>
        Function CertificateShareToCustomer(loginUserId As Integer, executionId As Long, IsAllowToShareCertificate As Boolean) As Boolean
        <OperationContract()>
        Function GetCreateMultipleObjects(pProjectId As Long) As List(Of Business.BLCreateMultipleObjects)
        <OperationContract()>
        Function GetEmployeeImagesByID(EmployeeId As Integer) As List(Of Business.BLEmployeeBasics)
        <OperationContract()>
        Function getEmployeename(employeeId As Long) As String
        <OperationContract()>
        Function GetchecklistManagementList(pserviceTypeId As Long) As List(Of Business.BLChecklistManagement)
        <OperationContract()>
        Function SaveChecklistManagement(entity As Business.BLChecklistManagement, ByRef messageKey As String) As Long
        <OperationContract()>
        Function CheckDuplicateChecklistManagement(ChecklistManagementid As Long, ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean, checklistid As Long) As Boolean
        <OperationContract()>
        Function DeleteChecklsitManagement(p_ChklstManagementid As Long) As Long
        <OperationContract()>
        Function GetChecklsitManagement(p_ChklstManagementid As Long) As Business.BLChecklistManagement
        <OperationContract()>
        Function GetDefaultProductId() As Integer
        <OperationContract()>
        Function GetChecklistManagementItem(ServiceTypeId As Long, RequestTypeId As Long, Naturezaid As Long, NewInspeccao As Boolean, Reinspeccao As Boolean) As Integer
        <OperationContract()>
        Function GetPagingChecklistStasticalReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, filterInspectionstart As Date, filterInspectionEnd As Date, filterInspectorlicensefrom As Date, filterInspectorlicenseto As Date, filterEquipmentfrom As Date, filterEquipmentTo As Date) As List(Of Business.BLChecklistStatisticalReport)
        <OperationContract()>
        Function GetClientReportConfiguration(technicianID As Long, clientId As Integer, filterCondition As String) As List(Of Business.BLClientReportsConfiguration)
        <OperationContract()>
        Function SaveClientReportsConfiguration(ByRef pData As Business.BLClientReportsConfiguration) As Long
        <OperationContract()>
        Function DeleteClientReportsConfiguration(id As Long) As Long
        <OperationContract()>
        Function CheckDuplicationForClientReportsConfig(clientId As Integer, id_ReportFormats As Long) As Integer
        <OperationContract()>
        Function CheckDuplicationDefaultClientReportsConfig(clientId As Integer, productId? As Integer, checkListId? As Integer) As Boolean
        <OperationContract()>
        Function CheckDuplicateReportsConfiguration(clientId As Integer, productId? As Integer, checkListId? As Integer, reportFormatId As Long) As Boolean
        <OperationContract()>
        Function GetLVRestaurantReport(technicianId As Long, InspectionFromDate As DateTime, InspectionToDate As DateTime, regionId As Integer, productId As Integer, checklistId As Long, inspectionType As Integer, ByRef loPercentage As LVReportPercentage, ByRef lstEntities As List(Of LVEntity)) As DataTable
        <OperationContract()>
        Function GenerateAndEmailReport(loginUserId As Integer, lstReport As List(Of Business.BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As Boolean
        <OperationContract()>
        Function GenerateAndMergeEmail(loginUserId As Integer, lstReport As List(Of BLReportGeneration), entityTypes As BLCertificateGeneration.EntityTypes, productEntityId As Long, ByRef errorcode As String) As String
        <OperationContract()>
        Sub ReplaceTemplateBookmark(filePath As String)
        <OperationContract()>
        Function UpdateScheduleStatus(pAgendamentorID As Integer, pStatusId As Integer) As Boolean
        <OperationContract()>
        Function UpdateStatusInformation(pId As Long, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
        <OperationContract()>
        Function GetTransactionData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date) As List(Of Business.BLTransaction)
        <OperationContract()>
        Function GetTransactionDataHistory(employeeId As Long, tranactionTypeId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Business.BLTransaction)
        <OperationContract()>
        Function GetTransactionExportExcel(filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, TransactionFromDate As Date, TransactionToDate As Date, ByRef employeeBalanceValue As Decimal, Utilizador_Id As Short) As String
        <OperationContract()>
        Function GetInspectionList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String) As List(Of Business.BLInspectionReports)
        <OperationContract()>
        Function GetInspectionListForExcel(technicianID As Long, filterContition As String, InspectionFromDate As Date , InspectionToDate As Date, ResultValue As String, DateValue As String, DateValidate As String, pricedetails As Decimal, FilterBySchedueDate As Boolean, Startdate As String, ID_Product As Long , ID_Status As Long, Search As String, HomeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String , txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String, pageSize As Integer) As String
        <OperationContract()>
        Function GetInvoiceReportDetails(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long , fromDate As Date, toDate As Date, productId As Integer) As System.Data.DataSet
        <OperationContract()>
        Function GetInvoiceReportNonClosedInspection_ExportToExcel(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long , fromDate As Date, toDate As Date, productId As Integer) As String
        <OperationContract()>
        Function GetInvoiceSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        <OperationContract()>
        Function GetInvoiceResultsSummary(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        <OperationContract()>
        Function GetInvoiceDetails(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As DataTable
        <OperationContract()>
        Function NonClosedInvoiceCount(InvoiceEntity As Long, CustomerID As Integer, fromDate As String, toDate As String, ProductID As Integer) As Integer
        <OperationContract()>
        Function GetDocumentListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ddlproduct As Integer) As List(Of Business.BLDocumentsList)
        <OperationContract()>
        Function InsertInDocumentLists(pDocuments As Business.BLDocumentsList) As Guid
        <OperationContract()>
        Function DeleteInDocumentLists(p_DocumentId As Guid) As Boolean
        <OperationContract()>
        Function CheckDupliacteDocumentlist(Title As String, id As String) As Boolean
        <OperationContract()>
        Function GetDocumentbyId(DocxId As Guid) As List(Of Business.BLDocumentsList)
        <OperationContract()>
        Function UpdateDocumentList(pDocument As Business.BLDocumentsList) As Guid
        <OperationContract()>
        Function GetInspectionTrackingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of Business.BLInspectionTrackingReport)
        <OperationContract()>
        Function GetExcelDataInspectionTracking(filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of Business.BLInspectionTrackingReport)
        <OperationContract()>
        Function GetVersionManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Optional deviceType As String = "") As List(Of Business.BLVersionManagement)
        <OperationContract()>
        Function GetVersionManagementBasedOnAppType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Optional deviceType As String = "") As List(Of PI.Entity.VersionManagement)
        <OperationContract()>
        Function SaveVersionDetails(objModel As PI.Entity.VersionManagement) As PI.Entity.VersionManagement
        <OperationContract()>
        Function EditVersionDetails(ID As Long) As PI.Entity.VersionManagement
        <OperationContract()>
        Function GetSalesmanDetails(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As List(Of Business.BLSalesmanReport)
        <OperationContract()>
        Function GetSalesmandetailExportExcel(FromDate As Date, ToDate As Date, IncludeNewInspection As Boolean, IsSchedule As Boolean) As List(Of Business.BLSalesmanReport)
        <OperationContract()>
        Function GetInspectionPendingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer , filterContition As String, InspectionFromDate As Date, InspectionToDate As Date , IsNotified As Boolean, result As String, Days As Integer, ID_Product As Integer, delegationAddressId As Integer) As List(Of Business.BLCertificateGeneration)
        ' PropertyInspector.18.svc.vb
        <OperationContract()>
        Function GetMyfavoriteFilter(clientId As Integer, verticalId As Integer, userId As Integer, listcode As String) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetMyfavoriteConditions(filterID As Integer) As List(Of PI.Entity.DashBoard.FilterCondition)
        <OperationContract()>
        Function GetNonConfirmityAverage(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As System.Tuple(Of Decimal, Long, Long)
        <OperationContract()>
        Function ExecutedInspectionCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        <OperationContract()>
        Function GetTotalExecutedResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        <OperationContract()>
        Function GetTotalExecutedNegativeResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
        <OperationContract()>
        Function GetTop5NegativeResponseDetails(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Tuple(Of List(Of PI.Entity.NegativeResponseDetails), List(Of PI.Entity.NegativeResponseDetails))
        <OperationContract()>
        Function GetAverageInspectionDuration(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, String)
        <OperationContract()>
        Function GetQuantitativeAnalysisData(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date, dateFilterType As Integer) As System.Tuple(Of List(Of PI.Entity.QuantitativeAnalysisData), PI.Entity.HomologAverageData)
        <OperationContract()>
        Function InspectionverificationSummary(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, Integer)
        <OperationContract()>
        Function DeleteUserFavFilter(filterId As Long) As Boolean
        <OperationContract()>
        Function GetFileProcessedDetails(kpiname As String, kpiId As Integer, typeOfProcess As String) As Integer
        <OperationContract()>
        Function GetFileProcessing() As List(Of PI.Entity.FileProcessing)
        <OperationContract()>
        Function GetFileTypesBasedOnKPI(kpiId As Integer) As List(Of PI.Entity.Lookup)
        <OperationContract()>
        Function GetFileHeaders(kpiId As Integer, fileTypeDescription As String) As String
        <OperationContract()>
        Function GetKPIMappingTable() As List(Of PI.Entity.KpiMapping)
        <OperationContract()>
        Function KPIMapping(filetypes As String, kpiid As String) As String
        <OperationContract()>
        Function EditKPIMappingTable(id As String, kpiname As String) As String
        <OperationContract()>
        Function DeleteKPIMappingTable(id As String) As String
        <OperationContract()>
        Function GetReportColumn(KPIID As Integer, languageId As Integer) As List(Of PI.Entity.ReportColumn)
        <OperationContract()>
        Function EditReportColumn(id As String, dispColName As String, colOrder As String, filter As Boolean, aggregator As Boolean, summarize As Boolean, kpiid As String, excolord As String, languageid As Integer) As String
        <OperationContract()>
        Function GetStoreTableData(FileTypeID As String) As List(Of PI.Entity.Store)
        <OperationContract()>
        Function EditStoreMappingTable(id As String, importname As String) As String
        <OperationContract()>
        Function DeleteStoreTable(id As String) As String
        <OperationContract()>
        Function InsertStoreSynonym(usersList As List(Of PI.Entity.Store), filetypeID As Long) As String
        <OperationContract()>
        Function GetData(value As String) As String
        <OperationContract()>
        Function GetDefaultAnswerList(ScheduleId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef ErrorCode As String, ByRef RecordCount As Long) As List(Of LookupDataList)
        <OperationContract()>
        Function GetChecklistExecutionIdbyScheduleId(ScheduleId As Integer) As Long
        <OperationContract()>
        Function UpdateUnScheduledStatus(ClientID As Integer, ScheduleId As Integer, TechnicoId As Integer) As PI.Entity.Schedule
        <OperationContract()>
        Function UnlockInspectionByScheduleID(ScheduleId As Integer) As Boolean
        <OperationContract()>
        Function CheckChangeInObservationDateOrStatus(scheduleId As Integer, observation As String, inspectionDate As Date, checklistId As Integer, technicianResult As String) As Boolean
        <OperationContract()>
        Function UpdateCloneInspectionStatus(ScheduleId As Integer, ByRef errorCode As String) As Boolean
        <OperationContract()>
        Function GetUsersGroupbyID(ID As Long) As PI.Entity.UserGroup
        <OperationContract()>
        Function GetAllUsersGroupPaging(BusinessVerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.UserGroup)
        <OperationContract()>
        Function SaveUsersGroup(obj As PI.Entity.UserGroup) As Long
        <OperationContract()>
        Function DeleteUsersGroup(ID As Long) As Boolean
        <OperationContract()>
        Function SaveCorrectiveActionGroup(objdata As PI.Entity.CorrectiveActionsGroup) As Long
        <OperationContract()>
        Function GetAllCorrectiveActionPaging(ProductId As Integer, CorrectiveActionGroupId As Integer, GroupType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CorrectiveActions)
        <OperationContract()>
        Function GetCorrectiveActionGroup(Id As Integer) As PI.Entity.CorrectiveActionsGroup
        <OperationContract()>
        Function DeleteCorrectiveActionGroup(Id As Integer) As Boolean
        <OperationContract()>
        Function GetCorrectiveAction(Id As Integer) As PI.Entity.CorrectiveActions
        <OperationContract()>
        Function SaveCorrectiveAction(objdata As PI.Entity.CorrectiveActions, groupType As String, productId As Integer) As Long
        <OperationContract()>
        Function DeleteCorrectiveAction(Id As Integer) As Boolean
        <OperationContract()>
        Function GetLookUpMaster(clientId As Integer) As List(Of PI.Entity.LookUpMaster)
        <OperationContract()>
        Function GetAllLookUpValuesPaging(Search As String, LookUpMasterID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.LookUpValues)
        <OperationContract()>
        Function GetLookUpValuesbyID(ID As Long) As PI.Entity.LookUpValues
        <OperationContract(Name:="SaveLookupValues2")>
        Function SaveLookupValues(obj As PI.Entity.LookUpValues) As Long
        <OperationContract()>
        Function DeletePILookUpValues(ID As Long) As Boolean
        <OperationContract()>
        Function GetAllNotificationPaging(ClientId As Integer, VerticalId As Long, FromDate As Date?, ToDate As Date?, Search As String, Status As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Notifications)
        <OperationContract()>
        Function InsertNotification(EmployeeId As Integer, Title As String, Message As String, LoginUserId As Integer, clientId As Integer, verticalId As Long) As Long
        <OperationContract()>
        Function GetAllResponseTypePaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ResponseType)
        <OperationContract()>
        Function GetResponseType(ID As Integer) As PI.Entity.ResponseType
        <OperationContract()>
        Function SaveResponseType(ClientId As Integer, VerticalId As Long, objData As PI.Entity.ResponseType) As Integer
        <OperationContract()>
        Function DeleteResponseType(ID As Integer) As Boolean
        <OperationContract()>
        Function GenerateEncryptedPassword(passwordLength As Integer) As String
        <OperationContract()>
        Function InsertTagGroup(clientEntity As BLTagGroup) As String
        <OperationContract()>
        Function UpdateTagGroup(clientEntity As BLTagGroup) As String
        <OperationContract()>
        Function GetTagGroup(TagGroupID As Long) As BLTagGroup
        <OperationContract()>
        Function DeleteTagGroup(TagGroupID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForTagGroup(description As String, TagGroupId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTagGroup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTagGroup)
        <OperationContract()>
        Function GetAllTagGroup() As List(Of BLTagGroup)
        <OperationContract()>
        Function InsertTagType(clientEntity As BLTagType) As String
        <OperationContract()>
        Function UpdateTagType(clientEntity As BLTagType) As String
        <OperationContract()>
        Function GetTagType(TagTypeID As Long) As BLTagType
        <OperationContract()>
        Function DeleteTagType(TagTypeID As Long) As String
        <OperationContract()>
        Function CheckDuplicationForTagType(description As String, TagTypeId As Integer) As Integer
        <OperationContract()>
        Function GetPagingTagType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTagType)
        <OperationContract()>
        Function GetAllTagType() As List(Of BLTagType)
        <OperationContract()>
        Function InsertTag(clientEntity As BLTag) As String
        <OperationContract()>
        Function UpdateTag(clientEntity As BLTag) As String
        <OperationContract()>
        Function GetTag(TagID As Long) As BLTag
        <OperationContract()>
        Function DeleteTag(TagID As Long) As String
        <OperationContract()>
        Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTag)
    End Interface
End Namespace
