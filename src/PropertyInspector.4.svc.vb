Imports System.ServiceModel
Imports TELTATRA.ServiceContract
Imports TELTATRA.Business
Imports BLWebFaultException = System.ServiceModel.Web.WebFaultException(Of TELTATRA.Business.ExceptionContainer)

Partial Public Class PropertyInspector
    Implements IPropertyInspector

    ''' <summary>
    ''' Get All BookMark with Matching Desciption used for Substitute BookMark.
    ''' </summary>
    ''' <param name="p_Description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllBookMark_WithDescription(ByVal p_Description As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLBookMarkMaster) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllBookMark_WithDescription
        ' p_Description is forwarded without trimming or a null check, so Nothing reaches the
        ' business call as Nothing.
        Return New BLBookMarkMaster().GetAllBookMark_WithDescription(p_Description)
    End Function
    ''' <summary>
    ''' Check Bookmark is Related to any Subtemplate and Observation.
    ''' </summary>
    ''' <param name="p_BookMarkId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckBookmarkMapping(p_BookMarkId As Long) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.CheckBookmarkMapping
        Return New BLBookMarkMaster().CheckBookmarkMapping(p_BookMarkId)
    End Function

    ''' <summary>
    ''' p_AgendamentorID is Nullable(Of Integer) and may arrive as Nothing, but pTechnicoId is a
    ''' plain Long and always carries a value. Both go to BLAgendamentor.CloseProjectPI, and its
    ''' Integer result is returned unchanged.
    ''' </summary>
    Public Function CloseAgendamentorStatusForPI(p_AgendamentorID As System.Nullable(Of Integer), pTechnicoId As Long) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CloseAgendamentorStatusForPI
        Return BLAgendamentor.CloseProjectPI(p_AgendamentorID, pTechnicoId)
    End Function
    ''' <summary>
    ''' The four Integer ids are passed by position. Swapping any two still compiles, so the order
    ''' pProjectId, PprojectObjectId, pTechnicoId, pProjServiceId must match
    ''' BLAgendamentor.ProjectIsOpenedForPI.
    ''' </summary>
    Public Function ProjectIsOpenedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.ProjectIsOpenedForPI
        Return BLAgendamentor.ProjectIsOpenedForPI(pProjectId, PprojectObjectId, pTechnicoId, pProjServiceId)
    End Function
    ''' <summary>
    ''' Same argument order and types as ProjectIsOpenedForPI. All four are Integer, so a swapped
    ''' pair compiles without error.
    ''' </summary>
    Public Function AllServicesCompletedForPI(pProjectId As Integer, PprojectObjectId As Integer, pTechnicoId As Integer, pProjServiceId As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.AllServicesCompletedForPI
        Return BLAgendamentor.AllServicesCompletedForPI(pProjectId, PprojectObjectId, pTechnicoId, pProjServiceId)
    End Function

    ''' <summary>
    ''' Get corrective lists data based on the ID.
    ''' </summary>
    ''' <param name="CorrectiveActionsId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCorrectiveActionsdata(ByVal CorrectiveActionsId As Long) As System.Collections.Generic.List(Of TELTATRA.Business.BLCorrectiveActions) Implements TELTATRA.ServiceContract.IPropertyInspector.GetCorrectiveActionsdata
        Return New BLCorrectiveActions().GetCorrectiveActions(CorrectiveActionsId)
    End Function
    ''' <summary>
    ''' Update Specification Management Value in Certificate Inspection
    ''' </summary>
    ''' <param name="p_ChecklistExecutionId"></param>
    ''' <param name="p_SpecificationValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateSpecificationManagement(ByVal p_ChecklistExecutionId As Long, ByVal p_SpecificationValue As Boolean) As String Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateSpecificationManagement
        ' UpdateSpecificationManagement is called on the class, not on an instance. Its String
        ' result is returned unchanged.
        Return BLCheckListExecution.UpdateSpecificationManagement(p_ChecklistExecutionId, p_SpecificationValue)
    End Function

	Public Function UpdatePrintOrMailSentDate(ByVal executionId As Long, ByVal loginUserId As Integer, type As Short) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.UpdatePrintOrMailSentDate
		Return New BLCertificates().UpdatePrintOrMailSentDate(executionId, loginUserId, type)
	End Function

    ''' <summary>
    ''' Save Parameter Changes Data
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveChecklistExecutionLoging(ByRef pData As TELTATRA.Business.BLChecklistExecutionLoging) As Long Implements TELTATRA.ServiceContract.IPropertyInspector.SaveChecklistExecutionLoging
        ' pData is declared ByRef, so the parameter travels in both directions of the service
        ' call. The Long returned is the result of InsertChecklistExecutionLoging.
        Return New BLChecklistExecutionLoging().InsertChecklistExecutionLoging(pData)
    End Function
    ''' <summary>
    ''' Getting Checklist Configuration based on Checklist configuration Id
    ''' </summary>
    ''' <param name="pintServiceConfiqid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChildConfiqurationList(ByVal pintServiceConfiqid As Long) As System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListConfig) Implements TELTATRA.ServiceContract.IPropertyInspector.GetChildConfiqurationList
        Return New BLCheckListConfig().GetChildConfiqurationList(pintServiceConfiqid)
    End Function

    ''' <summary>
    ''' Map Parent Node when New ServiceConfiquraion is created using a Existing configuration as a Template
    ''' </summary>
    ''' <param name="pNewserviceConfiqId">New ServiceConfiquraion Id</param>
    ''' <returns>ServiceConfiquraion can be Saved or Not</returns>
    ''' <remarks></remarks>
    Public Function ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId As Integer) As Boolean Implements IPropertyInspector.ParentNodeReMappingForNewServiceConfiquraion
        Return New BLCheckListConfig().ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId)
    End Function

    ''' <summary>
    ''' Get Parent Id for a Child.
    ''' </summary>
    ''' <param name="p_intChildId">Two Consider a ChildNode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInitalParent(ByVal p_intChildId As Long) As Long Implements TELTATRA.ServiceContract.IPropertyInspector.GetInitalParent
        Return New BLCheckListConfig().GetInitalParent(p_intChildId)
    End Function
    ''' <summary>
    ''' Getting Observations Configuration based on Observations configuration Id
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetObservationsConfiq() As System.Collections.Generic.List(Of TELTATRA.Business.BLObservation) Implements TELTATRA.ServiceContract.IPropertyInspector.GetObservationsConfiq
        Return BLObservation.GetObservationsConfiq()
    End Function

    ''' <summary>
    ''' Mathod to update Checklist Pre Attached Images to a Default Subtemplate
    ''' </summary>
    ''' <param name="pChecklistConfigID">Checklist Configuration Id</param>
    ''' <param name="ImageName">ImageFile Path</param>
    ''' <returns>status of Insertion</returns>
    ''' <remarks></remarks>
    Public Function UpdateChecklistPreAttachedImages(pChecklistConfigID As Long, ImageName As String) As Boolean Implements IPropertyInspector.UpdateChecklistPreAttachedImages
        ' BLChecklistConfiguration is taken from PI.Business, not from the imported
        ' TELTATRA.Business, so it must be qualified with that namespace.
        Return New PI.Business.BLChecklistConfiguration().UpdateChecklistPreAttachedImages(pChecklistConfigID, ImageName)
    End Function

    ''' <summary>
    ''' Delete checklist preattached images
    ''' </summary>
    ''' <param name="pChecklistConfigID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteChecklistPreAttachedImages(ByVal pChecklistConfigID As Long) As Boolean Implements IPropertyInspector.DeleteChecklistPreAttachedImages
        ' As in UpdateChecklistPreAttachedImages, the business class comes from PI.Business.
        Return New PI.Business.BLChecklistConfiguration().DeleteChecklistPreAttachedImages(pChecklistConfigID)
    End Function
    ''' <summary>
    ''' Remove Checklistexecution
    ''' </summary>
    ''' <param name="p_ChecklistExecutionId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteCheckListExecution(p_ChecklistExecutionId As Long) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteCheckListExecution
        Return New BLCheckListExecution().DeleteCheckListExecution(p_ChecklistExecutionId)
    End Function
    ''' <summary>
    ''' TechnicoId and Serviceid are Optional Integers defaulting to Nothing, and Nothing for an
    ''' Integer is 0. An omitted argument and an explicit 0 reach GetProjectDetails identically, so
    ''' the business call cannot tell them apart.
    ''' </summary>
    Public Function GetProjectDetails(ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListExecution) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectDetails
        Return New BLCheckListExecution().GetProjectDetails(ProjectObjectId, TechnicoId, Serviceid)
    End Function
    ''' <summary>
    ''' update report generateddate
    ''' </summary>
    ''' <param name="p_ChecklistExecutionId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateReportGenerationDate(p_ChecklistExecutionId As Long, ReportGenerationDate As Date) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateReportGenerationDate
        Return New BLCheckListExecution().UpdateReportGenerationDate(p_ChecklistExecutionId, ReportGenerationDate)
    End Function
    ''' <summary>
    ''' get result of the executionid
    ''' </summary>
    ''' <param name="executionId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInspectionResult(executionId As Long) As String Implements IPropertyInspector.GetInspectionResult
		Return New BLCheckListExecution().GetInspectionResult(executionId)
	End Function

	''' <summary>
	''' Date is a value type, so this operation can never return Nothing. A missing inspection date
	''' has to come back as some real Date value.
	''' </summary>
	Public Function GetInspectionDate(executionId As Long) As Date Implements IPropertyInspector.GetInspectionDate
		Return New BLCheckListExecution().GetInspectionDate(executionId)
	End Function

    ''' <summary>
    ''' Get Project Details For CheckList Execution Details
    ''' </summary>
    ''' <param name="ProjectObjectId">Project Plate ObjectId</param>
    ''' <param name="TechnicoId">Technico Id</param>
    ''' <param name="Serviceid">Project Service Id</param>
    ''' <returns>Checklist Exection Details List</returns>
    ''' <remarks></remarks>
    Public Function GetProjectDetailsForCheckListExecutionDetails(ByVal ProjectObjectId As Integer, Optional TechnicoId As Integer = Nothing, Optional Serviceid As Integer = Nothing) As System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListExecutionDetails) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectDetailsForCheckListExecutionDetails
        ' As in GetProjectDetails, an omitted TechnicoId or Serviceid arrives as 0, the Integer
        ' value of Nothing.
        Return BLCheckListExecutionDetails.GetProjectDetailsForCheckListExecutionDetails(ProjectObjectId, TechnicoId, Serviceid)
    End Function
    ''' <summary>
    ''' Get Requirements Satisfied Count and Requirements Not Satisfied Count based on Checklist ExecutionId Given
    ''' </summary>
    ''' <param name="p_intExecutionId">Checklist ExecutionId</param>
    ''' <returns>List of Checklist Execution Details List</returns>
    ''' <remarks></remarks>
    Public Function CalculateRiskFactor_ScaleWise(ByVal p_intExecutionId As Long, ByVal p_ProjectServiceId As Long) As System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListExecutionDetails) Implements TELTATRA.ServiceContract.IPropertyInspector.CalculateRiskFactor_ScaleWise
        Return New BLCheckListExecutionDetails().CalculateRiskFactor_ScaleWise(p_intExecutionId, p_ProjectServiceId)
    End Function
    ''' <summary>
    ''' Get CheckList Execution Status and it's List of Details
    ''' </summary>
    ''' <param name="projectId">Project Id</param>
    ''' <param name="projectObjectId">Project Plate Id</param>
    ''' <returns>List of Checklist Execution Status</returns>
    ''' <remarks></remarks>
    Public Function GetChecklistsExecutionCounts(projectId As Long, projectObjectId As Long) As System.Collections.Generic.List(Of TELTATRA.Business.ChecklistExecutionStatus) Implements TELTATRA.ServiceContract.IPropertyInspector.GetChecklistsExecutionCounts
        ' This calls GetChecklistExecutionCounts, singular, on the business class, while the
        ' operation name is plural.
        Return New BLCheckListExecutionDetails().GetChecklistExecutionCounts(projectId, projectObjectId)
    End Function
    ''' <summary>
    ''' Duplication BookMark Checking in CheckListExection Edit Page
    ''' </summary>
    ''' <param name="p_Bookmark">Bookmark Name</param>
    ''' <param name="p_CheckListConfigId">Checklist Configuration Id</param>
    ''' <param name="p_checkListId">Checklist Id</param>
    ''' <param name="questionId">QuestionId</param>
    ''' <returns>Exist or Not status</returns>
    ''' <remarks></remarks>
    Public Function CheckListConfigurationBookMarkExistChecking(ByVal p_checkListId As Long, ByVal questionId As Long, ByVal p_CheckListConfigId As Long, ByVal p_Bookmark As String) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.CheckListConfigurationBookMarkExistChecking
        ' Neither catch block handles the exception; each rethrows it, so every failure still
        ' reaches the caller. A BLWebFaultException is a WebFaultException carrying an
        ' ExceptionContainer, which WCF web hosting writes out as an HTTP fault with its status
        ' code and detail. Any other exception is not a fault type and takes WCF's normal
        ' unhandled-exception path.
        Try
            ' The four arguments are passed by position, and three of them are Long ids. Swapping
            ' p_checkListId, questionId and p_CheckListConfigId still compiles, so the order must
            ' stay in step with the business method's parameter list.
            Return New BLCheckListConfig().CheckListConfigurationBookMarkExistChecking(p_checkListId, questionId, p_CheckListConfigId, p_Bookmark)
        Catch ex As BLWebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get CheckList Answers To Prepare For Report Generation
    ''' </summary>
    ''' <param name="p_intExecutionId">Execution Id</param>
    ''' <param name="booDetailReport"> Report Type an Detail/Summary</param>
    ''' <returns>List of CheckListExecutionDetail</returns>
    ''' <remarks></remarks>
    Public Function CheckListExecutionDetailsReportGeneration(ByVal p_intExecutionId As Long, ByVal booDetailReport As Boolean) As System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListExecutionDetails) Implements TELTATRA.ServiceContract.IPropertyInspector.CheckListExecutionDetailsReportGeneration
        ' The report data comes from GetCheckListExecutionReportProcessData. booDetailReport is
        ' passed unchanged to choose the detail or summary variant.
        Return New BLCheckListExecutionDetails().GetCheckListExecutionReportProcessData(p_intExecutionId, booDetailReport)
    End Function
    ''' <summary>
    ''' Get the last completedservice date in a project
    ''' </summary>
    ''' <param name="ProjectID">Project Id</param>
    ''' <param name="ProjectObjectId">Project Plate Id</param>
    ''' <returns>Last CompletedService Date</returns>
    ''' <remarks></remarks>
    Public Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String Implements TELTATRA.ServiceContract.IPropertyInspector.GetLastServiceCompletionDate
        Return BLProjectServiceExecution.GetLastServiceCompletionDate(ProjectID, ProjectObjectId)
    End Function

    ''' <summary>
    ''' Check whether the checklist Id has already exist
    ''' </summary>
    ''' <param name="p_intChecklistId">CheckList Id</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function CheckCompanyInfoExist(p_intChecklistId As Long) As Boolean Implements IPropertyInspector.CheckCompanyInfoExist
        ' The operation is CheckCompanyInfoExist but the business call is
        ' CheckCompanyServiceExist. Search by the business name when tracing behaviour.
        Return New BLCheckListExeCmpHistory().CheckCompanyServiceExist(p_intChecklistId)
    End Function
    ''' <summary>
    ''' Get the Primary value of a CheckList Execution
    ''' </summary>
    ''' <param name="p_intChecklistExecutionid">CheckListExecutionId</param>
    ''' <returns>CheckListExecutionId's Primary Value</returns>
    ''' <remarks></remarks>
    Public Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intChecklistExecutionid As Long) As Long Implements IPropertyInspector.GetCheckListExecutionDetailsPrimaryIdUsingCheckListId
        Return New BLCheckListExeCmpHistory().GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(p_intChecklistExecutionid)
    End Function
#Region "IsActive Items supply for Dropdown Filter"
    ''' <summary>
    ''' Active items only return by this method 
    ''' </summary>
    ''' <param name="pTypeofReport">Type of Report as Certificate for Filtering</param>
    ''' <returns>List of Active reports</returns>
    ''' <remarks></remarks>
    Public Function GetReportStatusForTypeofReport(pTypeofReport As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLReportStatus) Implements TELTATRA.ServiceContract.IPropertyInspector.GetReportStatusForTypeofReport
        Return BLReportStatus.GetReportStatusForTypeofReport(pTypeofReport)
    End Function

#End Region

#Region "Relatorio"

    ''' <summary>
    ''' get projectrelatorio data for Grid
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <param name="ReportId">Template Id</param>
    ''' <returns>List of Project Relatorio</returns>
    ''' <remarks></remarks>
    Public Function GetProjectRelatorioViewAsLevel(ProjectId As Integer, ReportId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectRelatorioViewAsLevel
        Return BLProjectRelatorio.GetProjectRelatorioViewAsLevel(ProjectId, ReportId)
    End Function

    ''' <summary>
    ''' Get List of subreports and its assigned to Empolyee.
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <returns></returns>
    ''' <remarks>Spliting of Code for Reduce the Execution Query in Report Grid </remarks>
    Public Function GetProjectRelatorioViewForGrid(ProjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorioView) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectRelatorioViewForGrid
        ' The grid rows come from BLProjectRelatorioView.GetDataForGrid.
        Return BLProjectRelatorioView.GetDataForGrid(ProjectId)
    End Function

    ''' <summary>
    ''' Delete the Selected Parent ProjectRelatorio and SubReports.
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <param name="ReportName">Report Name</param>
    ''' <returns>Delete Completed Sucessfully(True) or Not SucessFully completed(False)</returns>
    ''' <remarks> Delete the Selected Parent ProjectRelatorio and SubReports.</remarks>
    Public Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteProjectRelatorioandSubReport
        ' The outcome is returned as the String the business call produces, not as a Boolean.
        Return BLProjectRelatorioView.DeleteProjectRelatorioandSubReport(ProjectId, ReportName)
    End Function

    ''' <summary>
    ''' get projectrelatorio data
    ''' </summary>
    ''' <param name="RelatorioId">ProjectRelatorio Id</param>
    ''' <returns>List of ProjectRelatorios</returns>
    ''' <remarks></remarks>
    Public Function GetRelatorioData(RelatorioId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioData
        Return BLProjectRelatorio.GetRelatorioData(RelatorioId)
    End Function
    Public Function GetRelatorioDataForApproval(RelatorioId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioDataForApproval
        Return BLProjectRelatorio.GetRelatorioDataForApproval(RelatorioId)
    End Function
    ''' <summary>
    ''' save all projectrelatorio items
    ''' </summary>
    ''' <param name="ProjectRelatorioEntity">Collection of ProjectRelatorioEntity</param>
    ''' <returns>Sucessfully inserted Id or -100</returns>
    ''' <remarks></remarks>
    Public Function InsertAllProjectRelatorio(ProjectRelatorioEntity As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio)) As String Implements TELTATRA.ServiceContract.IPropertyInspector.InsertAllProjectRelatorio
        Return BLProjectRelatorio.InsertAllProjectRelatorio(ProjectRelatorioEntity)
    End Function

    ''' <summary>
    ''' The Integer result comes straight from
    ''' BLProjectRelatorio.CheckDuplicationForProjectReportName. pProjectRelatorioId and
    ''' pRelatorioIdList are passed on as given.
    ''' </summary>
    Public Function CheckDuplicationForProjectReportName(pProjectid As Integer, pReportName As String, pProjectRelatorioId As Integer, pRelatorioIdList As List(Of Integer)) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CheckDuplicationForProjectReportName
        Return BLProjectRelatorio.CheckDuplicationForProjectReportName(pProjectid, pReportName, pProjectRelatorioId, pRelatorioIdList)
    End Function

    ''' <summary>
    ''' update all projectrelatorio items
    ''' </summary>
    ''' <param name="ProjectRelatorioEntity">Selected Project Relatorio Items</param>
    ''' <returns>SucessFully completed(True) or Not SucessFully completed(False)</returns>
    ''' <remarks></remarks>
    Public Function UpdateAllProjectRelatorio(ProjectRelatorioEntity As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio)) As String Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateAllProjectRelatorio
        Return BLProjectRelatorio.UpdateAllProjectRelatorio(ProjectRelatorioEntity)
    End Function

    ''' <summary>
    ''' Get template data to Update projectrelatorio
    ''' </summary>
    ''' <param name="pTemplateId">ProjectRelatorio Template Id</param>
    ''' <returns>List of ProjectRelatorios</returns>
    ''' <remarks></remarks>
    Public Function GetTemplateMappingItemforRelatorio(pTemplateId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetTemplateMappingItemforRelatorio
        Return BLProjectRelatorio.GetTemplateMappingItemforRelatorio(pTemplateId)
    End Function

    ''' <summary>
    ''' delete all projectrelatorio items
    ''' </summary>
    ''' <param name="ProjectRelatorioId"> List of ProjectRelatorio Ids</param>
    ''' <returns>Sucessfully deleted the selected Projectrelatorio is True otherwise False.</returns>
    ''' <remarks></remarks>
    Public Function DeleteAllProjectRelatorio(ProjectRelatorioId As System.Collections.Generic.List(Of Integer)) As String Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteAllProjectRelatorio
        Return BLProjectRelatorio.DeleteAllProjectRelatorio(ProjectRelatorioId)
    End Function

    ''' <summary>
    ''' get RelatorioName
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <returns>List of all projectrelatorio</returns>
    ''' <remarks></remarks>
    Public Function GetRelatorioName(ProjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioName
        Return BLProjectRelatorio.GetRelatorioName(ProjectId)
    End Function

    ''' <summary>
    ''' update projectrelatorio status
    ''' </summary>
    ''' <param name="pProjectRelatorioId">Project Relatorio Id</param>
    ''' <param name="pProjectRelatorioStatusId">ProjectRelatorioStatus Id</param>
    ''' <returns>Database has Updated or Not</returns>
    ''' <remarks></remarks>
    Public Function UpdateProjectRelatorioStatus(pProjectRelatorioId As Integer, pProjectRelatorioStatusId As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateProjectRelatorioStatus
        Return BLProjectRelatorio.UpdateProjectRelatorioStatus(pProjectRelatorioId, pProjectRelatorioStatusId)
    End Function

    ''' <summary>
    ''' get all relatorio templates
    ''' </summary>
    ''' <param name="ProjectId"></param>
    ''' <returns>List of RelatorioTemplates</returns>
    ''' <remarks></remarks>
    Public Function GetAllProjectRelatorioTemplates(ProjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLRelatorioTemplate) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllProjectRelatorioTemplates
        Return BLRelatorioTemplate.GetAllProjectRelatorioTemplates(ProjectId)
    End Function

    ''' <summary>
    ''' get all photos for relatorio
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <param name="ProjectObjectId">project Plate Id</param>
    ''' <returns>List of ProjectPlatePhotos</returns>
    ''' <remarks></remarks>
    Public Function GetPhotosForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLPhotoManagement) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPhotosForRelatorio
        Return BLPhotoManagement.GetPhotosForRelatorio(ProjectId, ProjectObjectId)
    End Function

    '' <summary>
    '' get photos for project objectid and service for rapporto
    '' </summary>
    '' <param name="ProjectId"></param>
    '' <param name="ProjectObjectId"></param>
    '' <param name="SubTemplateId"></param>
    '' <returns></returns>
    Public Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLPhotoManagement) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPhotosForRelatorioService
        Return BLPhotoManagement.GetPhotosForRelatorioService(ProjectId, ProjectObjectId, SubTemplateId)
    End Function

    ''' <summary>
    ''' Get Photos Management using in Subtemplate Report Preparation AncWise
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <param name="objectId">List of Projectplate Id</param>
    ''' <param name="serviceId">List of project Service Id</param>
    ''' <returns>List of Photos</returns>
    ''' <remarks>  </remarks>
    Public Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As System.Collections.Generic.List(Of TELTATRA.Business.BLPhotoManagement) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPhotosForRelatorioServiceAncWise
        Return BLPhotoManagement.GetPhotosForRelatorioServiceAncWise(ProjectId, objectId, serviceId)
    End Function

    '' <summary>
    '' get project services for rapporto template
    '' </summary>
    '' <param name="ProjectId"></param>
    '' <param name="ProjectObjectId"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function GetProjectServicesForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLServiceTypes) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectServicesForRelatorio
        ' This delegates to BLRelatorioTemplate.GetProjectServices, not to a method named after
        ' the operation.
        Return BLRelatorioTemplate.GetProjectServices(ProjectId, ProjectObjectId)
    End Function

    '' <summary>
    '' get manutencao service ProjectRelatorioid
    '' </summary>
    '' <param name="ProjectObjectid"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function GetMaintRelatorioId(ProjectObjectid As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.GetMaintRelatorioId
        Return BLProjectObjects.GetMaintRelatorioId(ProjectObjectid)
    End Function

    ''' <summary>
    ''' Get Employees
    ''' </summary>
    ''' <param name="pProjectId">Project Id</param>
    ''' <param name="pProjectObjectId">ProjectPlate Id</param>
    ''' <returns>List of Employees</returns>
    ''' <remarks></remarks>
    Public Function GetEmployeeInProjectService(pProjectId As Integer, pProjectObjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLEmployeeBasics) Implements TELTATRA.ServiceContract.IPropertyInspector.GetEmployeeInProjectService
        Return New BLEmployeeBasics().GetEmployeeInProjectService(pProjectId, pProjectObjectId)
    End Function

    ''' <summary>
    ''' Get relatorio document 
    ''' </summary>
    ''' <param name="pProjectObjectId">ProjectPlate Id</param>
    ''' <returns>List of Project Documents</returns>
    ''' <remarks></remarks>
    Public Function GetProjectObjectDocumentsForReport(pProjectObjectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectDocuments) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectObjectDocumentsForReport
        Return BLProjectDocuments.GetProjectObjectDocumentsForReport(pProjectObjectId)
    End Function

    ''' <summary>
    ''' Checking subreport status before checklist execution done.
    ''' </summary>
    ''' <param name="pRelatorioId">Relatorio subTemplate Id</param>
    ''' <returns>Checklist Execution have completed or not</returns>
    ''' <remarks></remarks>
    Public Function CheckSubReportStatus(pRelatorioId As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.CheckSubReportStatus
        Return BLProjectRelatorio.CheckSubReportStatus(pRelatorioId)
    End Function

    ''' <summary>
    ''' Get ServiceIds for given ProjectIds
    ''' </summary>
    ''' <param name="pProjectIds">List of Project Ids</param>
    ''' <returns>List of Project Service Ids</returns>
    ''' <remarks></remarks>
    Public Function GetProjectServiceIds(ByVal pProjectIds As List(Of Integer)) As Object Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectServiceIds
        ' The return type is Object, so the contract fixes no element type. Callers must cast to
        ' whatever BLProjectRelatorio.GetProjectServiceIds produces.
        Return BLProjectRelatorio.GetProjectServiceIds(pProjectIds)
    End Function

    ''' <summary>
    ''' Update ReportDeleveryDate
    ''' </summary>
    ''' <param name="pRelatorioId"> ProjectRelatorio Id</param>
    ''' <param name="pActualdeleveryDate">Actualdelevery Date</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateReportActualdeleveryDate(pRelatorioId As Integer, pActualdeleveryDate As Date) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateReportActualdeleveryDate
        Return BLProjectRelatorio.UpdateReportActualdeleveryDate(pRelatorioId, pActualdeleveryDate)
    End Function

    ''' <summary>
    ''' Get Relatorio info by project id
    ''' </summary>
    ''' <param name="projectId">Project Id</param>
    ''' <returns>List of ProjectPlate Relatorios</returns>
    ''' <remarks></remarks>
    Public Function GetRelatorioInfoByProjectId(projectId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLRelatorioInfo) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioInfoByProjectId
        Return BLRelatorioInfo.GetRelatorioInfoByProjectId(projectId)
    End Function

    ''' <summary>
    ''' Get projectrelatorio id for project id and projectobject id
    ''' </summary>
    ''' <param name="pProjectId">Project Id</param>
    ''' <param name="pProjectObjectId">ProjectPlate Id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProjectRelatorioId(pProjectId As Integer, pProjectObjectId As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectRelatorioId
        Return BLProjectRelatorio.GetProjectRelatorioId(pProjectId, pProjectObjectId)
    End Function

    ''' <summary>
    ''' Getting the Latest SubReport Prezolimit(TargetDate) considering AllService is completed or Dispensed or Not in a Project.
    ''' </summary>
    ''' <param name="RelatorioSubTemplateId">relatorio subTemplate Id</param>
    ''' <param name="ProjectObjectId">ProjectPlate Id</param>
    ''' <returns>Prezolimit(TargetDate)</returns>
    ''' <remarks></remarks>
    Public Function GetSubReportPrezoLimit(RelatorioSubTemplateId As Integer, ProjectObjectId As Integer) As Date Implements TELTATRA.ServiceContract.IPropertyInspector.GetSubReportPrezoLimit
        ' The return type is Date, a value type, so no Nothing can be returned. The business layer
        ' decides what a missing limit looks like.
        Return BLDateCalculation.GetSubReportPrezoLimit(RelatorioSubTemplateId, ProjectObjectId)
    End Function

    ''' <summary>
    ''' Get Rapporto deadline date 
    ''' </summary>
    ''' <param name="pProjectObjectID">project Plate Id</param>
    ''' <returns>Deadline date</returns>
    ''' <remarks></remarks>
    Public Function GetRelatorioDeadlineDate(pProjectObjectID As Integer) As Date Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioDeadlineDate
        ' The deadline comes back as a non-nullable Date.
        Return BLDateCalculation.GetRelatorioDeadlineDate(pProjectObjectID)
    End Function

#End Region

#Region "Agendamento"

    ''' <summary>
    ''' Get All Projects Based On Status Of Active For Agendamentor Module
    ''' </summary>
    ''' <returns>Project List</returns>
    ''' <remarks></remarks>
    Public Function GetProjectAgendamento() As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectObjects) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectAgendamento
        Return BLProjectObjects.GetProjectAgendamento()
    End Function

    ''' <summary>
    ''' Retrieving Technico Details Based On Is Active As True
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTechnicos() As System.Collections.Generic.List(Of TELTATRA.Business.BLEmployeeBasics) Implements TELTATRA.ServiceContract.IPropertyInspector.GetTechnicos
        ' Nothing is passed where GetRegionTechnicos passes a region list; that argument is the
        ' only difference between the two operations.
        Return New BLEmployeeBasics().GetTechincos(Nothing)
    End Function

    ''' <summary>
    ''' Retrieving Region Based Technico Details Based On Is Active as True
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRegionTechnicos(RegionIds As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLEmployeeBasics) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRegionTechnicos
        ' RegionIds arrives as a serialized string and is turned into a List(Of Integer) before
        ' the lookup. GetTechnicos calls the same GetTechincos with Nothing in place of this list.
        Return New BLEmployeeBasics().GetTechincos(Deserialize(Of Collections.Generic.List(Of Integer))(RegionIds))
    End Function

    ''' <summary>
    ''' Retrieving Project Object Tree Based On ProjectId
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProjectObjectTree(ProjectIds As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectObjectTree) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectObjectTree
        ' ProjectIds arrives as a serialized string and is turned into a List(Of Integer) before
        ' BLProjectObjectTree.GetProjectObjects runs.
        Return BLProjectObjectTree.GetProjectObjects(Deserialize(Of Collections.Generic.List(Of Integer))(ProjectIds))
    End Function

    ''' <summary>
    ''' Get Agendamentor Timings
    ''' </summary>
    ''' <param name="Month"></param>
    ''' <param name="Year"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAgendamentorTiming(Month As Integer, Year As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorTimings) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorTiming
        ' Month and Year are passed without a range check. The business method is the plural
        ' GetAgendamentorTimings.
        Return BLAgendamentorTimings.GetAgendamentorTimings(Month, Year)
    End Function

    ''' <summary>
    ''' Get Agendamentor Object
    ''' </summary>
    ''' <param name="Month"></param>
    ''' <param name="Year"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAgendamentorObjects(Month As Integer, Year As Integer, TechnicoId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLGetAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorObjects
        ' Month, Year and TechnicoId go to GetAgendamentorObjects without validation here.
        Return BLGetAgendamentor.GetAgendamentorObjects(Month, Year, TechnicoId)
    End Function

    '' <summary>
    '' Get Agendamentor Object
    '' </summary>
    '' <param name="Month">Month</param>
    '' <param name="Year">Year</param>
    '' <param name="TechnicoId">Technico Id</param>
    '' <param name="pageIndex">PageIndex</param>
    '' <param name="pageSize">PageSize</param>
    '' <param name="recordCount">TotalCount output</param>
    '' <param name="filterContition">filterCondtion</param>
    '' <returns>Paging List of Agendamentor Objects</returns>
    '' <remarks></remarks>
    Public Function GetAgendamentorObjectsPagingData(Month As Integer, Year As Integer, TechnicoId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLGetAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorObjectsPagingData
        ' recordCount is ByRef. The total the business layer sets is returned alongside the page
        ' of rows, and the caller needs it for paging.
        Return BLGetAgendamentor.GetAgendamentorObjectsPagingData(Month, Year, TechnicoId, pageIndex, pageSize, recordCount, filterContition)
    End Function

    '' <summary>
    '' Get Agendamentor Services
    '' </summary>
    '' <param name="Month"></param>
    '' <param name="Year"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function GetAgendamentorServices(Month As Integer, Year As Integer, TechnicoId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLGetAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorServices
        Return BLGetAgendamentor.GetAgendamentorServices(Month, Year, TechnicoId)
    End Function

    '''  <summary>
    ''' Update Agendamentor Status While Opening the Project
    '''  </summary>
    '''  <param name="pProjectId"></param>
    '''  <param name="pTechnicoId"></param>
    '''  <returns></returns>
    '''  <remarks></remarks>
    Public Function UpdateAgendamentorStatus(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateAgendamentorStatus
        ' pProjectId and pTechnicoId are Nullable(Of Long). A missing value reaches
        ' BLAgendamentor.UpdateStatus as Nothing, not 0, unlike the Optional Integer parameters
        ' elsewhere in this class.
        Return BLAgendamentor.UpdateStatus(pProjectId, pTechnicoId)
    End Function

    ''' <summary>
    ''' Checking the status of project if the project is already opened or not
    ''' </summary>
    ''' <param name="pProjectId"></param>
    ''' <param name="pTechnicoId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProjectIsOpened(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.ProjectIsOpened
        ' Both ids stay Nullable(Of Long) all the way to BLAgendamentor.ProjectIsOpened, so a
        ' missing value arrives there as Nothing.
        Return BLAgendamentor.ProjectIsOpened(pProjectId, pTechnicoId)

    End Function

    ''' <summary>
    ''' Checking the status of all services whether status of all services as completed or dispensed.
    ''' </summary>
    ''' <param name="pProjectId"></param>
    ''' <param name="pTechnicoId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AllServicesCompleted(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.AllServicesCompleted
        ' Both ids stay Nullable(Of Long), so a missing value reaches AllServicesCompleted as
        ' Nothing.
        Return BLAgendamentor.AllServicesCompleted(pProjectId, pTechnicoId)
    End Function

    ''' <summary>
    ''' Update the Agendamentor Status while Closing the Project
    ''' </summary>
    ''' <param name="pProjectId"></param>
    ''' <param name="pTechnicoId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CloseLITEProject(pProjectId As System.Nullable(Of Long), pTechnicoId As System.Nullable(Of Long)) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CloseLITEProject
        ' The operation is CloseLITEProject but the business call is BLAgendamentor.CloseProject.
        ' A missing id reaches it as Nothing.
        Return BLAgendamentor.CloseProject(pProjectId, pTechnicoId)
    End Function

    ''' <summary>
    '''  Getting the Filtered Projects Based On Client Name, Project Name and GestorDeCommercialId
    ''' </summary>
    '''  <param name="ClientName">Client Name</param>
    ''' <param name="ProjectName">Project Name</param>
    ''' <param name="GestorDeCommercialId">GestorDeCommercial ID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FilterProjects(ClientName As String, ProjectName As String, GestorDeCommercialId As Integer) As System.Collections.Generic.List(Of Integer) Implements TELTATRA.ServiceContract.IPropertyInspector.FilterProjects
        Return BLAgendamentor.FilterProjects(ClientName, ProjectName, GestorDeCommercialId)
    End Function

    ''' <summary>
    ''' Getting the Agendamentor List To Display On Screen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAgendamentors() As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllAgendamentors
        Return BLAgendamentor.GetAllAgendamentors()
    End Function
    ''' <summary>
    ''' Getting the Agendamentor List To Get the series of number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAgendamentorReferenceNumber() As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllAgendamentorReferenceNumber
        Return BLAgendamentor.GetAllAgendamentorReferenceNumber()
    End Function

    ''' <summary>
    ''' Get Agendamentor Timings Report
    ''' </summary>
    ''' <param name="pAgendamentor">Agendamentor Id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAgendamentorTimingsReport(pAgendamentor As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorTimings) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorTimingsReport
        Return BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentor)
    End Function

    ''' <summary>
    '''  Getting the Agendamentor List To Display thair Objects On Screen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAgendamentorForVerification() As System.Collections.Generic.List(Of TELTATRA.Business.BLGetAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllAgendamentorForVerification
        Return BLGetAgendamentor.GetAllAgendamentorForVerification()
    End Function
    ''' <summary>
    ''' Getting the Agendamentor List To Display thair Objects On Screen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getServiceDetails(ProjectObjectId As Integer, TechnicoId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLServiceTypes) Implements TELTATRA.ServiceContract.IPropertyInspector.getServiceDetails
        Return BLGetAgendamentor.getServiceDetails(ProjectObjectId, TechnicoId)
    End Function
    '''  <summary>
    ''' Deleting the Agendamentor By Passing Project Object Id and Schedule Date
    ''' </summary>
    ''' <param name="ProjectObjectId"></param>
    ''' <param name="ScheduleDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteAgendamentor(ProjectObjectId As Integer, ScheduleDate As Date, LoginUser As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteAgendamentor
        Return BLAgendamentor.DeleteAgendamentor(ProjectObjectId, ScheduleDate, LoginUser)
    End Function

    '''  <summary>
    '''  Checking the status of projectobject is "Executed"
    '''  </summary>
    '''  <param name="pProjectObjectId"></param>
    '''  <param name="pScheduleDate"></param>
    '''  <returns></returns>
    '''  <remarks></remarks>
    Public Function CheckAgendamentorProjectObjectStatus(pProjectObjectId As Integer, pScheduleDate As Date) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.CheckAgendamentorProjectObjectStatus
        Return BLAgendamentor.CheckAgendamentorProjectObjectStatus(pProjectObjectId, pScheduleDate)
    End Function

    '' Insert Agndamentor
    '' </summary>
    '' <param name="PropAgendamentors"></param>
    '' <param name="message"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function InsertAgendamentorNew(PropAgendamentors As TELTATRA.Business.BLAgendamentor, ByRef message As String, ByRef p_ProjectServiceID As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.InsertAgendamentorNew
        ' message and p_ProjectServiceID are ByRef outputs. The caller gets the Integer result
        ' plus whatever InsertAgendamentorNew writes into those two.
        Return BLAgendamentor.InsertAgendamentorNew(PropAgendamentors, message, p_ProjectServiceID)
    End Function

    '' <summary>
    '' Get Filtered Agendamentor List
    '' </summary>
    '' <param name="p_projectid"></param>
    '' <param name="p_projectobjectid"></param>
    '' <param name="ReferenceNo"></param>
    '' <param name="ChecklistId"></param>
    '' <param name="Scheduledate"></param>
    '' <param name="p_TechnicoID"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As DateTime, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAgendamentorFilterList
        Return BLAgendamentor.GetAgendamentorFilterList(p_projectid, p_projectobjectid, ReferenceNo, ChecklistId, Scheduledate, p_TechnicoID, IsNeedScheduleDate)
    End Function

    '' <summary>
    '' Get StartDate Next Day Based On Carga(Old Start Time)
    '' </summary>
    '' <param name="Carga"></param>
    '' <returns></returns>
    '' <remarks></remarks>
    Public Function getStartDate(technicoId As Integer, ScheduleDate As Date, Carga As Double) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorSchedule) Implements TELTATRA.ServiceContract.IPropertyInspector.getStartDate
        Return BLAgendamentorSchedule.getStartDate(technicoId, ScheduleDate, Carga)
    End Function

    '' <summary>
    '' Get StartDate Next Day Based On Carga(Old Start Time)
    '' </summary>
    '' <param name="p_Agendamentorid">AgendamentorId</param>
    '' <param name="technicoId">Technico Id</param>
    '' <param name="ScheduleDate">ScheduleDate</param>
    '' <param name="Carga"> Carga</param>
    '' <param name="pageIndex">PageCount</param>
    '' <param name="pageSize"> PageSize</param>
    '' <param name="recordCount"> recordCount output </param>
    '' <param name="filterContition">filterCondition</param>
    '' <returns></returns>
    '' <remarks>Multi_Day_Schedule
    '' Changed variable name from Agendamentortimingsid to p_Agendamentorid as this method used in both Adding and EditInspection Agendamentor page
    '' </remarks>
    Public Function getStartDatePaging(p_Agendamentorid As Integer, technicoId As Integer, ScheduleDate As Date, Carga As Double, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, p_Projectid As Integer, p_ProjectObjectId As Long, p_ChecklistId As Long, ByRef P_AlreadyRecordExist As Boolean, p_EditMode As Boolean, ByRef P_AlreadyRecordExistForDiffTech As Boolean) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorSchedule) Implements TELTATRA.ServiceContract.IPropertyInspector.getStartDatePaging
        ' All fourteen arguments are passed by position. recordCount, P_AlreadyRecordExist and
        ' P_AlreadyRecordExistForDiffTech are ByRef, so the values getStartDatePaging sets in them
        ' return to the caller along with the list. p_ProjectObjectId and p_ChecklistId are Long
        ' while the other ids are Integer, so keep each position matched to its type.
        Return BLAgendamentorSchedule.getStartDatePaging(p_Agendamentorid, technicoId, ScheduleDate, Carga, pageIndex, pageSize, recordCount, filterContition, p_Projectid, p_ProjectObjectId, p_ChecklistId, P_AlreadyRecordExist, p_EditMode, P_AlreadyRecordExistForDiffTech)
    End Function


    ''' <summary>
    ''' Save Agendamentor  TIming and Isworking if not Need To Delete 
    ''' </summary>
    ''' <param name="pAgendamentorTiming"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveAgendamentor(pAgendamentorTiming As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorSchedule), pAgendamentorId As Integer, pTechnicoId As Integer, pLoginUserid As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.SaveAgendamentor
        Return BLAgendamentorSchedule.SaveAgendamentor(pAgendamentorTiming, pAgendamentorId, pTechnicoId, pLoginUserid)
    End Function

    ''' <summary>
    ''' Deleting the Agendamentor Details By Passing Agendamentor Timings Id
    ''' </summary>
    ''' <param name="pAgendamentorId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteAgendamentorTimingsNew(pAgendamentorId As Object) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteAgendamentorTimingsNew
        ' pAgendamentorId arrives typed Object and is narrowed with CLng before the business call,
        ' so Visual Basic conversion rules apply. Nothing becomes 0, and a numeric string such as
        ' "42" becomes 42. A fractional value is rounded to even, so 2.5 becomes 2 and 3.5 becomes
        ' 4. A non-numeric string, or a value outside the Long range, throws here before
        ' DeleteAgendamentorTimingsNew is reached.
        Return BLAgendamentorSchedule.DeleteAgendamentorTimingsNew(CLng(pAgendamentorId))
    End Function

    ''' <summary>
    ''' Deleting the Agendamentor Based on Agendamentor Id
    ''' </summary>
    ''' <param name="pAgendamentorId"></param>
    ''' <param name="pLoginUser"> Login UserId</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteAgendamentorNew(pAgendamentorId As Integer, pLoginUser As Integer, Optional plstAgendamentorTiming As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorTimings) = Nothing) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteAgendamentorNew

        ' When plstAgendamentorTiming is omitted, DeleteAgendamentorNew receives Nothing rather
        ' than an empty list, and it must accept both.
        Return BLAgendamentorSchedule.DeleteAgendamentorNew(pAgendamentorId, pLoginUser, plstAgendamentorTiming)
    End Function
    ''' <summary>
    ''' Delete AgendamentorServices and Update TechnicoID,TechnicoServiceScheduleDate,CompletionStatus in object Table
    ''' </summary>
    ''' <param name="pAgendamentorid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteAgendamentorService(pAgendamentorid As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteAgendamentorService
        ' The rethrow pattern matches CheckListConfigurationBookMarkExistChecking: a
        ' BLWebFaultException keeps its HTTP status and detail, and any other exception is
        ' rethrown as is.
        Try
            Return BLAgendamentor.DeleteAgendamentorService(pAgendamentorid)
        Catch ex As BLWebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    '''  De allocate schedule information in projection service execution and projection service objects.
    ''' </summary>
    '''  <param name="pAgendamentorid"></param>
    '''  <returns></returns>
    '''  <remarks>Multi-LITE De-allocate option</remarks>
    Public Function DeAllocateAgendamentorInfo(pAgendamentorid As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeAllocateAgendamentorInfo
        ' Failures from DeAllocateScheduleInformation are rethrown unchanged, typed faults and
        ' other exceptions alike. The business method name differs from the operation name.
        Try
            Return BLAgendamentor.DeAllocateScheduleInformation(pAgendamentorid)
        Catch ex As BLWebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get Agendamentor Schdules
    ''' </summary>
    ''' <param name="ProjectObjectId">Project Plate Id</param>
    ''' <returns>List of Agendamentor Schdules</returns>
    ''' <remarks></remarks>
    Public Function GetTechnicoSchedule(ProjectObjectId As Long) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentor) Implements TELTATRA.ServiceContract.IPropertyInspector.GetTechnicoSchedule
        Return BLAgendamentor.GetTechnicoSchedule(ProjectObjectId)
    End Function
#End Region

#Region "ReportGeneration"

    ''' <summary>
    ''' Getting the Project Id, projectObjectId, CheckListId for Report Generation
    ''' </summary>
    ''' <param name="SearchText">Search Text</param>
    ''' <param name="TechnicoId">Technico Id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllProjectObjectWithCheckList(Optional SearchText As String = Nothing, Optional TechnicoId As Integer = Nothing) As System.Collections.Generic.List(Of TELTATRA.Business.BLGerarRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllProjectObjectWithCheckList
        ' SearchText defaults to Nothing, a null reference rather than an empty string, and
        ' TechnicoId defaults to 0. Both go to GetAllProjectObjectWithCheckList exactly as
        ' received.
        Return BLGetAgendamentor.GetAllProjectObjectWithCheckList(SearchText, TechnicoId)
    End Function

#End Region

    ''' <summary>
    ''' Get project schedule details
    ''' </summary>
    ''' <param name="scheduleId">project Schedule Id</param>
    ''' <returns>Project Schedule Details</returns>
    ''' <remarks></remarks>
    Public Function GetProjectScheduleDetails(ByVal scheduleId As Integer) As Business.ProjectObjectDetails Implements IPropertyInspector.GetProjectScheduleDetails
        Return New Business.ProjectObjectDetails().GetProjectScheduleDetails(scheduleId)
    End Function

    ''' <summary>
    ''' verify the some condition for the schedule id and return a status message
    ''' </summary>
    ''' <param name="pScheduleId">Schedule Id</param>
    ''' <param name="messageKey">Confirm message</param>
    ''' <returns>return boolean</returns>
    ''' <remarks></remarks>
    Public Function ValidReOpenSchedule(ByVal pScheduleId As Long, ByRef messageKey As String) As Boolean Implements IPropertyInspector.ValidReOpenSchedule
        ' messageKey is ByRef. The text ValidReOpenSchedule writes into it returns with the
        ' Boolean result.
        Return New BLAgendamentor().ValidReOpenSchedule(pScheduleId, messageKey)
    End Function

    ''' <summary>
    ''' Delete the inspection from the schedules
    ''' </summary>
    ''' <param name="loginUserId">login userId</param>
    ''' <param name="projectId">Project Id</param>
    ''' <param name="projectObjectId">Project Plate Id</param>
    ''' <param name="scheduleId">Schedule Id</param>
    ''' <returns>return boolean</returns>
    ''' <remarks></remarks>
    Public Function DeleteInspections(loginUserId As Integer, projectId As Integer, projectObjectId As Integer, scheduleId As Integer, ByRef isDeleted As Boolean) As Boolean Implements IPropertyInspector.DeleteInspections
        ' Failures are rethrown unchanged, as in the other guarded operations in this class.
        Try
            ' isDeleted is ByRef, so this operation answers with two Booleans: the return value
            ' and whatever DeleteInspections writes into isDeleted. Callers must read both.
            Return New BLAgendamentor().DeleteInspections(loginUserId, projectId, projectObjectId, scheduleId, isDeleted)
        Catch ex As BLWebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' verify the schduleid and return a status message
    ''' </summary>
    ''' <param name="pScheduleId">Schedule Id</param>
    ''' <param name="messageAlert">Notification Message</param>
    ''' <param name="messageConfirm">Confirm message</param>
    ''' <returns>return boolean</returns>
    ''' <remarks></remarks>
    Public Function ValidNewScheduleCreation(pScheduleId As Long, ByRef messageAlert As String, ByRef messageConfirm As String) As Boolean Implements IPropertyInspector.ValidNewScheduleCreation
        ' Failures are rethrown unchanged, as in the other guarded operations in this class.
        Try
            ' messageAlert and messageConfirm are ByRef. The texts ValidNewScheduleCreation writes
            ' into them travel back to the client together with the Boolean result.
            Return New BLAgendamentor().ValidNewScheduleCreation(pScheduleId, messageAlert, messageConfirm)
        Catch ex As BLWebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


#Region "AgendamentorStatus"
    ''' <summary>
    ''' Used to display the agendamentor Status page
    ''' </summary>
    ''' <param name="AgendamentorStatusId">Agendamentor StatusId</param>
    ''' <returns>list of Agendamentor status</returns>
    ''' <remarks></remarks>
    Public Function GetAllAgendamentorStaus(AgendamentorStatusId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorStatus) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllAgendamentorStaus
        Return New BLAgendamentorStatus().GetAllAgendamentorStaus(AgendamentorStatusId)
    End Function

    ''' <summary>
    ''' Used to save the agendamentor Status page
    ''' </summary>
    ''' <param name="AgendamentorStatusId"></param>
    ''' <returns>Sucessfully inserted Id or Exception Code </returns>
    ''' <remarks></remarks>
    Public Function SaveAgendamentorStatus(AgendamentorStatusId As Integer, Description As String) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.SaveAgendamentorStatus
        ' The business method is spelled SaveAgedamentorStatus. Its Integer result is returned
        ' unchanged.
        Return New BLAgendamentorStatus().SaveAgedamentorStatus(AgendamentorStatusId, Description)
    End Function


    ''' <summary>
    ''' Get Agendamentor Status for Papaging
    ''' </summary>
    ''' <param name="pageIndex">CurrentPage Index</param>
    ''' <param name="pageSize">TotalRecord</param>
    ''' <param name="recordCount"> Total Record Count output</param>
    ''' <returns> List ofAgendamentor Status</returns>
    ''' <remarks></remarks>
    Public Function GetPagingAgendamentorStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As System.Collections.Generic.List(Of TELTATRA.Business.BLAgendamentorStatus) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPagingAgendamentorStatus
        ' recordCount is ByRef and carries the total back to the caller alongside the requested
        ' page.
        Return New BLAgendamentorStatus().GetPagingAgendamentorStatus(pageIndex, pageSize, recordCount, filterCondition)
    End Function

#End Region

    ''' <summary>
    ''' Get the Pe Status
    ''' </summary>
    ''' <returns>List of pestatus</returns>
    ''' <remarks></remarks>
    Public Function GetPEStatus() As List(Of BLPEStatus) Implements IPropertyInspector.GetPEStatus
        Return BLPEStatus.GetPEStatus()

    End Function

#Region "Dashboard"

    ''' <summary>
    ''' Method to get Dashboard details based on filters
    ''' </summary>
    ''' <param name="isScheduleDate">Is Schedule date</param>
    ''' <param name="technicianId">Technician Id</param>
    ''' <param name="dateFrom">Date From</param>
    ''' <param name="dateTo">Date To</param>
    ''' <param name="productId">Product Id</param>
    ''' <param name="workshopId">Workshop Id</param>
    ''' <param name="delegationAddressId">Delegation Address Id</param>
    ''' <returns>Dashboard list</returns>
    ''' <remarks></remarks>
    Public Function GetDashboardDetails(isScheduleDate As Boolean, technicianId As Integer, dateFrom As Date, dateTo As Date, productId As Integer, workshopId As Long, delegationAddressId As Long) As BLDashboardDetails Implements IPropertyInspector.GetDashboardDetails
        ' dateFrom and dateTo are passed without any range or order check, and so are the id
        ' filters. A dateFrom later than dateTo reaches GetDashboardDetails as given.
        Return New BLDashboardDetails().GetDashboardDetails(isScheduleDate, technicianId, dateFrom, dateTo, productId, workshopId, delegationAddressId)
    End Function
    ''' <summary>
    ''' get all zonas
    ''' </summary>
    ''' <returns>ist of zonas</returns>
    ''' <remarks></remarks>
    Public Function GetAllZona() As System.Collections.Generic.List(Of TELTATRA.Business.BLZona) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllZona
        Return BLZona.GetAllZona()
    End Function

#End Region

#Region "Dynamic Lookuptables"
    ''' <summary>
    ''' Get Lookup Items 
    ''' </summary>
    ''' <param name="description">Description</param>
    ''' <param name="lookupTypes">LookupTypes</param>
    ''' <param name="id">ID</param>
    ''' <returns>Lookup Items</returns>
    ''' <remarks></remarks>
    Public Function GetLookupItems(description As String, lookupTypes As BLLookupItems.LookupTypes, Optional id As Long = Long.MaxValue) As System.Collections.Generic.List(Of TELTATRA.Business.BLLookupItems) Implements TELTATRA.ServiceContract.IPropertyInspector.GetLookupItems
        ' When the caller leaves id out, BLLookupItems.GetData receives Long.MaxValue
        ' (9,223,372,036,854,775,807), not 0. Passing 0 explicitly is a different call from
        ' omitting id.
        Return BLLookupItems.GetData(description, lookupTypes, id)
    End Function
    ''' <summary>
    ''' Return Dynamic Controls
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DynamicProp() As BLDynamicControls Implements TELTATRA.ServiceContract.IPropertyInspector.DynamicProp
        ' A new, default BLDynamicControls is built on every call. Nothing is read from or written
        ' to storage here.
        Return New BLDynamicControls()
    End Function
    ''' <summary>
    ''' Return Dynamic Control List
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DynamicPropList() As List(Of BLDynamicControls) Implements TELTATRA.ServiceContract.IPropertyInspector.DynamicPropList
        ' Always returns a new empty list; no data is read.
        Return New List(Of BLDynamicControls)()
    End Function

    ''' <summary>
    ''' Delete Forms Unselected Controls
    ''' </summary>
    ''' <returns></returns>
    Public Function DeleteFormsUnselectedControls() As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteFormsUnselectedControls
        Return BLDynamicControls.DeleteFormsUnselectedControls()
    End Function

    ''' <summary>
    ''' Get Containers data stored in DataBase
    ''' </summary>
    ''' <param name="ContainerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStoreddbControlsName(ContainerName As String) As List(Of BLDynamicControls) Implements IPropertyInspector.GetStoreddbControlsName
        Return BLDynamicControls.GetStoreddbControlsName(ContainerName)
    End Function

    ''' <summary>
    ''' check Container data exist in DB
    ''' </summary>
    ''' <param name="ContainerName"></param>
    ''' <param name="ControlType"></param>
    ''' <param name="ControlName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsexistIndatabase(ContainerName As String, ControlType As String, ControlName As String) As Boolean Implements IPropertyInspector.IsexistIndatabase
        Return BLDynamicControls.IsexistIndatabase(ContainerName, ControlType, ControlName)
    End Function

    ''' <summary>
    ''' Update The Container Data
    ''' </summary>
    ''' <param name="Lstupdatedata">Container LstupdateData</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateDynamicsDatas
        Return BLDynamicControls.UpdateDynamicsDatas(Lstupdatedata)
    End Function

    ''' <summary>
    ''' Insert the Container Data
    ''' </summary>
    ''' <param name="Lstupdatedata">LstupdateData</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.InsertDynamicsDatas
        Return BLDynamicControls.InsertDynamicsDatas(Lstupdatedata)
    End Function



#End Region

#Region "Quantity releases"

    ''' <summary>
    ''' Retrieve Project details for Quantityrelease
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProject() As System.Collections.Generic.List(Of TELTATRA.Business.BLQuantityRelease) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProject
        Return BLQuantityRelease.GetProject()
    End Function

    ''' <summary>
    ''' Get Classification list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetClassificationList() As System.Collections.Generic.List(Of TELTATRA.Business.BLClassification) Implements TELTATRA.ServiceContract.IPropertyInspector.GetClassificationList
        Return New BLClassification().GetClassificationList()
    End Function

#End Region


    ''' <summary>
    ''' This service used to Write the Message to Log File when page gets any Exception
    ''' </summary>
    ''' <param name="StrMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteLog(ByVal StrMessage As String) As Object Implements TELTATRA.ServiceContract.IPropertyInspector.WriteLog
        BLAccessLevel.WriteLog(StrMessage)
        ' True is returned regardless of what WriteLog did, boxed as Object. If WriteLog throws,
        ' this line is not reached and the exception propagates instead of a False being returned.
        Return True
    End Function

#Region "SubTemplateMappingItemforSub-Template"

    ''' <summary>
    ''' Insert all subtemplate mappings
    ''' </summary>
    ''' <param name="entitySubTemplateMappingItem">SubTemplate Mapping Items</param>
    ''' <returns>Sucessfully completed Id or -100</returns>
    ''' <remarks></remarks>
    Public Function InsertAllSubTemplateMapping(entitySubTemplateMappingItem As System.Collections.Generic.List(Of TELTATRA.Business.BLSubTemplateMapping)) As String Implements TELTATRA.ServiceContract.IPropertyInspector.InsertAllSubTemplateMapping
        Return BLSubTemplateMapping.InsertAllSubTemplateMapping(entitySubTemplateMappingItem)
    End Function

    ''' <summary>
    ''' update the subtemplate mapping items
    ''' </summary>
    ''' <param name="entitySubTemplateMappingItem">Collection of SubTemplate Mapping Items</param>
    ''' <returns>Sucessfully completed True or not False</returns>
    ''' <remarks></remarks>
    Public Function UpdateAllSubTemplateMapping(entitySubTemplateMappingItem As System.Collections.Generic.List(Of TELTATRA.Business.BLSubTemplateMapping)) As String Implements TELTATRA.ServiceContract.IPropertyInspector.UpdateAllSubTemplateMapping
        Return BLSubTemplateMapping.UpdateAllSubTemplateMapping(entitySubTemplateMappingItem)
    End Function


    ''' <summary>
    ''' get subtemplate items
    ''' </summary>
    ''' <param name="pTemplateId">SubTemplate Id</param>
    ''' <returns>List of SubTemplates</returns>
    ''' <remarks></remarks>
    Public Function GetSubTemplateMappingItem(pTemplateId As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetSubTemplateMappingItem
        Return BLSubTemplateMapping.GetSubTemplateMappingItem(pTemplateId)
    End Function

    ''' <summary>
    ''' to get subtemplate services
    ''' </summary>
    ''' <param name="pSubTemplateid">SubTemplate Id</param>
    ''' <returns>List of projectservices</returns>
    ''' <remarks></remarks>
    Public Function GetSubTemplateServices(pSubTemplateid As Integer) As System.Collections.Generic.List(Of TELTATRA.Business.BLServiceTypes) Implements TELTATRA.ServiceContract.IPropertyInspector.GetSubTemplateServices
        Return BLSubTemplateMapping.GetSubTemplateServices(pSubTemplateid)
    End Function
#End Region


    ''' <summary>
    ''' Get pehistory based on peid
    ''' </summary>
    ''' <param name="PEid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPEHistory(PEid As Integer) As System.Collections.Generic.List(Of BLPEhistory) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPEHistory
        ' The business method is getPEHistory with a lower-case g.
        Return BLPEhistory.getPEHistory(PEid)
    End Function

#Region "TELTATRA Reports"

    ''' <summary>
    ''' The filter object goes to the shared GetData unchanged; this layer adds no defaults or
    ''' checks.
    ''' </summary>
    Public Function GetProjectsByTechnicoAndComerical(filter As Business.CHReports.ProjectsByTechnicoAndComerical) As List(Of Business.CHReports.ProjectsByTechnicoAndComerical) Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectsByTechnicoAndComerical
        Return Business.CHReports.ProjectsByTechnicoAndComerical.GetData(filter)
    End Function
    ''' <summary>
    ''' The filter is forwarded to the shared GetData as is.
    ''' </summary>
    Public Function GetPEsByTechnicoAndComerical(filter As PEsByTechnicoAndComericalFilter) As List(Of Business.CHReports.PEsByTechnicoAndComerical) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPEsByTechnicoAndComerical
        Return Business.CHReports.PEsByTechnicoAndComerical.GetData(filter)
    End Function
#End Region
End Class
