Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    Partial Public Interface IPropertyInspector
        ' PropertyInspector.5.svc.vb
        <OperationContract()>
        Function GetRepStatusByTechnicoAndComerical(filter As RepStatusByTechnicoAndComericalFilter) As List(Of RepStatusByTechnicoAndComerical)
        <OperationContract()>
        Function GetRepStatusByTechnico(filter As RepStatusByTechnicoFilter) As List(Of RepStatusByTechnico)
        <OperationContract()>
        Function GetRelatorioCarga(RptRelatorioCarga As CHReports.BLRptRelatorioCarga) As List(Of CHReports.BLRptRelatorioCarga)
        <OperationContract()>
        Function GetServiceCarga(rptServiceCarga As CHReports.BLRptServiceCarga) As List(Of CHReports.BLRptServiceCarga)
        <OperationContract()>
        Function GetReportsinProduction(clientId As Integer) As List(Of BLReportsInProduction)
        <OperationContract()>
        Function GetPEReport(filter As CHReports.BLPEReport) As List(Of CHReports.BLPEReport)
        <OperationContract()>
        Function GetEntityWithContact() As List(Of CHReports.BLEntityWithContact)
        <OperationContract()>
        Function GetUsageStatistics(fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
        <OperationContract()>
        Function GetPagingUsageStatistics(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, fromYear As String, fromMonth As String, toYear As String, toMonth As String) As List(Of BLReportGeneratedcount)
        <OperationContract()>
        Function GetPagingNCReports(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Nullable(Of Date), DateTo As Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)
        <OperationContract()>
        Function GetNCReports(AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Nullable(Of Date), DateTo As Nullable(Of Date)) As List(Of QuestionAnswersReferenceNumber)
        <OperationContract()>
        Function GetPagingInspectionSummary(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date, DateTo As Date) As List(Of QuestionAnswersDate)
        <OperationContract()>
        Function GetInspectionSummary(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date, DateTo As Date) As List(Of QuestionAnswersDate)
        <OperationContract()>
        Function GetInspectionSummaryWithoutDate(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer) As List(Of QuestionAnswersDate)
        <OperationContract()>
        Function GetInspectionSummaryPopup(pQuestionId As Integer, pAnswerId As Integer, pChecklistDetailId As Integer) As CheckListExecutionDetail
        <OperationContract()>
        Function GetMultipleAnswerWithQuestion(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pQuestionID As Integer, pScheduleDate As Date) As List(Of MutlipleAnswersDetail)
        <OperationContract()>
        Function GetObjectWiseEmployee(ProjectObjectId As Integer) As List(Of BLEmployeeBasics)
        <OperationContract()>
        Function GetServiceWiseZona(ProjectServiceId As Integer, ProjectObjectID As Integer) As List(Of BLZona)
        <OperationContract()>
        Function IsReportInProgress(pReportId As Integer) As Boolean
        <OperationContract()>
        Function DeleteReprotInProgress(pReportId As Integer) As Boolean
        <OperationContract()>
        Function InsertReprotInProgress(pReportType As String, pReportId As Integer) As Boolean
        <OperationContract()>
        Function ResetTemplateInProcess() As Boolean
        <OperationContract()>
        Function GetAgentorServiceDetails(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As List(Of CHReports.BLRptServiceAllocation)
        <OperationContract()>
        Function GetAgendamentorServiceDetailsForPI(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As List(Of CHReports.BLRptServiceAllocation)
        <OperationContract()>
        Function insertShlokReportService(objBlShlokReportService As BLShlokReportService) As Long
        <OperationContract()>
        Function updateShlokReportService(objBlShlokReportService As BLShlokReportService) As Long
        <OperationContract()>
        Function GetAllGerarRelatorioForCombo() As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetAllGerarRelatorios() As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function InsertGerarRelatorios(GerarRelatorioEntity As BLGerarRelatorio, ByRef strReportNumber As String) As String
        <OperationContract()>
        Function UpdateGerarRelatorios(GerarRelatorioEntity As BLGerarRelatorio) As String
        <OperationContract()>
        Function GetGerarRelatorio(GerarRelatorioId As Long) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function DeleteGerarRelatorios(GerarRelatorioId As Long) As String
        <OperationContract()>
        Function GetGerarRelatorioPagingData(p_pageIndex As Integer, p_pageSize As Integer, ByRef p_recordCount As Integer, p_filterContition As String, pAgendamentorStatus As Integer) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetRelatorioItemListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, id As Integer) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetCheckListExecutionResultPreview(pID_PI_ChecklistExecution As Long, PreviewOption As BaseBusiness.ProductType) As BLChecklistExecutionResult
        <OperationContract()>
        Function GetGerarRelatorioByCheckListExecutionId(pCheckListExecutionId As Long) As List(Of BLGerarRelatorio)
        <OperationContract()>
        Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
        <OperationContract()>
        Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As System.Boolean
        <OperationContract()>
        Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        <OperationContract()>
        Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        <OperationContract()>
        Function GetStaticContentPagingData(RptGenId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLStaticContent)
        <OperationContract()>
        Function InsertStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetStaticContent(pContentId As Long) As List(Of BLStaticContent)
        <OperationContract()>
        Function GetStaticReportGenData(pReportGenId As Long) As List(Of BLStaticContent)
        <OperationContract()>
        Function DeleteStaticContent(staticContentID As Long) As Long
        <OperationContract()>
        Function CompleteExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
        <OperationContract()>
        Function ReopenExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
        <OperationContract()>
        Function GetHistoryStatus(ProjectObjectId As Long) As List(Of BLStatusHistory)
        <OperationContract()>
        Function UpdateReportGeneratedStatus(ID_PI_ChecklistExecution As Long) As Boolean
        <OperationContract()>
        Function GetAllCorrectiveActionsGroup() As List(Of BLCorrectiveActionsGroup)
        <OperationContract()>
        Function InsertCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
        <OperationContract()>
        Function GetPagingCorrectiveActionsGroup(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCorrectiveActionsGroup)
        <OperationContract()>
        Function UpdateCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteCorrectiveActionsGroup(CorrectiveActionsGroupID As Long) As Long
        <OperationContract()>
        Function GetCorrectiveActionsGroup(CorrectiveActionsGroupId As Long) As BLCorrectiveActionsGroup
        <OperationContract()>
        Function GetCorrectiveActionsGroupByServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActionsGroup)
        <OperationContract()>
        Function InsertDefectsEntry(entityDefects As BLDefects) As Long
        <OperationContract()>
        Function UpdateDefectsEntry(entityDefects As BLDefects) As Long
        <OperationContract()>
        Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects)
        <OperationContract()>
        Function DeleteDefects(pDefectId As Long) As Long
        <OperationContract()>
        Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Long
        <OperationContract()>
        Function GetDefectsImagesPagingData(DefectsId As Long) As List(Of BLDefectsImages)
        <OperationContract()>
        Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = Nothing) As Long
        <OperationContract()>
        Function GetBookmarkConfigMappingItem() As List(Of BLBookmarkConfigurationMapping)
        <OperationContract()>
        Function UpdateBookmarkConfigMapping(entityBookmarkMappingItem As List(Of BLBookmarkConfigurationMapping)) As Boolean
        <OperationContract()>
        Function GetStatusInformation(intID As Integer) As String
        <OperationContract()>
        Function GetEnterpriseById(Id As Integer) As Business.BLEnterprise
        <OperationContract()>
        Function GetEnterpriseDetails() As List(Of BLEnterprise)
        <OperationContract()>
        Function GetAllEnterpriseDetails(UserId As Integer, EmployeeID As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseDetails)
        <OperationContract()>
        Sub AssignEnterprise(EmployeeID As Integer, EnterpriseId As Integer, VerticalId As Long, isChecked As Boolean)
        <OperationContract()>
        Function InsertEnterprise(enterprise As BLEnterprise) As Boolean
        <OperationContract()>
        Function UpdateEnterprise(enterprise As BLEnterprise) As Boolean
        <OperationContract()>
        Function GetEnterpriseByUser(userId As Integer) As List(Of BLEnterprise)
        <OperationContract()>
        Function GetDocumentManagementPagingData(CheckListConfigID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLDocumentManagement)
        <OperationContract()>
        Function InsertDocumentManagement(pDocuments As BLDocumentManagement) As System.Guid
        <OperationContract()>
        Function DeleteDocumentManagenment(p_DocumentId As Guid) As Boolean
        <OperationContract()>
        Function GetDocumentByConfigurationId(p_ChecklistConfigurationId As Long) As List(Of BLDocumentManagement)
        <OperationContract()>
        Function GetFormulaConfigHeaderPagingData(ClientId As Integer, Id_businessverticals As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigHeader)
        <OperationContract()>
        Function InsertFormulaConfigHeader(pformulaConfigHeader As BLFormulaConfigHeader, ByRef messageKey As String) As Long
        <OperationContract()>
        Function UpdateFormulaConfigHeader(entity As BLFormulaConfigHeader, ByRef messageKey As String) As Long
        <OperationContract()>
        Function DeleteFormulaConfigHeader(formulaHeaderId As Long) As Long
        <OperationContract()>
        Function GetFormulaConfigHeader(FormulaHeaderId As Long) As List(Of BLFormulaConfigHeader)
        <OperationContract()>
        Function GetAllFormulaHeader(ClientId As Integer, Id_businessverticals As Long) As List(Of BLFormulaConfigHeader)
        <OperationContract()>
        Function CheckListExecutionDetailsReportGeneration_ProcessInspection(p_intExecutionId As Long, booDetailReport As Boolean) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetExpressions() As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function GetFormulaConfigDetailsPagingData(formulaHeaderId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function InsertFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        <OperationContract()>
        Function UpdateFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        <OperationContract()>
        Function DeleteFormulaConfigDetails(formulaDetailsId As Long, formulaHeaderId As Long, pModifierUserID As Integer, ByRef strFormulaPreview As String) As Long
        <OperationContract()>
        Function GetFormulaConfigDetails(FormulaDetailsId As Long) As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function GetFormula(FormulaHeaderId As Long, FormulaResultsHeaderID As Long) As List(Of BLFormulaConfigDetails)
        <OperationContract()>
        Function InsertFormulaResults(formulaParameterValues As List(Of FormulaParameterValues), formulaId As Long, userId As Integer) As Long
        <OperationContract()>
        Function UpdateFormulaResults(lstformulaResults As List(Of BLFormulaResults)) As Long
        <OperationContract()>
        Function DeleteFormulaResult(p_intFormulaResultID As Long) As Boolean
        <OperationContract()>
        Function GetFormulaResultsHeader(FormulaResultsHeaderID As Long) As List(Of BLFormulaResults)
        <OperationContract()>
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
        <OperationContract()>
        Function DeleteFormulaResultDetail(p_intFormulaResultID As Long) As Boolean
        <OperationContract()>
        Function GetOverAllScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pTechnicoId As Long) As List(Of CHReports.ReportSchedule)
        <OperationContract()>
        Function GetAllExternalUser() As List(Of BLExternalUser)
        <OperationContract()>
        Function InsertExternalUser(entity As BLExternalUser) As Long
        <OperationContract()>
        Function UpdateExternalUser(entity As BLExternalUser) As Long
        <OperationContract()>
        Function GetEmailIdDuplicatedEntities(entityId As Long, emailId As String) As List(Of BLEntity)
        <OperationContract()>
        Function GetEmailIdDuplicatedEstablishments(EstablishmentId As Long, emailId As String) As List(Of BLEntity)
        <OperationContract()>
        Function SaveOrUpdateExternalUsers(loExternal As BLExternalUser, puserType As String, ByRef pPassword As String) As Long
        <OperationContract()>
        Function UpdateEntityExternalUserId(entityId As Long, externalUserId As System.Nullable(Of Long)) As Long
        <OperationContract()>
        Function UpdateAllEntityExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function UpdateEstablishmentExternalUserId(Establishment_Id As Long, externalUserId As System.Nullable(Of Long)) As Long
        <OperationContract()>
        Function UpdateAllEstablishmentExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean
        <OperationContract()>
        Function GetEmployeeForTeamLeadID(EmployeeId As Integer) As List(Of BLTeamConfigurationEmployee)
        <OperationContract()>
        Function GetAllTeamMembers() As List(Of BLTeamConfigurationEmployee)
        <OperationContract()>
        Function InsertTeamMembers(entity As BLTeamConfigurationEmployee) As String
        <OperationContract()>
        Function DeleteTeamMembers(LeadId As Integer) As String
        <OperationContract()>
        Function GetEntityType(id As Long) As Long
        ' PropertyInspector.15.svc.vb
        <OperationContract()>
        Function InsertCompletedListErrorlog(entity As BLJobs_CompletedLog) As Boolean
        <OperationContract()>
        Function InsertInspectionCommunicationErrorlog(entity As BLInspectionCommunicationLog) As Boolean
        <OperationContract()>
        Sub UpdateDownloadStatus(jobCompletedId As Integer)
        <OperationContract()>
        Function GetExecutionDetailsPaging(AssetNo As String, checklistID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterScheduleDate As Boolean, startDate As String, endDate As String) As DataTable
        <OperationContract()>
        Function SaveModelOrBrand(userId As Integer, code As String, description As String, attributeType As Integer, id As Long, messageKey As String) As Integer
        <OperationContract()>
        Function GetBrandOrModel(attributeType As Integer, id As Integer) As Business.BLPIObjectAttributes
        <OperationContract()>
        Function DeleteBrandOrModel(attributeType As Integer, id As Integer) As Long
        <OperationContract()>
        Function GetPagingAttributeType(attributeType As Integer, jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of Business.BLPIObjectAttributes)
        <OperationContract()>
        Function CheckDuplicationForBrandOrModel(attribute As Integer, id As Long, description As String) As Integer
        <OperationContract()>
        Function GetAllRiskScalePaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RiskScale)
        <OperationContract()>
        Function GetRiskScalebyID(ID As Integer) As PI.Entity.RiskScale
        <OperationContract()>
        Function SaveRiskScale(objData As PI.Entity.RiskScale) As Integer
        <OperationContract()>
        Function DeleteRiskScale(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllListSettingsPaging(ClientID As Integer, Search As String, ListCode As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ListSettings)
        <OperationContract()>
        Function GetListSettingsById(ID As Integer) As PI.Entity.ListSettings
        <OperationContract()>
        Function SaveListSettings(objData As PI.Entity.ListSettings) As Integer
        <OperationContract()>
        Function DeleteListSettingsById(ID As Integer) As Boolean
        <OperationContract()>
        Function GetColumnsByList(listId As PI.Entity.ListSettings.ListType, clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, entityID As Long, objectID As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ListSettingsType)
        <OperationContract()>
        Function GetListSettingsColumns() As List(Of PI.Entity.ListSettingsType)
        <OperationContract()>
        Function GetAllObjectClusterLogPaging(establishmentID As Long, Search As String, active As Boolean, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ObjectClusterLog)
        <OperationContract()>
        Function GetObjectClusterLogById(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Integer) As PI.Entity.ObjectClusterLog
        <OperationContract()>
        Function SaveAchievedPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, objData As PI.Entity.ObjectClusterLog) As Integer
        <OperationContract()>
        Function GetEstablishmentName(establishmentId As Integer) As String
        <OperationContract()>
        Function GetObjectType(establishmentId As Integer) As String
        <OperationContract()>
        Function ChangeUserEstablishmentStatus(ClientID As Integer, ObjectID As Integer, UserID As Integer, status As Boolean) As Integer
        <OperationContract()>
        Function ChangeAllUserStatus(ClientID As Integer, ObjectID As Integer, AccessStatus As Boolean, UserStatus As Integer, searchtext As String) As Boolean
        <OperationContract()>
        Function CheckClusterRendasDependency(clusterId As Integer) As Integer
        <OperationContract()>
        Function GetAllClientReportConfig(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ReportConfiguration)
        <OperationContract()>
        Function GetClientReportConfigByID(ID As Integer) As PI.Entity.ReportConfiguration
        <OperationContract()>
        Function SaveReportConfiguration(objData As PI.Entity.ReportConfiguration) As Integer
        <OperationContract()>
        Function DeleteReportConfiguration(ID As Integer) As Boolean
        <OperationContract()>
        Function GetReportFormat() As List(Of PI.Data.ReportFormat)
        <OperationContract()>
        Function GetProjectDefaultValues() As PI.Entity.ProjectDefaultValues
        <OperationContract()>
        Function SaveProjectDefaultValuesConfig(objData As PI.Entity.ProjectDefaultValues) As Integer
        <OperationContract()>
        Function GetAllEmailTemplatePaging(ClientID As Integer, isStatic As Boolean, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.PI_EmailTemplates)
        <OperationContract()>
        Function SaveEmailTemplateDetails(Id As Integer, languageCode As String, ClientID As Integer, MailType As Integer, Description As String, Product As Integer, UserGroup As Integer, Checklist As Integer, Subject As String, NotificationType As String, MailMessage As String, isFileAttachment As Boolean) As Boolean
        <OperationContract()>
        Function GetPIEmailTemplateDetails(clientID As Integer, emailTemplateID As Integer) As PI.Entity.PI_EmailTemplates
        <OperationContract()>
        Function GetMailType(parentId As Integer) As List(Of PI.Entity.EMailType)
        <OperationContract()>
        Function GetMailTypeCodeByDescription(description As String) As String
        <OperationContract()>
        Function GetMailTypeCodeByMailTypeId(mailTypeid As Long) As String
        <OperationContract()>
        Function DeleteDynamicEmailTemplate(templateId As Long) As Boolean
    End Interface
End Namespace
