Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IProInspectorJson
        ' ProInspectorJson.svc.vb
        <OperationContract()>
        Function GetValidEmployeeDetail(uname As String, password As String, deviceId As String, deviceFamily As String, appVersion As String, errorCode As String) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetScheduledProjectsWithPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String, productId As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetScheduledProjectsUsingObjectCode(userId As Integer, code As String, statusId As Integer, searchText As String, dateFrom As DateTime, dateTo As DateTime, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetProjectListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Int64, strCommonFilter As String, fromDate As Date, toDate As Date, statusFieldId As Integer, productId As Integer, isShowClosedInspection As Integer, isShowCancledInspection As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetScheduledProjectsWithPagingOnStatus(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String, IsShowClosedInspection As Short, ID_status As Integer, productId As Integer, AllInspection As Integer, projectId As Integer) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetGroupUsersScheduledListWithPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, searchText As String, IsShowClosedInspection As Short, inspectionStatusId As Integer, filterTechnicianId As Integer, ByRef RecordCount As Integer, productId As Integer, AllInspection As Integer) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetUnScheduledProjectsWithPaging(technicianID As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, searchText As String) As List(Of ScheduledProjects)
        <OperationContract()>
        Function GetAllPostalCode(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad)
        <OperationContract()>
        Function GetChecklistConfigurations(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetChecklistConfigurationsLite(checklistId As Integer, pAgendaMendorId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetQuestionAnswers_Paging(pCheckListID As Int64, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As List(Of BLSimpleExecution)
        <OperationContract()>
        Function GetExecutionDetailsdata(executionDetailsId As Int64) As BLCheckListExecutionDetails
        <OperationContract()>
        Function GetCascadingValuesByExecutionID(executionDetailsId As Int64) As String
        <OperationContract()>
        Function GetExecutionDetailsList(p_intCheckListConfiqId As Int64, p_intCheckListID As Int64, p_intExecutionDetailsId As Int64, p_intExecutionId As Int64, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetScaleValues(pServiceID As Double, pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String
        <OperationContract()>
        Function InsertTableData(listTableData As List(Of BLCheckListExeObservation), executionDetailId As Long) As Boolean
        <OperationContract()>
        Function GetTableColumns(checklistConfigurationId As Int64) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function GetTableData(IDCheckListExecutionDetails As Int64) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function DeleteTableData_row(executionDetailsId As Int64, rowNumber As Int64) As Boolean
        <OperationContract()>
        Function DeleteTableDataByRow(executionDetailsId As Int64, rowNumber As Int64) As Boolean
        <OperationContract()>
        Function GetInspectionDetails(pScheduleID As Long) As List(Of BLInspectionData)
        <OperationContract()>
        Function GetExecutionDetailsByScheduleID(p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetExecutionDetails(lst_AgendamentorID As List(Of Long)) As List(Of ProjectsExecutionDetailsList)
        <OperationContract()>
        Function SaveExecution(scheduleID As Integer, userID As Integer, ID_PI_ChecklistConfiguration As Long, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, Longitude As String, Lattitude As String, isOnline As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional isDisagree As Boolean = False, Optional Scale As Decimal = Nothing, Optional NumericStepper As Boolean = False, Optional RepeatQuestionId As String = "", Optional RepeatOrder As Integer = Nothing, Optional alternateText As String = "", Optional ID_InternalTable As Long = Nothing, Optional FreeText As String = "", Optional RepeatLevelId As String = "", Optional RepeatLevelOrder As Integer = Nothing, Optional FormulaResultData As FormulaResultHeader = Nothing) As Int64
        <OperationContract()>
        Function SaveExecutionList(userID As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        <OperationContract()>
        Function SaveExecutionDetailsList(userID As Integer, lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList)
        <OperationContract()>
        Function SaveReportAndDocumentDetails(userID As Integer, ID_PI_ChecklistConfiguration As Long, ID_PI_CHECKLISTEXECUTIONDETAILS As Long) As Long
        <OperationContract()>
        Function DeleteReportAndDocumentDetails(pExecutionDetailsId As Long) As Boolean
        <OperationContract()>
        Function SaveExecutionV3(scheduleID As Integer, userID As Integer, ID_PI_ChecklistConfiguration As Long, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, Longitude As String, Lattitude As String, ByRef TagReferenceCount As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ID_PI_ObjectSubCategory As Long = Nothing, Optional ID_RepeatQuestionsGroup As Long = Nothing, Optional ID_CascadingDropDownValues As String = "", Optional ID_PI_InspectionAssets As Long = Nothing, Optional RepeatQuestionId As String = "", Optional RepeatOrder As Integer = Nothing) As Int64
        <OperationContract()>
        Function UpdateStatusInformation(pId As Integer, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
        <OperationContract()>
        Function EmailReport(userId As Integer, pUser As String, pToAddress As String, pSubject As String, reportURL As String, executionID As Integer, ByRef errorCode As String) As Boolean
        ' ProInspectorJson.3.svc.vb
        <OperationContract()>
        Function InspectionStatistics(technicianID As Integer, dateFrom As Date, dateTo As Date) As Dictionary(Of String, String)
        <OperationContract()>
        Function SaveInspectionDetails(pData As BLInspectionData) As Dictionary(Of String, String)
        <OperationContract()>
        Function GetCustomerInfo(projectObjectId As Long) As BLCustomerInfo
        <OperationContract()>
        Function GetInspectionInfo(scheduleId As Long) As BLInspectionInfo
        <OperationContract()>
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As System.Nullable(Of Long)) As BLCheckListConfig
        <OperationContract()>
        Function GetQuestionResponse(scheduleId As Integer, questionId As Long) As InspectionInformation
        <OperationContract()>
        Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)
        <OperationContract()>
        Function SaveDefaultAnswers(lstDefaultAnswers As List(Of DefaultAnswers)) As Boolean
        <OperationContract()>
        Function GetUserLicenseInfo(UserId As Integer) As BLLicenseInfo
        <OperationContract()>
        Function GetUserEquipmentsInfo(userId As Integer) As List(Of UserEquipmentsData)
        <OperationContract()>
        Function GetUserEquipmentsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, commonFilter As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)
        <OperationContract()>
        Function GetLookUpDataItemsPaging(technicianId As Integer, lookupType As Integer, parentId As Long, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)
        <OperationContract()>
        Function AddRecommendationForInspection(userId As Integer, executionID As Integer, recomendationID As Integer) As Integer
        <OperationContract()>
        Function GetCompleteInspectionParameter(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String) As BLTransaction
        <OperationContract()>
        Function GetCompleteInspectionParameterWithDistributor(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String, ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction
        <OperationContract()>
        Function PublishInspection(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        <OperationContract()>
        Function PublishInspectionWithDistributor(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Integer, DistributorMailID As String) As BLCompleteInspection
        <OperationContract()>
        Function PublishInspectionResult(technicianId As Integer, scheduleId As Long, isTicketPrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, isDistributorpresent As Integer, distributorMailID As String, isInvoiceReceiptEmail As Integer, invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        <OperationContract()>
        Function RefreshInvoice(technicianId As Integer, scheduleId As Long) As Boolean
        <OperationContract()>
        Function GenerateInvoice(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isInvoicePrinting As Integer, isOnlineInvoice As Integer, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection
        <OperationContract()>
        Function GetTranslations(verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        <OperationContract()>
        Function GetTranslationsByType(clientId As Integer, verticalId As Long, languageId As Long, ui_Type As String, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
        <OperationContract()>
        Function GetLookUpWindowInfo(lookupType As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterDescription As String, parentId As Long, isCredit As Boolean, objectTypeId As Long) As List(Of LookupWindow)
        <OperationContract()>
        Function GetLanguages() As List(Of PI.TranslationLayer.DataLayer.Tables.Language)
        <OperationContract()>
        Function GetVerticals() As List(Of PI.TranslationLayer.DataLayer.Tables.Vertical)
        <OperationContract()>
        Function GetInvoiceAddress(technicianId As Integer, scheduleId As Long, ByRef errorCode As String) As BLInvoiceAddress
        <OperationContract()>
        Function GetDocumentInvoiceAddress(scheduleId As Long) As BLEstablishment
        <OperationContract()>
        Function SaveInvoiceAddress(technicianID As Integer, scheduleId As Long, loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Long
        <OperationContract()>
        Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, price As Decimal, vatPercent As Decimal, ByRef message As String) As Long
        <OperationContract()>
        Function GetInspectionPendingList(technicianId As Integer, pageIndex As Integer, pageSize As Integer, InspectionFromDate As Date, InspectionToDate As Date, searchString As String, result As String, ByRef recordCount As Integer) As List(Of BLInspectionPendingList)
    End Interface
End Namespace
