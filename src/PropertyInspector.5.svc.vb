' Exposes the IPropertyInspector service operations for reports, checklist execution results,
' static content, corrective action groups, defects, enterprises, documents, formulas, external
' users and teams. Almost every method forwards its arguments to a business-layer type and returns
' that type's result as is. A method either calls a shared method on the business type or builds a
' fresh business object for that one call, so this part of the class keeps no fields and no state
' passes between calls. Paging methods pass a page index, page size and ByRef record count, so a
' total set by the business method flows back to the caller. Only the two usage-statistics methods
' write a log row, and only GetEntityType wraps exceptions; elsewhere business-layer exceptions
' reach the caller as thrown.
Imports CH.Business
Imports CH.ServiceContract
Imports PI.Logging
Imports CH.Business.CHReports
Imports PI.Entity
Imports PI.Business.Utilities
Partial Public Class PropertyInspector
    Implements IPropertyInspector

    ''' <summary>
    ''' Hands the filter object straight to RepStatusByTechnicoAndComerical.GetData and returns its
    ''' rows. Nothing is checked here, so a null or partly filled filter reaches the business method
    ''' unchanged.
    ''' </summary>
    Public Function GetRepStatusByTechnicoAndComerical(filter As RepStatusByTechnicoAndComericalFilter) As System.Collections.Generic.List(Of RepStatusByTechnicoAndComerical) Implements ServiceContract.IPropertyInspector.GetRepStatusByTechnicoAndComerical
        Return RepStatusByTechnicoAndComerical.GetData(filter)
    End Function

    ''' <summary>
    ''' Same pattern as the combined report above, but with the per-Technico filter and row types.
    ''' The two stay separate operations because their filter and result classes differ.
    ''' </summary>
    Public Function GetRepStatusByTechnico(filter As RepStatusByTechnicoFilter) As System.Collections.Generic.List(Of RepStatusByTechnico) Implements ServiceContract.IPropertyInspector.GetRepStatusByTechnico
        Return RepStatusByTechnico.GetData(filter)
    End Function

    ''' <summary>
    ''' The argument is typed as BLRptRelatorioCarga, the same type as the returned rows. One
    ''' instance carries the criteria into the shared GetRelatorioCarga, and a list of that type
    ''' comes back.
    ''' </summary>
    Public Function GetRelatorioCarga(ByVal RptRelatorioCarga As CH.Business.CHReports.BLRptRelatorioCarga) As System.Collections.Generic.List(Of CH.Business.CHReports.BLRptRelatorioCarga) Implements ServiceContract.IPropertyInspector.GetRelatorioCarga
        Return CH.Business.CHReports.BLRptRelatorioCarga.GetRelatorioCarga(RptRelatorioCarga)
    End Function

    ''' <summary>
    ''' Follows the same filter-as-row shape as GetRelatorioCarga, using BLRptServiceCarga for both
    ''' the criteria and the result items.
    ''' </summary>
    Public Function GetServiceCarga(ByVal rptServiceCarga As CH.Business.CHReports.BLRptServiceCarga) As System.Collections.Generic.List(Of CH.Business.CHReports.BLRptServiceCarga) Implements ServiceContract.IPropertyInspector.GetServiceCarga
        Return CH.Business.CHReports.BLRptServiceCarga.GetServiceCarga(rptServiceCarga)
    End Function

    ''' <summary>
    ''' A client id is the only criterion. Any integer, including 0 or a negative value, is
    ''' forwarded without a check.
    ''' </summary>
    Public Function GetReportsinProduction(ByVal clientId As Integer) As System.Collections.Generic.List(Of BLReportsInProduction) Implements ServiceContract.IPropertyInspector.GetReportsinProduction
        Return CH.Business.CHReports.BLReportsInProduction.GetReportsinProduction(clientId)
    End Function

    ''' <summary>
    ''' The filter and the returned rows again share one type, BLPEReport; the filter goes unchanged
    ''' to the shared GetPEReport.
    ''' </summary>
    Public Function GetPEReport(ByVal filter As CH.Business.CHReports.BLPEReport) As System.Collections.Generic.List(Of CH.Business.CHReports.BLPEReport) Implements ServiceContract.IPropertyInspector.GetPEReport
        Return CH.Business.CHReports.BLPEReport.GetPEReport(filter)
    End Function

    ''' <summary>
    ''' Takes no parameters, so this layer applies no filtering and returns whatever
    ''' BLEntityWithContact.GetData produces.
    ''' </summary>
    Public Function GetEntityWithContact() As System.Collections.Generic.List(Of CH.Business.CHReports.BLEntityWithContact) Implements ServiceContract.IPropertyInspector.GetEntityWithContact
        Return CH.Business.CHReports.BLEntityWithContact.GetData()
    End Function

    ''' <summary>
    ''' The year and month bounds arrive as strings and are passed as given, so any parsing or range
    ''' checking is left to BLReportGeneratedcount. After the query, one log row is written whose
    ''' text records the call as an Excel export.
    ''' </summary>
    Public Function GetUsageStatistics(ByVal fromYear As String, ByVal fromMonth As String, ByVal toYear As String, ByVal toMonth As String) As System.Collections.Generic.List(Of CH.Business.BLReportGeneratedcount) Implements ServiceContract.IPropertyInspector.GetUsageStatistics
        Dim listReportGeneratedcount As New System.Collections.Generic.List(Of CH.Business.BLReportGeneratedcount)
        listReportGeneratedcount = CH.Business.BLReportGeneratedcount.GetUsageStatistics(fromYear, fromMonth, toYear, toMonth)
        ' The log is written only after the query has returned, so a query that throws leaves no
        ' log row. It uses user id 0, device type WebApp and the time from
        ' BaseBusiness.GetCurrentDateTime.
        PI.Logging.BLLogging.InsertLogging(0, CH.Business.BaseBusiness.GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.WebApp, "Report Generated Export to Excel", "Export to Excel")
        Return listReportGeneratedcount
    End Function
    ''' <summary>
    ''' Paged variant of the usage statistics. pageIndex, pageSize, filterCondition and the year and
    ''' month bounds go unchanged to an instance of BLReportGeneratedcount. recordCount is ByRef, so
    ''' a total set there is returned to the caller through the same variable.
    ''' </summary>
    Public Function GetPagingUsageStatistics(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal fromYear As String, ByVal fromMonth As String, ByVal toYear As String, ByVal toMonth As String) As System.Collections.Generic.List(Of CH.Business.BLReportGeneratedcount) Implements ServiceContract.IPropertyInspector.GetPagingUsageStatistics
        Dim listReportGeneratedcount As New System.Collections.Generic.List(Of CH.Business.BLReportGeneratedcount)
        Dim oReportGeneratedcount As New CH.Business.BLReportGeneratedcount
        listReportGeneratedcount = oReportGeneratedcount.GetPagingUsageStatistics(pageIndex, pageSize, recordCount, filterCondition, fromYear, fromMonth, toYear, toMonth)
        ' The log must follow the call, because recordCount is read here after the business method
        ' has had its chance to set it. For example, a total of 42 is logged as "Record Count :
        ' 42". If the method leaves the count alone, the caller's incoming value is logged
        ' instead.
        PI.Logging.BLLogging.InsertLogging(0, CH.Business.BaseBusiness.GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.WebApp, "Reports generated", "Record Count : " & recordCount.ToString())
        Return listReportGeneratedcount
    End Function
    ''' <summary>
    ''' Paged query for question answers with reference numbers. DateFrom and DateTo are Nullable(Of
    ''' Date), so either may be Nothing, and that Nothing is forwarded as is. The record count comes
    ''' back through the ByRef parameter.
    ''' </summary>
    Public Function GetPagingNCReports(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal AgendamentorId As Integer, ByVal TypeID_PI_TblMastTypes As Integer, ByVal DateFrom As Nullable(Of Date), ByVal DateTo As Nullable(Of Date)) As System.Collections.Generic.List(Of CH.Business.QuestionAnswersReferenceNumber) Implements ServiceContract.IPropertyInspector.GetPagingNCReports

        ' A new BLStatistics is constructed for each request, so nothing is cached or shared
        ' between calls.
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetPagingQuestionAnswersWithReferenceNumber(pageIndex, pageSize, recordCount, filterCondition, AgendamentorId, TypeID_PI_TblMastTypes, DateFrom, DateTo)

    End Function

    ''' <summary>
    ''' Unpaged counterpart of GetPagingNCReports. It takes the same agendamentor, type and nullable
    ''' date filters, has no paging arguments, and calls GetQuestionAnswersWithReferenceNumber.
    ''' </summary>
    Public Function GetNCReports(ByVal AgendamentorId As Integer, ByVal TypeID_PI_TblMastTypes As Integer, ByVal DateFrom As Nullable(Of Date), ByVal DateTo As Nullable(Of Date)) As System.Collections.Generic.List(Of CH.Business.QuestionAnswersReferenceNumber) Implements ServiceContract.IPropertyInspector.GetNCReports
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetQuestionAnswersWithReferenceNumber(AgendamentorId, TypeID_PI_TblMastTypes, DateFrom, DateTo)

    End Function

    ''' <summary>
    ''' Unlike the NC report methods, the date bounds here are plain Date values and cannot be null;
    ''' a Nothing passed in becomes Date.MinValue. The ByRef recordCount carries the business
    ''' method's total back to the caller.
    ''' </summary>
    Public Function GetPagingInspectionSummary(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Collections.Generic.List(Of CH.Business.QuestionAnswersDate) Implements ServiceContract.IPropertyInspector.GetPagingInspectionSummary
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetPagingQuestionAnswersWithDate(pageIndex, pageSize, recordCount, filterCondition, pProjectId, pObjectId, pChecklistId, DateFrom, DateTo)
    End Function

    ''' <summary>
    ''' Unpaged form of GetPagingInspectionSummary. The project, object and checklist ids plus a
    ''' required date range go to GetQuestionAnswersWithDate.
    ''' </summary>
    Public Function GetInspectionSummary(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As System.Collections.Generic.List(Of CH.Business.QuestionAnswersDate) Implements ServiceContract.IPropertyInspector.GetInspectionSummary
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetQuestionAnswersWithDate(pProjectId, pObjectId, pChecklistId, DateFrom, DateTo)
    End Function

    ''' <summary>
    ''' Uses the same project, object and checklist filters but no date range, and routes to
    ''' GetQuestionAnswersWithOutDate rather than the dated query.
    ''' </summary>
    Public Function GetInspectionSummaryWithoutDate(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer) As System.Collections.Generic.List(Of CH.Business.QuestionAnswersDate) Implements ServiceContract.IPropertyInspector.GetInspectionSummaryWithoutDate
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetQuestionAnswersWithOutDate(pProjectId, pObjectId, pChecklistId)
    End Function

    ''' <summary>
    ''' Returns a single CheckListExecutionDetail rather than a list. The question id, answer id and
    ''' checklist detail id together identify which detail BLStatistics looks up.
    ''' </summary>
    Public Function GetInspectionSummaryPopup(ByVal pQuestionId As Integer, ByVal pAnswerId As Integer, ByVal pChecklistDetailId As Integer) As CH.Business.CheckListExecutionDetail Implements ServiceContract.IPropertyInspector.GetInspectionSummaryPopup
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetCheckListExecutionDetail(pQuestionId, pAnswerId, pChecklistDetailId)
    End Function

    ''' <summary>
    ''' Adds a question id and one schedule date to the project, object and checklist filters, and
    ''' returns the MutlipleAnswersDetail rows that BLStatistics produces for them.
    ''' </summary>
    Public Function GetMultipleAnswerWithQuestion(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pQuestionID As Integer, ByVal pScheduleDate As Date) As System.Collections.Generic.List(Of CH.Business.MutlipleAnswersDetail) Implements ServiceContract.IPropertyInspector.GetMultipleAnswerWithQuestion
        Dim oBLStatistics As New CH.Business.BLStatistics
        Return oBLStatistics.GetMultipleAnswerWithQuestion(pProjectId, pObjectId, pChecklistId, pQuestionID, pScheduleDate)
    End Function

    ''' <summary>
    ''' Calls the instance method GetObjectWiseEmployee on a new BLEmployeeBasics object with the
    ''' project object id.
    ''' </summary>
    Public Function GetObjectWiseEmployee(ByVal ProjectObjectId As Integer) As System.Collections.Generic.List(Of CH.Business.BLEmployeeBasics) Implements ServiceContract.IPropertyInspector.GetObjectWiseEmployee
        Dim oBLEmployeeBasics As New CH.Business.BLEmployeeBasics
        Return oBLEmployeeBasics.GetObjectWiseEmployee(ProjectObjectId)
    End Function
    ''' <summary>
    ''' Calls a shared method, so no BLZona instance is created. The service id and the object id
    ''' are passed in that order.
    ''' </summary>
    Public Function GetServiceWiseZona(ByVal ProjectServiceId As Integer, ByVal ProjectObjectID As Integer) As System.Collections.Generic.List(Of CH.Business.BLZona) Implements ServiceContract.IPropertyInspector.GetServiceWiseZona
        Return BLZona.GetServiceWiseZona(ProjectServiceId, ProjectObjectID)
    End Function

    ''' <summary>
    ''' Returns BLRelatorioInfo's answer for pReportId. InsertReprotInProgress and
    ''' DeleteReprotInProgress below take the same kind of report id through the same business type.
    ''' </summary>
    Public Function IsReportInProgress(pReportId As Integer) As Boolean Implements ServiceContract.IPropertyInspector.IsReportInProgress
        Dim booResult As Boolean = BLRelatorioInfo.IsReportInProgress(pReportId)
        Return booResult

    End Function

    ''' <summary>
    ''' The Boolean from BLRelatorioInfo.DeleteReprotInProgress is returned unchanged; this layer
    ''' adds no existence check.
    ''' </summary>
    Public Function DeleteReprotInProgress(pReportId As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteReprotInProgress
        Return BLRelatorioInfo.DeleteReprotInProgress(pReportId)
    End Function

    ''' <summary>
    ''' Takes a report type string in addition to the id, and returns the Boolean from the business
    ''' layer unchanged.
    ''' </summary>
    Public Function InsertReprotInProgress(pReportType As String, pReportId As Integer) As Boolean Implements ServiceContract.IPropertyInspector.InsertReprotInProgress
        Return BLRelatorioInfo.InsertReprotInProgress(pReportType, pReportId)
    End Function

    ''' <summary>
    ''' Takes no arguments, so at this layer it is not tied to any particular report id.
    ''' </summary>
    Public Function ResetTemplateInProcess() As Boolean Implements ServiceContract.IPropertyInspector.ResetTemplateInProcess
        Return BLRelatorioInfo.ResetTemplateInProcess()
    End Function

    ''' <summary>
    ''' pProjectObjectId is Optional with a default of 0, so callers may leave it out. The 0 is then
    ''' forwarded like any other value.
    ''' </summary>
    Public Function GetAgentorServiceDetails(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As System.Collections.Generic.List(Of CH.Business.CHReports.BLRptServiceAllocation) Implements ServiceContract.IPropertyInspector.GetAgentorServiceDetails
        Return CH.Business.CHReports.BLRptServiceAllocation.GetAgentorServiceDetails(pTechnicoId, pAgendamentorId, pProjectObjectId)
    End Function

    ''' <summary>
    ''' Has the same parameters and default as GetAgentorServiceDetails, but calls
    ''' GetAgendamentorServiceDetailsForPI on the same business type.
    ''' </summary>
    Public Function GetAgendamentorServiceDetailsForPI(pTechnicoId As Integer, pAgendamentorId As Integer, Optional pProjectObjectId As Integer = 0) As System.Collections.Generic.List(Of CH.Business.CHReports.BLRptServiceAllocation) Implements ServiceContract.IPropertyInspector.GetAgendamentorServiceDetailsForPI
        Return CH.Business.CHReports.BLRptServiceAllocation.GetAgendamentorServiceDetailsForPI(pTechnicoId, pAgendamentorId, pProjectObjectId)
    End Function

    ''' <summary>
    ''' Returns the Long produced by the shared BLShlokReportService.insertShlokReportService for
    ''' the given object.
    ''' </summary>
    Public Function insertShlokReportService(objBlShlokReportService As BLShlokReportService) As Long Implements IPropertyInspector.insertShlokReportService
        Return BLShlokReportService.insertShlokReportService(objBlShlokReportService)
    End Function

    ''' <summary>
    ''' Update counterpart of insertShlokReportService; it likewise returns the business layer's
    ''' Long as is.
    ''' </summary>
    Public Function updateShlokReportService(objBlShlokReportService As BLShlokReportService) As Long Implements IPropertyInspector.updateShlokReportService
        Return BLShlokReportService.updateShlokReportService(objBlShlokReportService)
    End Function

    ''' <summary>
    ''' Shared read for combo-box use. GetAllGerarRelatorios below calls a different shared method,
    ''' GetAllGerarRelatorio.
    ''' </summary>
    Public Function GetAllGerarRelatorioForCombo() As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetAllGerarRelatorioForCombo
        Return BLGerarRelatorio.GetAllGerarRelatorioForCombo()
    End Function

    Public Function GetAllGerarRelatorios() As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetAllGerarRelatorios
        Return BLGerarRelatorio.GetAllGerarRelatorio()
    End Function

    ''' <summary>
    ''' strReportNumber is ByRef, so a report number that InsertGerarRelatorio assigns reaches the
    ''' caller alongside the String result.
    ''' </summary>
    Public Function InsertGerarRelatorios(GerarRelatorioEntity As CH.Business.BLGerarRelatorio, ByRef strReportNumber As String) As String Implements IPropertyInspector.InsertGerarRelatorios
        Return BLGerarRelatorio.InsertGerarRelatorio(GerarRelatorioEntity, strReportNumber)
    End Function

    Public Function UpdateGerarRelatorios(GerarRelatorioEntity As CH.Business.BLGerarRelatorio) As String Implements IPropertyInspector.UpdateGerarRelatorios
        Return BLGerarRelatorio.UpdateGerarRelatorio(GerarRelatorioEntity)
    End Function

    ''' <summary>
    ''' Looks up by a Long id but still returns a list, whose contents are decided by
    ''' BLGerarRelatorio.GetGerarRelatorio.
    ''' </summary>
    Public Function GetGerarRelatorio(GerarRelatorioId As Long) As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetGerarRelatorio
        Return BLGerarRelatorio.GetGerarRelatorio(GerarRelatorioId)
    End Function

    ''' <summary>
    ''' Delete returns a String from the business layer rather than a Boolean, and that String is
    ''' passed back unchanged.
    ''' </summary>
    Public Function DeleteGerarRelatorios(GerarRelatorioId As Long) As String Implements IPropertyInspector.DeleteGerarRelatorios
        Return BLGerarRelatorio.DeleteGerarRelatorio(GerarRelatorioId)
    End Function

    ''' <summary>
    ''' Paged listing that also takes pAgendamentorStatus. The ByRef p_recordCount returns the total
    ''' set by the shared paging method.
    ''' </summary>
    Public Function GetGerarRelatorioPagingData(p_pageIndex As Integer, p_pageSize As Integer, ByRef p_recordCount As Integer, p_filterContition As String, pAgendamentorStatus As Integer) As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetGerarRelatorioPagingData
        Return BLGerarRelatorio.GetGerarRelatorioPagingData(p_pageIndex, p_pageSize, p_recordCount, p_filterContition, pAgendamentorStatus)
    End Function

    ''' <summary>
    ''' Paged item listing for one report, keyed by an Integer id, whereas the other GerarRelatorio
    ''' lookups take Long ids.
    ''' </summary>
    Public Function GetRelatorioItemListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, id As Integer) As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetRelatorioItemListPagingData
        Return BLGerarRelatorio.GetRelatorioItemListPagingData(pageIndex, pageSize, recordCount, id)
    End Function


    ''' <summary>
    ''' Builds a BLChecklistExecutionResult and asks it for a preview of one execution.
    ''' PreviewOption is a BaseBusiness.ProductType value forwarded unchanged.
    ''' </summary>
    Public Function GetCheckListExecutionResultPreview(pID_PI_ChecklistExecution As Long, PreviewOption As CH.Business.BaseBusiness.ProductType) As BLChecklistExecutionResult Implements IPropertyInspector.GetCheckListExecutionResultPreview
        Dim oBLChecklistExecutionResult As New BLChecklistExecutionResult
        Dim listReport As BLChecklistExecutionResult

        listReport = oBLChecklistExecutionResult.GetCheckListExecutionResultPreview(pID_PI_ChecklistExecution, PreviewOption)

        Return listReport
    End Function


    ''' <summary>
    ''' Returns the GerarRelatorio rows linked to one checklist execution id, via a shared method.
    ''' </summary>
    Public Function GetGerarRelatorioByCheckListExecutionId(pCheckListExecutionId As Long) As System.Collections.Generic.List(Of CH.Business.BLGerarRelatorio) Implements IPropertyInspector.GetGerarRelatorioByCheckListExecutionId
        Return BLGerarRelatorio.GetGerarRelatorioByCheckListExecutionId(pCheckListExecutionId)
    End Function

    ''' <summary>
    ''' Returns the list of execution results for one checklist execution id, using a fresh
    ''' BLChecklistExecutionResult instance.
    ''' </summary>
    Public Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As System.Collections.Generic.List(Of CH.Business.BLChecklistExecutionResult) Implements IPropertyInspector.GetChecklistExecutionResult
        Dim oBLChecklistExecutionResult As New BLChecklistExecutionResult
        Dim listChecklistExecutionResult As System.Collections.Generic.List(Of BLChecklistExecutionResult)
        listChecklistExecutionResult = oBLChecklistExecutionResult.GetChecklistExecutionResult(pChecklistExecutionId)
        Return listChecklistExecutionResult
    End Function

    ''' <summary>
    ''' The result is assigned to the function name, which in Visual Basic sets the return value.
    ''' The function then ends and returns that Boolean.
    ''' </summary>
    Public Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As System.Boolean Implements IPropertyInspector.DeleteChecklistExecutionResult
        Dim oBLReviewExecutionlog_intCheckListExecutionID As New BLChecklistExecutionResult
        DeleteChecklistExecutionResult = oBLReviewExecutionlog_intCheckListExecutionID.DeleteChecklistExecutionResult(p_intCheckListExecutionID)
    End Function

    ''' <summary>
    ''' The object to insert and the BLChecklistExecutionResult that performs the insert are
    ''' separate instances; the argument is passed in as data. The Long from the insert is returned
    ''' as is.
    ''' </summary>
    Public Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements IPropertyInspector.InsertChecklistExecutionResult
        Dim oBLChecklistExecutionResult As New BLChecklistExecutionResult
        Return oBLChecklistExecutionResult.InsertChecklistExecutionResult(ChecklistExecutionResult)
    End Function

    ''' <summary>
    ''' Mirrors InsertChecklistExecutionResult, with a fresh worker instance and the argument passed
    ''' as data.
    ''' </summary>
    Public Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements IPropertyInspector.UpdateChecklistExecutionResult
        Dim oBLChecklistExecutionResult As New BLChecklistExecutionResult
        Return oBLChecklistExecutionResult.UpdateChecklistExecutionResult(ChecklistExecutionResult)
    End Function

    ''' <summary>
    ''' RptGenId comes first, then the usual paging arguments. The ByRef recordCount returns the
    ''' total from BLStaticContent.
    ''' </summary>
    Public Function GetStaticContentPagingData(RptGenId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As System.Collections.Generic.List(Of CH.Business.BLStaticContent) Implements IPropertyInspector.GetStaticContentPagingData
        Return BLStaticContent.GetStaticContentPagingData(RptGenId, pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' messageKey is ByRef, so a message key set by the business insert reaches the caller along
    ''' with the Long result.
    ''' </summary>
    Public Function InsertStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertStaticContent
        Return BLStaticContent.InsertStaticContent(pStaticContent, messageKey)
    End Function

    ''' <summary>
    ''' Same ByRef messageKey contract as InsertStaticContent, applied to the update.
    ''' </summary>
    Public Function UpdateStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateStaticContent
        Return BLStaticContent.UpdateStaticContent(pStaticContent, messageKey)
    End Function

    ''' <summary>
    ''' Looks up by content id; the shared method returns a list even for a single id.
    ''' </summary>
    Public Function GetStaticContent(pContentId As Long) As System.Collections.Generic.List(Of CH.Business.BLStaticContent) Implements IPropertyInspector.GetStaticContent

        Return BLStaticContent.GetStaticContent(pContentId)

    End Function

    ''' <summary>
    ''' Looks up static content by report generation id rather than by content id.
    ''' </summary>
    Public Function GetStaticReportGenData(pReportGenId As Long) As System.Collections.Generic.List(Of CH.Business.BLStaticContent) Implements IPropertyInspector.GetStaticReportGenData

        Return BLStaticContent.GetStaticReportGenData(pReportGenId)

    End Function

    ''' <summary>
    ''' Returns the Long from the shared delete, for the caller to interpret.
    ''' </summary>
    Public Function DeleteStaticContent(staticContentID As Long) As Long Implements IPropertyInspector.DeleteStaticContent
        Return BLStaticContent.DeleteStaticContent(staticContentID)
    End Function

    ''' <summary>
    ''' p_AgendamentorID is Nullable(Of Integer) and may be Nothing, while the other ids are
    ''' required Longs. strMsg is ByRef so a message from BLStatusMaintenance reaches the caller
    ''' next to the Boolean result.
    ''' </summary>
    Public Function CompleteExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean Implements ServiceContract.IPropertyInspector.CompleteExecution
        Return BLStatusMaintenance.CompleteExecution(p_AgendamentorID, ProjServiceId, ProjectId, ProjectObjectId, TechnicoId, strMsg)
    End Function

    ''' <summary>
    ''' Uses the same arguments and ByRef message as CompleteExecution, but calls ReopenExecution on
    ''' BLStatusMaintenance.
    ''' </summary>
    Public Function ReopenExecution(p_AgendamentorID As System.Nullable(Of Integer), ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean Implements ServiceContract.IPropertyInspector.ReopenExecution
        Return BLStatusMaintenance.ReopenExecution(p_AgendamentorID, ProjServiceId, ProjectId, ProjectObjectId, TechnicoId, strMsg)
    End Function

    ''' <summary>
    ''' Status history for one project object, via the shared BLStatusHistory.GetHistoryStatus.
    ''' </summary>
    Public Function GetHistoryStatus(ProjectObjectId As Long) As System.Collections.Generic.List(Of BLStatusHistory) Implements ServiceContract.IPropertyInspector.GetHistoryStatus
        Return BLStatusHistory.GetHistoryStatus(ProjectObjectId)
    End Function

    ''' <summary>
    ''' Takes a checklist execution id and returns BLStatusMaintenance's Boolean unchanged.
    ''' </summary>
    Public Function UpdateReportGeneratedStatus(ID_PI_ChecklistExecution As Long) As Boolean Implements IPropertyInspector.UpdateReportGeneratedStatus
        Return BLStatusMaintenance.UpdateReportGeneratedStatus(ID_PI_ChecklistExecution)
    End Function

    ''' <summary>
    ''' Each corrective-actions-group operation below builds its own BLCorrectiveActionsGroup and
    ''' calls an instance method on it.
    ''' </summary>
    Public Function GetAllCorrectiveActionsGroup() As System.Collections.Generic.List(Of CH.Business.BLCorrectiveActionsGroup) Implements IPropertyInspector.GetAllCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.GetAllCorrectiveActionsGroup()
    End Function

    ''' <summary>
    ''' messageKey is ByRef, so a key set by the insert returns to the caller with the Long result.
    ''' </summary>
    Public Function InsertCorrectiveActionsGroup(poCorrectiveActionsGroup As CH.Business.BLCorrectiveActionsGroup, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.InsertCorrectiveActionsGroup(poCorrectiveActionsGroup, messageKey)
    End Function

    ''' <summary>
    ''' Paged listing filtered by technicianID. The ByRef recordCount carries the total back to the
    ''' caller.
    ''' </summary>
    Public Function GetPagingCorrectiveActionsGroup(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As System.Collections.Generic.List(Of CH.Business.BLCorrectiveActionsGroup) Implements IPropertyInspector.GetPagingCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.GetPagingCorrectiveActionsGroup(technicianID, pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Has the same ByRef messageKey contract as the insert.
    ''' </summary>
    Public Function UpdateCorrectiveActionsGroup(poCorrectiveActionsGroup As CH.Business.BLCorrectiveActionsGroup, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.UpdateCorrectiveActionsGroup(poCorrectiveActionsGroup, messageKey)
    End Function

    ''' <summary>
    ''' Deletes by group id and returns the Long produced by the business method.
    ''' </summary>
    Public Function DeleteCorrectiveActionsGroup(CorrectiveActionsGroupID As Long) As Long Implements IPropertyInspector.DeleteCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.DeleteCorrectiveActionsGroup(CorrectiveActionsGroupID)
    End Function

    ''' <summary>
    ''' Returns a single group object rather than a list.
    ''' </summary>
    Public Function GetCorrectiveActionsGroup(CorrectiveActionsGroupId As Long) As CH.Business.BLCorrectiveActionsGroup Implements IPropertyInspector.GetCorrectiveActionsGroup
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.GetCorrectiveActionsGroup(CorrectiveActionsGroupId)
    End Function

    ''' <summary>
    ''' Selects the groups for one service type id.
    ''' </summary>
    Public Function GetCorrectiveActionsGroupByServiceTypeId(intPIServiceTypeId As Long) As System.Collections.Generic.List(Of CH.Business.BLCorrectiveActionsGroup) Implements IPropertyInspector.GetCorrectiveActionsGroupByServiceTypeId
        Dim oBLCorrectiveActionsGroup As New BLCorrectiveActionsGroup
        Return oBLCorrectiveActionsGroup.GetCorrectiveActionsGroupByServiceTypeId(intPIServiceTypeId)
    End Function

    ''' <summary>
    ''' Defect operations each create a fresh BLDefects and call an instance method on it.
    ''' </summary>
    Public Function InsertDefectsEntry(entityDefects As CH.Business.BLDefects) As Long Implements IPropertyInspector.InsertDefectsEntry
        Dim oDefects As New BLDefects()
        Return oDefects.InsertDefectsEntry(entityDefects)
    End Function
    Public Function UpdateDefectsEntry(entityDefects As CH.Business.BLDefects) As Long Implements IPropertyInspector.UpdateDefectsEntry
        Dim oDefects As New BLDefects()
        Return oDefects.UpdateDefectsEntry(entityDefects)
    End Function
    ''' <summary>
    ''' Although the name mentions paging, the signature carries only project and object ids. Any
    ''' slicing of the result is left to BLDefects.
    ''' </summary>
    Public Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As System.Collections.Generic.List(Of CH.Business.BLDefects) Implements IPropertyInspector.GetDefectsPagingData
        Dim oDefects As New BLDefects()
        Return oDefects.GetDefectsPagingData(ProjectId, ProjectObjectId)
    End Function
    ''' <summary>
    ''' Deletes one defect by id and returns the business layer's Long.
    ''' </summary>
    Public Function DeleteDefects(pDefectId As Long) As Long Implements IPropertyInspector.DeleteDefects
        Dim oDefects As New BLDefects()
        Return oDefects.DeleteDefects(pDefectId)
    End Function
    ''' <summary>
    ''' Image records use their own business type, BLDefectsImages, created per call.
    ''' </summary>
    Public Function InsertDefectsImages(entityDefectsImgs As CH.Business.BLDefectsImages) As Long Implements IPropertyInspector.InsertDefectsImages
        Dim oDefectsImages As New BLDefectsImages()
        Return oDefectsImages.InsertDefectsImages(entityDefectsImgs)
    End Function

    ''' <summary>
    ''' Returns all image rows for one defect id; no paging arguments are passed despite the name.
    ''' </summary>
    Public Function GetDefectsImagesPagingData(DefectsId As Long) As System.Collections.Generic.List(Of CH.Business.BLDefectsImages) Implements IPropertyInspector.GetDefectsImagesPagingData
        Dim oDefectsImages As New BLDefectsImages()
        Return oDefectsImages.GetDefectsImagesPagingData(DefectsId)
    End Function
    ''' <summary>
    ''' pDefectId is Optional with a default of Nothing, which for a Long means 0. Leaving it out
    ''' therefore forwards 0 to DeleteDefectsImages.
    ''' </summary>
    Public Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = Nothing) As Long Implements IPropertyInspector.DeleteDefectsImages
        Dim oDefectsImages As New BLDefectsImages()
        Return oDefectsImages.DeleteDefectsImages(pDefectImgId, pDefectId)
    End Function

    ''' <summary>
    ''' Shared read of the bookmark configuration mapping items; it takes no filters.
    ''' </summary>
    Public Function GetBookmarkConfigMappingItem() As System.Collections.Generic.List(Of CH.Business.BLBookmarkConfigurationMapping) Implements IPropertyInspector.GetBookmarkConfigMappingItem
        Return BLBookmarkConfigurationMapping.GetBookmarkConfigMappingItem()
    End Function

    ''' <summary>
    ''' Takes the whole list of mapping items in one call and returns a single Boolean from the
    ''' shared update.
    ''' </summary>
    Public Function UpdateBookmarkConfigMapping(entityBookmarkMappingItem As System.Collections.Generic.List(Of CH.Business.BLBookmarkConfigurationMapping)) As Boolean Implements IPropertyInspector.UpdateBookmarkConfigMapping
        Return BLBookmarkConfigurationMapping.UpdateBookmarkConfigMapping(entityBookmarkMappingItem)
    End Function

    ''' <summary>
    ''' Returns a String from BLStatusInformation for the given id, using a fresh instance.
    ''' </summary>
    Public Function GetStatusInformation(intID As Integer) As String Implements IPropertyInspector.GetStatusInformation
        Dim oStatusInformation As New BLStatusInformation()
        Return oStatusInformation.GetStatusInformation(intID)
    End Function

    ''' <summary>
    ''' Single enterprise by id, through a shared method of BLEnterprise.
    ''' </summary>
    Public Function GetEnterpriseById(Id As Integer) As Business.BLEnterprise Implements IPropertyInspector.GetEnterpriseById
        Return BLEnterprise.GetEnterpriseById(Id)
    End Function

    ''' <summary>
    ''' No filters are applied here; the result is whatever BLEnterprise.GetEnterpriseDetails
    ''' returns.
    ''' </summary>
    Public Function GetEnterpriseDetails() As System.Collections.Generic.List(Of CH.Business.BLEnterprise) Implements IPropertyInspector.GetEnterpriseDetails
        Return BLEnterprise.GetEnterpriseDetails()
    End Function

    ''' <summary>
    ''' Calls PI.Business.BLClientBasics rather than a CH type, and returns
    ''' PI.Entity.EnterpriseDetails. RecordCount is a ByRef Long here, unlike the Integer counts
    ''' used by the other paging methods.
    ''' </summary>
    Public Function GetAllEnterpriseDetails(UserId As Integer, EmployeeID As Integer, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.EnterpriseDetails) Implements IPropertyInspector.GetAllEnterpriseDetails
        Dim oClientBasics As New PI.Business.BLClientBasics()
        Return oClientBasics.GetAllEnterprise(UserId, EmployeeID, RecordCount)
    End Function

    ''' <summary>
    ''' A Sub with no result, so callers learn of a failure only through an exception. isChecked is
    ''' forwarded to BLUsers.AssignEnterprise with the employee, enterprise and vertical ids.
    ''' </summary>
    Public Sub AssignEnterprise(ByVal EmployeeID As Integer, ByVal EnterpriseId As Integer, ByVal VerticalId As Long, ByVal isChecked As Boolean) Implements IPropertyInspector.AssignEnterprise
        Dim oBLUserBasics As New PI.Business.BLUsers
        oBLUserBasics.AssignEnterprise(EmployeeID, EnterpriseId, VerticalId, isChecked)
    End Sub

    ''' <summary>
    ''' Returns the Boolean from the shared BLEnterprise.InsertEnterprise.
    ''' </summary>
    Public Function InsertEnterprise(enterprise As BLEnterprise) As Boolean Implements IPropertyInspector.InsertEnterprise
        Return BLEnterprise.InsertEnterprise(enterprise)
    End Function

    ''' <summary>
    ''' Update counterpart of InsertEnterprise; it also returns a Boolean.
    ''' </summary>
    Public Function UpdateEnterprise(enterprise As BLEnterprise) As Boolean Implements IPropertyInspector.UpdateEnterprise
        Return BLEnterprise.UpdateEnterprise(enterprise)
    End Function

    ''' <summary>
    ''' Enterprises linked to one user id, through a shared method.
    ''' </summary>
    Public Function GetEnterpriseByUser(userId As Integer) As System.Collections.Generic.List(Of CH.Business.BLEnterprise) Implements IPropertyInspector.GetEnterpriseByUser
        Return BLEnterprise.GetEnterpriseByUser(userId)
    End Function

    ''' <summary>
    ''' Paged document list for one checklist configuration id. The ByRef recordCount returns the
    ''' total.
    ''' </summary>
    Public Function GetDocumentManagementPagingData(CheckListConfigID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of CH.Business.BLDocumentManagement) Implements IPropertyInspector.GetDocumentManagementPagingData
        Dim oBLDocumentManagement As New BLDocumentManagement
        Return oBLDocumentManagement.GetDocumentManagementPagingData(CheckListConfigID, pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' The insert returns a Guid produced by BLDocumentManagement; deletes below take a Guid of the
    ''' same type.
    ''' </summary>
    Public Function InsertDocumentManagement(pDocuments As CH.Business.BLDocumentManagement) As System.Guid Implements IPropertyInspector.InsertDocumentManagement
        Dim oBLDocumentManagement As New BLDocumentManagement
        Return oBLDocumentManagement.InsertDocumentManagement(pDocuments)
    End Function

    ''' <summary>
    ''' Deletes a document by its Guid id and returns the business method's Boolean.
    ''' </summary>
    Public Function DeleteDocumentManagenment(p_DocumentId As Guid) As Boolean Implements IPropertyInspector.DeleteDocumentManagenment
        Dim oBLDocumentManagement As New BLDocumentManagement
        Return oBLDocumentManagement.DeleteDocumentManagenment(p_DocumentId)
    End Function

    ''' <summary>
    ''' Returns every document for one checklist configuration id, without paging.
    ''' </summary>
    Public Function GetDocumentByConfigurationId(p_ChecklistConfigurationId As Long) As System.Collections.Generic.List(Of CH.Business.BLDocumentManagement) Implements IPropertyInspector.GetDocumentByConfigurationId
        Dim oBLDocumentManagement As New BLDocumentManagement
        Return oBLDocumentManagement.GetDocumentByConfigurationId(p_ChecklistConfigurationId)

    End Function

    ''' <summary>
    ''' Paged formula header listing scoped by ClientId and Id_businessverticals; the ByRef
    ''' recordCount returns the total.
    ''' </summary>
    Public Function GetFormulaConfigHeaderPagingData(ClientId As Integer, Id_businessverticals As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigHeader) Implements IPropertyInspector.GetFormulaConfigHeaderPagingData
        Dim oFormulaConfigHeader As New BLFormulaConfigHeader
        Return oFormulaConfigHeader.GetFormulaConfigHeaderPagingData(ClientId, Id_businessverticals, pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' messageKey is ByRef so the insert can hand a message key back with the Long result.
    ''' </summary>
    Public Function InsertFormulaConfigHeader(pformulaConfigHeader As BLFormulaConfigHeader, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertFormulaConfigHeader
        Dim oFormulaConfigHeader As New BLFormulaConfigHeader
        Return oFormulaConfigHeader.InsertFormulaConfigHeader(pformulaConfigHeader, messageKey)
    End Function

    ''' <summary>
    ''' Has the same ByRef messageKey contract as the insert.
    ''' </summary>
    Public Function UpdateFormulaConfigHeader(entity As BLFormulaConfigHeader, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateFormulaConfigHeader
        Dim oFormulaConfigHeader As New BLFormulaConfigHeader
        Return oFormulaConfigHeader.UpdateFormulaConfigHeader(entity, messageKey)
    End Function

    ''' <summary>
    ''' Deletes by header id and returns the business layer's Long.
    ''' </summary>
    Public Function DeleteFormulaConfigHeader(formulaHeaderId As Long) As Long Implements IPropertyInspector.DeleteFormulaConfigHeader
        Dim oFormulaConfigHeader As New BLFormulaConfigHeader
        Return oFormulaConfigHeader.DeleteFormulaConfigHeader(formulaHeaderId)
    End Function

    Public Function GetFormulaConfigHeader(FormulaHeaderId As Long) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigHeader) Implements IPropertyInspector.GetFormulaConfigHeader
        Dim oFormulaConfigHeader As New BLFormulaConfigHeader
        Return oFormulaConfigHeader.GetFormulaConfigHeader(FormulaHeaderId)
    End Function

    ''' <summary>
    ''' Calls the shared GetAllFormula rather than an instance method, with the same client and
    ''' vertical scope as the paged listing.
    ''' </summary>
    Public Function GetAllFormulaHeader(ClientId As Integer, Id_businessverticals As Long) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigHeader) Implements IPropertyInspector.GetAllFormulaHeader
        Return BLFormulaConfigHeader.GetAllFormula(ClientId, Id_businessverticals)
    End Function

    ''' <summary>
    ''' Builds a BLProcessInspection and returns its report data for one execution. booDetailReport
    ''' is forwarded to GetCheckListExecutionReportProcessData unchanged.
    ''' </summary>
    Public Function CheckListExecutionDetailsReportGeneration_ProcessInspection(p_intExecutionId As Long, booDetailReport As Boolean) As System.Collections.Generic.List(Of CH.Business.BLCheckListExecutionDetails) Implements IPropertyInspector.CheckListExecutionDetailsReportGeneration_ProcessInspection

        Dim oBLProcessInspection As New BLProcessInspection
        Dim listCheckListExecutionDetails As System.Collections.Generic.List(Of CH.Business.BLCheckListExecutionDetails)
        listCheckListExecutionDetails = oBLProcessInspection.GetCheckListExecutionReportProcessData(p_intExecutionId, booDetailReport)
        Return listCheckListExecutionDetails

    End Function

    ''' <summary>
    ''' Takes no arguments and returns the BLFormulaConfigDetails list from GetExpressions.
    ''' </summary>
    Public Function GetExpressions() As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigDetails) Implements IPropertyInspector.GetExpressions
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.GetExpressions()
    End Function

    ''' <summary>
    ''' Paged formula details for one header id; the ByRef recordCount returns the total.
    ''' </summary>
    Public Function GetFormulaConfigDetailsPagingData(formulaHeaderId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigDetails) Implements IPropertyInspector.GetFormulaConfigDetailsPagingData
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.GetFormulaConfigDetailsPagingData(formulaHeaderId, pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' strFormulaPreview is ByRef, so a preview string built during the insert reaches the caller
    ''' along with the Long result.
    ''' </summary>
    Public Function InsertFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long Implements IPropertyInspector.InsertFormulaConfigDetails
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.InsertFormulaConfigDetails(pformulaConfigDetails, strFormulaPreview)
    End Function

    ''' <summary>
    ''' Has the same ByRef preview contract as the insert.
    ''' </summary>
    Public Function UpdateFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long Implements IPropertyInspector.UpdateFormulaConfigDetails
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.UpdateFormulaConfigDetails(pformulaConfigDetails, strFormulaPreview)
    End Function

    ''' <summary>
    ''' The delete takes the header id and the modifying user id as well as the detail id. The ByRef
    ''' strFormulaPreview returns whatever preview the business method sets.
    ''' </summary>
    Public Function DeleteFormulaConfigDetails(formulaDetailsId As Long, formulaHeaderId As Long, pModifierUserID As Integer, ByRef strFormulaPreview As String) As Long Implements IPropertyInspector.DeleteFormulaConfigDetails
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.DeleteFormulaConfigDetails(formulaDetailsId, formulaHeaderId, pModifierUserID, strFormulaPreview)
    End Function

    ''' <summary>
    ''' Looks up by detail id and returns a list.
    ''' </summary>
    Public Function GetFormulaConfigDetails(FormulaDetailsId As Long) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigDetails) Implements IPropertyInspector.GetFormulaConfigDetails
        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.GetFormulaConfigDetails(FormulaDetailsId)
    End Function

    ''' <summary>
    ''' Passes both a formula header id and a formula results header id to
    ''' BLFormulaConfigDetails.GetFormula.
    ''' </summary>
    Public Function GetFormula(FormulaHeaderId As Long, FormulaResultsHeaderID As Long) As System.Collections.Generic.List(Of CH.Business.BLFormulaConfigDetails) Implements IPropertyInspector.GetFormula

        Dim oFormulaConfigDetails As New BLFormulaConfigDetails
        Return oFormulaConfigDetails.GetFormula(FormulaHeaderId, FormulaResultsHeaderID)

    End Function

    ''' <summary>
    ''' Stores one set of parameter values against a formula id for a user, and returns the Long
    ''' from BLFormulaResults.
    ''' </summary>
    Public Function InsertFormulaResults(formulaParameterValues As System.Collections.Generic.List(Of CH.Business.FormulaParameterValues), formulaId As Long, userId As Integer) As Long Implements IPropertyInspector.InsertFormulaResults
        Dim oFormulaResults As New BLFormulaResults
        Return oFormulaResults.InsertFormulaResults(formulaParameterValues, formulaId, userId)
    End Function

    Public Function UpdateFormulaResults(lstformulaResults As System.Collections.Generic.List(Of CH.Business.BLFormulaResults)) As Long Implements IPropertyInspector.UpdateFormulaResults
        Dim oFormulaResults As New BLFormulaResults
    End Function

    ''' <summary>
    ''' Calls DeleteFormulaResults on a fresh BLFormulaResults and returns its Boolean.
    ''' </summary>
    Public Function DeleteFormulaResult(p_intFormulaResultID As Long) As Boolean Implements IPropertyInspector.DeleteFormulaResult
        Dim oFormulaResults As New BLFormulaResults
        Return oFormulaResults.DeleteFormulaResults(p_intFormulaResultID)
    End Function

    ''' <summary>
    ''' Results for one results header id, via GetFormulaResultHeader.
    ''' </summary>
    Public Function GetFormulaResultsHeader(FormulaResultsHeaderID As Long) As System.Collections.Generic.List(Of CH.Business.BLFormulaResults) Implements IPropertyInspector.GetFormulaResultsHeader
        Dim oFormulaResults As New BLFormulaResults
        Return oFormulaResults.GetFormulaResultHeader(FormulaResultsHeaderID)
    End Function

    ''' <summary>
    ''' Forwards the parameter definitions, their values, the Save flag and the user id to
    ''' BLFormulaResults.GetDynamicAnswer. It returns a BLCheckListConfig, and formulaResultValue
    ''' and checklistExecutionId are ByRef, so values set there come back to the caller.
    ''' checklistExecutionId is a Long? and may be Nothing.
    ''' </summary>
    Public Function GetDynamicAnswer(formulaParameters As System.Collections.Generic.List(Of CH.Business.BLFormulaParameters), formulaParameterValues As System.Collections.Generic.List(Of CH.Business.FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As CH.Business.BLCheckListConfig Implements IPropertyInspector.GetDynamicAnswer
        Dim oFormulaResults As New BLFormulaResults
        Return oFormulaResults.GetDynamicAnswer(formulaParameters, formulaParameterValues, Save, userId, formulaResultValue, checklistExecutionId)
    End Function

    ''' <summary>
    ''' Uses BLFormulaResultsDetails rather than BLFormulaResults, so it calls a different business
    ''' method from DeleteFormulaResult even though the parameter is the same.
    ''' </summary>
    Public Function DeleteFormulaResultDetail(p_intFormulaResultID As Long) As Boolean Implements IPropertyInspector.DeleteFormulaResultDetail
        Dim oFormulaResultsDetails As New CH.Business.BLFormulaResultsDetails
        Return oFormulaResultsDetails.DeleteFormulaResultsDetails(p_intFormulaResultID)
    End Function

    ''' <summary>
    ''' Overall schedule report filtered by project, project object, checklist and technico ids, via
    ''' the shared ReportSchedule method.
    ''' </summary>
    Public Function GetOverAllScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pTechnicoId As Long) As System.Collections.Generic.List(Of CH.Business.CHReports.ReportSchedule) Implements IPropertyInspector.GetOverAllScheduleReport
        Return CHReports.ReportSchedule.GetOverAllScheduleReport(pProjectBasicsId, pProjectObjectId, pCheckListId, pTechnicoId)
    End Function

    ''' <summary>
    ''' Shared read of all external users; it takes no filters.
    ''' </summary>
    Public Function GetAllExternalUser() As System.Collections.Generic.List(Of CH.Business.BLExternalUser) Implements IPropertyInspector.GetAllExternalUser
        Return BLExternalUser.GetAllExternalUser()
    End Function

    ''' <summary>
    ''' Insert through a fresh BLExternalUser instance; the Long result is returned unchanged.
    ''' </summary>
    Public Function InsertExternalUser(entity As CH.Business.BLExternalUser) As Long Implements IPropertyInspector.InsertExternalUser
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.InsertExternalUser(entity)
    End Function

    Public Function UpdateExternalUser(entity As CH.Business.BLExternalUser) As Long Implements IPropertyInspector.UpdateExternalUser
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.UpdateExternalUser(entity)
    End Function

    ''' <summary>
    ''' Returns the entities whose email matches emailId. entityId is passed alongside it to the
    ''' business method.
    ''' </summary>
    Public Function GetEmailIdDuplicatedEntities(entityId As Long, emailId As String) As System.Collections.Generic.List(Of CH.Business.BLEntity) Implements IPropertyInspector.GetEmailIdDuplicatedEntities
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.GetEmailIdDuplicatedEntities(entityId, emailId)
    End Function

    ''' <summary>
    ''' Same kind of email lookup for establishments; it also returns BLEntity rows.
    ''' </summary>
    Public Function GetEmailIdDuplicatedEstablishments(EstablishmentId As Long, emailId As String) As System.Collections.Generic.List(Of CH.Business.BLEntity) Implements IPropertyInspector.GetEmailIdDuplicatedEstablishments
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.GetEmailIdDuplicatedEstablishments(EstablishmentId, emailId)
    End Function

    ''' <summary>
    ''' The last three arguments to SaveOrUpdateExternalUsers are fixed at False, 0 and 0, so
    ''' callers of this operation cannot set them. pPassword is ByRef, so a value the business
    ''' method sets reaches the caller.
    ''' </summary>
    Public Function SaveOrUpdateExternalUsers(loExternal As CH.Business.BLExternalUser, puserType As String, ByRef pPassword As String) As Long Implements IPropertyInspector.SaveOrUpdateExternalUsers
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.SaveOrUpdateExternalUsers(loExternal, puserType, pPassword, False, 0, 0)
    End Function

    ''' <summary>
    ''' externalUserId is Nullable(Of Long), so Nothing can be passed and is forwarded as is.
    ''' </summary>
    Public Function UpdateEntityExternalUserId(entityId As Long, externalUserId As System.Nullable(Of Long)) As Long Implements IPropertyInspector.UpdateEntityExternalUserId
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.UpdateEntityExternalUserId(entityId, externalUserId)
    End Function

    ''' <summary>
    ''' Updates by email address rather than by entity id, and returns a Boolean instead of a Long.
    ''' </summary>
    Public Function UpdateAllEntityExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean Implements IPropertyInspector.UpdateAllEntityExternalUserId
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.UpdateAllEntityExternalUserId(emailId, externalUserId)
    End Function

    ''' <summary>
    ''' Establishment counterpart of UpdateEntityExternalUserId, with the same nullable external
    ''' user id.
    ''' </summary>
    Public Function UpdateEstablishmentExternalUserId(Establishment_Id As Long, externalUserId As System.Nullable(Of Long)) As Long Implements IPropertyInspector.UpdateEstablishmentExternalUserId
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.UpdateEstablishmentExternalUserId(Establishment_Id, externalUserId)
    End Function

    ''' <summary>
    ''' Establishment counterpart of UpdateAllEntityExternalUserId, also keyed by email.
    ''' </summary>
    Public Function UpdateAllEstablishmentExternalUserId(emailId As String, externalUserId As System.Nullable(Of Long)) As Boolean Implements IPropertyInspector.UpdateAllEstablishmentExternalUserId
        Dim oBLExternalUser As New BLExternalUser()
        Return oBLExternalUser.UpdateAllEstablishmentExternalUserId(emailId, externalUserId)
    End Function

    ''' <summary>
    ''' Returns the list that BLTeamConfigurationEmployee.GetTeammembers produces for the given
    ''' employee id.
    ''' </summary>
    Public Function GetEmployeeForTeamLeadID(EmployeeId As Integer) As System.Collections.Generic.List(Of CH.Business.BLTeamConfigurationEmployee) Implements IPropertyInspector.GetEmployeeForTeamLeadID
        Dim oBLTeamConfigurationEmployee As New BLTeamConfigurationEmployee
        Return oBLTeamConfigurationEmployee.GetTeammembers(EmployeeId)
    End Function

    ''' <summary>
    ''' Calls the shared GetAllPITeam, so no instance is created.
    ''' </summary>
    Public Function GetAllTeamMembers() As System.Collections.Generic.List(Of CH.Business.BLTeamConfigurationEmployee) Implements IPropertyInspector.GetAllTeamMembers
        Return BLTeamConfigurationEmployee.GetAllPITeam()
    End Function

    ''' <summary>
    ''' Calls InsertPITeams and returns its String result unchanged.
    ''' </summary>
    Public Function InsertTeamMembers(entity As CH.Business.BLTeamConfigurationEmployee) As String Implements IPropertyInspector.InsertTeamMembers
        Dim oBLTeamConfigurationEmployee As New BLTeamConfigurationEmployee()
        Return oBLTeamConfigurationEmployee.InsertPITeams(entity)
    End Function

    ''' <summary>
    ''' Deletes by LeadId through DeleteTeammembers and returns that String.
    ''' </summary>
    Public Function DeleteTeamMembers(LeadId As Integer) As String Implements IPropertyInspector.DeleteTeamMembers
        Dim oBLTeamConfigurationEmployee As New BLTeamConfigurationEmployee()
        Return oBLTeamConfigurationEmployee.DeleteTeammembers(LeadId)
    End Function

    ''' <summary>
    ''' The only method here that catches exceptions. Any failure from BLAssociatedEntities is
    ''' rethrown as the exception built by ExceptionContainer.PIException.
    ''' </summary>
    Public Function GetEntityType(id As Long) As Long Implements IPropertyInspector.GetEntityType
        Try
            Dim entity As BLAssociatedEntities = New BLAssociatedEntities()
            Return entity.GetEntityType(id)
        Catch ex As Exception
            ' Passes the caught exception and the literal "GetEntityType" so the rethrown
            ' exception is tagged with this operation's name. The original is never swallowed.
            Throw ExceptionContainer.PIException(ex, "GetEntityType")
        End Try
    End Function

End Class
