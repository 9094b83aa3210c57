Imports Newtonsoft.Json
Imports System.ServiceModel.Web
Imports TELTATRA.Business
Imports TELTATRA.ServiceContract

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "Document"

    ''' <summary>
    ''' Update the ProjectDocument
    ''' </summary>
    Function UpdateProjectDocument(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments)) As String Implements IPropertyInspector.UpdateProjectDocument
        ' Service operation for the contract's UpdateProjectDocument member. The document entity
        ' and its list of per-object documents go to the business layer unchanged in one call, and
        ' the string that layer returns is the operation's reply, so any validation or per-item
        ' handling happens there, not here.
        Return BLProjectDocuments.UpdateProjectDocument(entity, entityObjectDocuments)
    End Function

    Public Function UpdateProjectDocumentData(ByVal entity As BLProjectDocuments, ByVal entityObjectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String Implements IPropertyInspector.UpdateProjectDocumentData
        ' messageKey is passed on as the same variable. A value the business method writes to it
        ' reaches the service caller only if that method also declares the parameter ByRef, since
        ' VB copies the value back only through reference parameters.
        Return BLProjectDocuments.UpdateProjectDocumentData(entity, entityObjectDocuments, messageKey)
    End Function

    Public Function GetProjectDocument(ByVal projectDocumentID As Long) As List(Of BLProjectDocuments) Implements IPropertyInspector.GetProjectDocument
        ' Returns a list even though it is given a single id. This class does not check for an
        ' unknown id or an empty result, so the caller gets whatever list the business layer
        ' builds for that id.
        Return BLProjectDocuments.GetProjectDocument(projectDocumentID)
    End Function

    Function DeleteProjectDocument(ByVal projectDocumentID As Long) As String Implements IPropertyInspector.DeleteProjectDocument
        ' The string result from the business delete is returned as is. The class does not
        ' interpret it as success or failure, so callers must read it themselves.
        Return BLProjectDocuments.DeleteProjectDocument(projectDocumentID)
    End Function

#End Region

#Region "BLTemplateMapping"
    ''' <summary>
    ''' Insert all Relatorio Mapping
    ''' </summary>
    Public Function InsertAllRelatorioMapping(ByVal entityTemplateMappingItem As List(Of BLTemplateMapping)) As String Implements IPropertyInspector.InsertAllRelatorioMapping
        ' The whole mapping list goes to the business layer in one call. Any looping over items,
        ' partial failure handling or transaction scope belongs to BLTemplateMapping, and the
        ' caller only receives its single string result.
        Return BLTemplateMapping.InsertAllRelatorioMapping(entityTemplateMappingItem)
    End Function

    Public Function UpdateAllRelatorioMapping(ByVal entityTemplateMappingItem As List(Of BLTemplateMapping)) As String Implements IPropertyInspector.UpdateAllRelatorioMapping
        ' Mirrors InsertAllRelatorioMapping. The full list is forwarded for update in one call,
        ' and one string comes back for the batch rather than one per item.
        Return BLTemplateMapping.UpdateAllRelatorioMapping(entityTemplateMappingItem)
    End Function

    ''' <summary>
    ''' Gets list of relatorio on the Project Relatorio Template.
    ''' </summary>
    Public Function GetTemplateMappingItem(ByVal pTemplateId As Integer) As List(Of BLProjectRelatorio) Implements IPropertyInspector.GetTemplateMappingItem
        ' Takes a template id but yields BLProjectRelatorio items. The list is produced by
        ' BLTemplateMapping rather than by BLProjectRelatorio, so changes to its shape belong in
        ' the mapping class.
        Return BLTemplateMapping.GetTemplateMappingItem(pTemplateId)
    End Function
#End Region

#Region "Project Services"
    Public Function InsertProjectServices(entity As BLProjectServices) As String Implements IPropertyInspector.InsertProjectServices
        ' Inserts one project service entity and returns the business layer's string. No duplicate
        ' check is made here; CheckDuplicationForProjectServiceType is a separate operation a
        ' caller can run first.
        Return BLProjectServices.InsertProjectServices(entity)
    End Function

    Public Function CheckDuplicationForProjectServiceType(ServiceId As Integer, ProjectObjectId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForProjectServiceType
        ' Returns an Integer for the pair of service id and project object id. The number is
        ' produced and given meaning by the business layer; this operation forwards both ids in
        ' the same order.
        Return BLProjectServices.CheckDuplicationForProjectServiceType(ServiceId, ProjectObjectId)
    End Function

    Public Function GetProjectServicesTypePI(ProjectObjectId As Integer) As List(Of BLProjectServices) Implements IPropertyInspector.GetProjectServicesTypePI
        ' Reads services for one project object through the business method's PI variant. The list
        ' is returned without filtering or sorting here.
        Return BLProjectServices.GetProjectServicesTypePI(ProjectObjectId)
    End Function

    Function GetProjectServicesType(ByVal ProjectObjectId As Integer) As List(Of BLPIServiceTypes) Implements IPropertyInspector.GetProjectServicesType
        ' Returns BLPIServiceTypes items for the project object, unlike the neighbouring reads
        ' that return BLProjectServices. Callers switching between them must expect a different
        ' element type.
        Return BLProjectServices.GetProjectServicesType(ProjectObjectId)
    End Function

    Function GetProjectServices(ByVal ProjectObjectId As Integer) As List(Of BLProjectServices) Implements IPropertyInspector.GetProjectServices
        ' Returns the project services for one project object as BLProjectServices items, taken
        ' straight from the business layer.
        Return BLProjectServices.GetProjectServices(ProjectObjectId)
    End Function

    Function DeleteProjectServices(ByVal ProjectServiceId As Integer) As Integer Implements IPropertyInspector.DeleteProjectServices
        ' Although this sits among the project service operations, the delete is carried out by
        ' BLProjectObjects, not BLProjectServices. Its Integer result is returned unchanged.
        Return BLProjectObjects.DeleteProjectServices(ProjectServiceId)
    End Function

    Function DeleteProjectObjects(ByVal ProjectObjectId As Integer) As Integer Implements IPropertyInspector.DeleteProjectObjects
        ' Removes a project object through BLProjectObjects and returns its Integer result. This
        ' operation and DeleteProjectObjectsInSchedule call different business methods, and
        ' nothing here chooses between them, so the caller must pick the right one.
        Return BLProjectObjects.DeleteProjectObjects(ProjectObjectId)
    End Function

    Function DeleteProjectObjectsInSchedule(ByVal ProjectObjectId As Integer) As Integer Implements IPropertyInspector.DeleteProjectObjectsInSchedule
        ' Second delete path for a project object, routed to a separate business method with its
        ' own Integer result. It runs independently of DeleteProjectObjects; calling one does not
        ' trigger the other.
        Return BLProjectObjects.DeleteProjectObjectsInSchedule(ProjectObjectId)
    End Function

    Function GetAllProjectServices(ByVal ProjectIds As String) As List(Of BLProjectServices) Implements IPropertyInspector.GetAllProjectServices
        ' The project ids arrive as one string so several can travel in a single request value.
        ' Deserialize turns that text into a List(Of Integer) before the business call, so the
        ' business method never sees the raw string. Text that cannot become an integer list never
        ' reaches GetAllProjectServices.
        Return BLProjectServices.GetAllProjectServices(Deserialize(Of List(Of Integer))(ProjectIds))
    End Function

    Function GetTechnicoWiseService(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectServices) Implements IPropertyInspector.GetTechnicoWiseService
        ' Services filtered by project and technician. The parameter keeps the contract's spelling
        ' TechinicoId, and both ids are forwarded in the same order.
        Return BLProjectServices.GetTechnicoWiseService(ProjectId, TechinicoId)
    End Function

    Function GetTechnicoWiseObject(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectObjects) Implements IPropertyInspector.GetTechnicoWiseObject
        ' Same project and technician pair as GetTechnicoWiseService, but the result is project
        ' objects from BLProjectObjects.
        Return BLProjectObjects.GetTechnicoWiseObject(ProjectId, TechinicoId)
    End Function

    Function GetTechnicoWiseGO(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As List(Of BLProjectObjects) Implements IPropertyInspector.GetTechnicoWiseGO
        ' Third read for the same project and technician pair. It also returns BLProjectObjects
        ' items, from a different business method than GetTechnicoWiseObject.
        Return BLProjectObjects.GetTechnicoWiseGO(ProjectId, TechinicoId)
    End Function

    Function FilterServiceExecutionData(ByVal ProjectId As Integer, ByVal TechinicoId As Integer, ByVal ServiceId As Integer, ByVal ZonaId As Integer, ByVal ElementId As Integer, ByVal Type As String, ByVal GraydoAnamalia As String, ByVal Analises As Boolean, ByVal Observacoes As Boolean, ByVal MedidaCorrechvas As Boolean, Photos As Boolean, Attachment As Boolean, SearchText As String, pObjects As Integer) As List(Of BLProjectServiceExecution) Implements IPropertyInspector.FilterServiceExecutionData
        ' All fourteen filter values are passed by position. The order here must match the
        ' business method exactly: swapping two Booleans such as Photos and Attachment, or two
        ' Integers such as ZonaId and ElementId, would still compile but filter on the wrong
        ' value.
        Return BLProjectServiceExecution.FilterServiceExecutionData(ProjectId, TechinicoId, ServiceId, ZonaId, ElementId, Type, GraydoAnamalia, Analises, Observacoes, MedidaCorrechvas, Photos, Attachment, SearchText, pObjects)
    End Function

    Function GetServiceExecution(ProjectExecutionID As Integer) As List(Of BLProjectServiceExecution) Implements IPropertyInspector.GetServiceExecution
        ' The contract exposes only the execution id, so the two further arguments are fixed at 0.
        ' A request for id 42 becomes GetServiceExecution(42, 0, 0) in the business layer.
        Return BLProjectServiceExecution.GetServiceExecution(ProjectExecutionID, 0, 0)
    End Function

    Function EditProjectServiceExecution(lstServExecution As List(Of BLProjectServiceExecution)) As Boolean Implements IPropertyInspector.EditProjectServiceExecution
        ' The whole list of edited executions goes in one call, and a single Boolean comes back
        ' for the batch rather than one per item.
        Return BLProjectServiceExecution.EditProjectServiceExecution(lstServExecution)
    End Function

    Function DeleteServiceExecutionData(ByVal ServiceExecutionId As Integer) As Boolean Implements IPropertyInspector.DeleteServiceExecutionData
        ' Deletes one service execution by id and returns the business layer's Boolean unchanged.
        Return BLProjectServiceExecution.DeleteServiceExecutionData(ServiceExecutionId)
    End Function

    Function GetServiceExecutionData(Optional ByVal ElementId As Integer = 0, Optional ByVal ZonaId As Integer = 0, Optional ByVal AgendamentorId As Integer = 0) As List(Of BLProjectServiceExecution) Implements IPropertyInspector.GetServiceExecutionData
        ' Each filter is Optional with a default of 0. A caller giving only ElementId 5 sends (5,
        ' 0, 0) onward, and a zero in any position is forwarded as is, with its meaning left to
        ' the business method.
        Return BLProjectServiceExecution.GetServiceExecutionData(ElementId, ZonaId, AgendamentorId)
    End Function


    Public Function GetProjectServiceExecution(ProjectID As Integer, ProjectObjectId As Integer) As List(Of BLProjectServiceExecution) Implements IPropertyInspector.GetProjectServiceExecution
        ' Executions for one project and project object. GetProjectServiceExecutionService below
        ' adds a sub-template id to the same pair.
        Return BLProjectServiceExecution.GetProjectServiceExecution(ProjectID, ProjectObjectId)
    End Function

    Function GetProjectServiceExecutionService(ProjectID As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLProjectServiceExecution) Implements IPropertyInspector.GetProjectServiceExecutionService
        ' Narrows the previous read with SubTemplateId. All three ids go through in the order the
        ' contract declares them.
        Return BLProjectServiceExecution.GetProjectServiceExecutionService(ProjectID, ProjectObjectId, SubTemplateId)
    End Function

    Public Function GetServiceTypesFormObjectService(ProjectId As Integer, ProjectObjectId As Integer, ProjectServiceId As Integer, Goid As Integer, TechnicoId As Integer) As List(Of BLServiceTypes) Implements IPropertyInspector.GetServiceTypesFormObjectService
        ' Five ids select the service types. Goid is passed as it stands, and no id is checked for
        ' zero or range here.
        Return BLServiceTypes.GetServiceTypesFormObjectService(ProjectId, ProjectObjectId, ProjectServiceId, Goid, TechnicoId)
    End Function

    Function GetProjectServiceDetails(ProjectServiceId As Integer) As BLProjectServices Implements IPropertyInspector.GetProjectServiceDetails
        ' Returns a single BLProjectServices rather than a list, so an id with no match yields
        ' whatever single value the business layer produces for it.
        Return BLProjectServices.GetProjectServiceDetails(ProjectServiceId)
    End Function

    Function InsertAllProjectServices(ProjectService As List(Of BLProjectServices)) As Long Implements IPropertyInspector.InsertAllProjectServices
        ' Inserts a whole list of services at once. The result is a Long, unlike the single insert
        ' above, which returns a String.
        Return BLProjectServices.InsertAllProjectServices(ProjectService)
    End Function

    Function GetAllProjectServciesTypePI(ProjectSeviceType As List(Of Integer), ProjectIdPI As Integer) As Boolean Implements IPropertyInspector.GetAllProjectServciesTypePI
        ' Despite the Get prefix, this returns a Boolean computed from a list of service-type ids
        ' and a project id.
        Return BLProjectServices.GetAllProjectServciesTypePI(ProjectSeviceType, ProjectIdPI)
    End Function
    Function GetAllServiceTypesForProject(ProjectObjectId As Integer) As List(Of BLServiceTypes) Implements IPropertyInspector.GetAllServiceTypesForProject
        ' All service types available for one project object, from BLServiceTypes.
        Return BLServiceTypes.GetAllServiceTypesForProject(ProjectObjectId)
    End Function

    Public Function GetUnsechduleService(ByVal ProjectObjectId As Integer, ByVal pPIServiceTypeID As Integer) As List(Of BLServiceTypes) Implements IPropertyInspector.GetUnsechduleService
        ' Service types for the project object and one PI service type id. The method name keeps
        ' the contract's spelling.
        Return BLServiceTypes.GetUnsechduleService(ProjectObjectId, pPIServiceTypeID)
    End Function


    Function GetAllServiceTypesPI() As List(Of BLServiceTypesPI) Implements IPropertyInspector.GetAllServiceTypesPI
        ' Takes no arguments and returns the full PI service type list from the business layer.
        Return BLServiceTypesPI.GetAllServiceTypesPI()
    End Function

    Function UpdateProjectServices(ProjectServiceId As Integer, Carga As Integer, IsRelatorio As Boolean) As Long Implements IPropertyInspector.UpdateProjectServices
        ' The contract carries only id, Carga and IsRelatorio, so the fourth business argument is
        ' fixed at 0. For example, (10, 3, True) is forwarded as (10, 3, True, 0).
        Return BLProjectServices.UpdateProjectServices(ProjectServiceId, Carga, IsRelatorio, 0)
    End Function

    Function deleteProjectRelatorioType(ProjectRelatorioType As List(Of BLProjectRelatarioType)) As Boolean Implements IPropertyInspector.deleteProjectRelatorioType
        ' Removes a whole list of relatorio types in one business call and returns one Boolean for
        ' the batch.
        Return BLProjectRelatarioType.deleteProjectRelatorioType(ProjectRelatorioType)
    End Function

#End Region

#Region "Photos Service"


    Function UpdatePhotosServiceWeb(pPhotoNames As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.UpdatePhotosServiceWeb
        ' Photo names arrive as one string together with five context ids: execution, agendamento,
        ' project service, element and zona. The Integer result is passed back unchanged.
        Return BLProjectServiceExecution.UpdatePhotosServiceWeb(pPhotoNames, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
    End Function

    Function UpdatePhotoServices(pEntityPhotos As BLProjectServiceExecution) As Long Implements TELTATRA.ServiceContract.IPropertyInspector.UpdatePhotoServices
        ' Takes a BLProjectServiceExecution entity rather than separate ids, and returns a Long.
        Return BLProjectServiceExecution.UpdatePhotoServices(pEntityPhotos)
    End Function

    Function GetPhotosServices(pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As List(Of BLPhotoManagement) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPhotosServices
        ' Reads photos by the same five context ids UpdatePhotosServiceWeb writes with. The
        ' argument order must stay aligned between the two so reads find what was written.
        Return BLPhotoManagement.GetPhotosServices(pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
    End Function

    Function CheckPhotosDuplicate(pPhotoAttachement As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CheckPhotosDuplicate
        ' Duplicate check for one attachment name within the five-id context. The Integer returned
        ' is the business layer's and is not interpreted here.
        Return BLPhotoManagement.CheckPhotosDuplicate(pPhotoAttachement, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
    End Function

    Public Function DeletePhotoServiceweb(pPhotoAttacementPath As String) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.DeletePhotoServiceweb
        ' Deletes by attachment path, not by id. The path string goes to the business layer as
        ' given.
        Return BLPhotoManagement.DeletePhotoServiceweb(pPhotoAttacementPath)
    End Function

    Public Function InsertPhotoNamesWeb(pPhotoManagement As List(Of TELTATRA.Business.BLPhotoManagement)) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.InsertPhotoNamesWeb
        ' Inserts a list of photo records in one call and returns a single Integer for the batch.
        Return BLPhotoManagement.InsertPhotoNamesWeb(pPhotoManagement)
    End Function

#End Region

#Region "Relatorio Templates"

    Public Function GetPagingServiceTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetPagingServiceTypes
        ' recordCount is ByRef so a paging caller can get the total row count along with the
        ' current page. It reaches the caller only if the business method also writes it by
        ' reference.
        Return BLServiceTypes.GetPagingServiceTypes(pageIndex, pageSize, recordCount, filterCondition, ID_Product)
    End Function

    Function GetAllChecklistIndex(ByVal filter As String, pageIndex As Integer, pageSize As Integer, ByVal jtSorting As String, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetAllChecklistIndex
        ' Same paging pattern as GetPagingServiceTypes, plus a free filter string and a jtSorting
        ' value, all forwarded in the order the business method declares them.
        Return BLServiceTypes.GetAllChecklistIndex(filter, pageIndex, pageSize, jtSorting, recordCount, filterCondition, ID_Product)
    End Function

    Function GetAllRelatorioTemplates() As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetAllRelatorioTemplates
        ' Returns every relatorio template, with no paging or filtering applied here.
        Return BLRelatorioTemplate.GetAllRelatorioTemplates()
    End Function
    ''' <summary>
    ''' Insert the Relatorio Template
    ''' </summary>
    Function InsertRelatorioTemplate(ByVal RelatorioTemplateEntity As BLRelatorioTemplate, ByVal entityServiceType As List(Of BLServiceTypes)) As String Implements IPropertyInspector.InsertRelatorioTemplate
        Try
            ' Any exception from the business layer is rethrown, so the caller never receives a
            ' result string on failure. WebFaultException(Of ExceptionContainer) is caught first
            ' because VB tries catch clauses in order and the general Exception clause would
            ' otherwise take it. Rethrowing the same object keeps its type, so WCF still builds
            ' the HTTP fault from it.
            Return BLRelatorioTemplate.InsertRelatorioTemplate(RelatorioTemplateEntity, entityServiceType)
        Catch Wex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw Wex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Get the Relatorio Template
    ''' </summary>
    Function GetRelatorioTemplate(ByVal RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioTemplate
        ' The template for one id, returned as a list by the business layer.
        Return BLRelatorioTemplate.GetRelatorioTemplate(RelatorioTemplateID)
    End Function

    Function GetRelatorioTemplateWithoutResumo(ByVal RelatorioTemplateID As Long) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioTemplateWithoutResumo
        ' Alternative read of the same template id through a separate business method,
        ' GetRelatorioTemplateWithoutResumo.
        Return BLRelatorioTemplate.GetRelatorioTemplateWithoutResumo(RelatorioTemplateID)
    End Function
    ''' <summary>
    ''' Delete the Relatorio Template
    ''' </summary>
    Function DeleteRelatorioTemplate(ByVal RelatorioTemplateID As Long) As String Implements IPropertyInspector.DeleteRelatorioTemplate
        ' Plain delete that returns a String. DeleteRelatorioTemplateByID below is a separate
        ' operation that returns a Boolean and wraps its call in the rethrowing Try block.
        Return BLRelatorioTemplate.DeleteRelatorioTemplate(RelatorioTemplateID)
    End Function

    ''' <summary>
    ''' Delete the Relatorio Template by ID
    ''' </summary>
    Function DeleteRelatorioTemplateByID(ByVal RelatorioTemplateID As Long) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteRelatorioTemplateByID
        Try
            ' Uses the same catch order as InsertRelatorioTemplate: WebFaultException first, then
            ' any other exception. Both are rethrown, so a failed delete reaches the caller as an
            ' exception, not as False.
            Return BLRelatorioTemplate.DeleteRelatorioTemplateByID(RelatorioTemplateID)
        Catch Wex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw Wex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Update the Relatorio Template
    ''' </summary>
    Function UpdateRelatorioTemplate(ByVal entityRelatorioTemplate As BLRelatorioTemplate, ByVal entityServiceType As List(Of BLServiceTypes)) As String Implements IPropertyInspector.UpdateRelatorioTemplate
        Try
            ' Same rethrowing pattern as insert and delete-by-id. The template entity and its
            ' service type list are updated together in one business call.
            Return BLRelatorioTemplate.UpdateRelatorioTemplate(entityRelatorioTemplate, entityServiceType)
        Catch Wex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw Wex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Select Template Service based on Template Id
    ''' </summary>
    Function GetRelatorioTemplateService(pRelatorioTemplateId As Long) As List(Of BLRelatorioService) Implements TELTATRA.ServiceContract.IPropertyInspector.GetRelatorioTemplateService
        ' Services attached to one template id, returned as BLRelatorioService items.
        Return BLRelatorioService.GetRelatorioTemplateService(pRelatorioTemplateId)
    End Function

    Function GetRelatorioFilterData(ByVal technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ByVal type As String) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioFilterData
        ' Paged read for a technician. recordCount travels back ByRef, and the filterContition and
        ' type strings are forwarded unmodified.
        Return BLRelatorioTemplate.GetRelatorioFilterData(technicianID, pageIndex, pageSize, recordCount, filterContition, type)
    End Function

    Function GetRelatorioAllFilterData(ByVal technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ByVal type As String) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioAllFilterData
        ' Same signature as GetRelatorioFilterData but routed to a separate business method.
        ' Callers choose between them by operation name, since this class adds nothing to tell
        ' them apart.
        Return BLRelatorioTemplate.GetRelatorioAllFilterData(technicianID, pageIndex, pageSize, recordCount, filterContition, type)
    End Function

    Function GetRelatorioTemplateData(ByVal ClientID As Long) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioTemplateData
        ' Templates selected by client id.
        Return BLRelatorioTemplate.GetRelatorioTemplateData(ClientID)
    End Function


#End Region

#Region "Custom Report"
    Function GetPagingCustomReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByVal projectId As Integer, ByVal templateId As Integer) As List(Of BLProjectRelatorio) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPagingCustomReport
        ' Paged custom report rows for one project and template. recordCount is forwarded ByRef as
        ' in the other paging operations.
        Return BLProjectRelatorio.GetPagingCustomReport(pageIndex, pageSize, recordCount, filterCondition, projectId, templateId)
    End Function
    Public Function CheckIsCustomTemplate(templateId As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CheckIsCustomTemplate
        ' Returns an Integer for a template id. The caller reads it as the custom-template result,
        ' with its meaning defined by BLRelatorioTemplate.
        Return BLRelatorioTemplate.CheckIsCustomTemplate(templateId)
    End Function

    Public Function CustomReportData(projectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of CustomReport) Implements TELTATRA.ServiceContract.IPropertyInspector.CustomReportData
        ' Both id lists are passed through as given to CustomReport.CustomReportData. The report
        ' type is built by its own shared method rather than by a BL-prefixed class.
        Return CustomReport.CustomReportData(projectId, objectId, serviceId)
    End Function

#End Region

#Region "Relatorio Default Certificate"
    Function DefaultCertficatePresentIntheTable(ByVal RelaterioId As Long, PIServiceTypeId As Integer, checklistId As Integer) As Boolean Implements IPropertyInspector.DefaultCertficatePresentIntheTable
        ' Boolean lookup on the relatorio, PI service type and checklist triple. The three values
        ' are forwarded positionally in that order.
        Return BLRelatorioTemplate.DefaultCertficatePresentIntheTable(RelaterioId, PIServiceTypeId, checklistId)
    End Function

#End Region

#Region "Default Certificate Mapping"

    Function PIGetCertificateMappingViews() As List(Of BLTemplateMappingGrid) Implements IPropertyInspector.PIGetCertificateMappingViews
        ' A new BLTemplateMappingGrid is created for every call. No mapping state is kept in this
        ' service class between requests.
        Return (New BLTemplateMappingGrid).PIGetCertificateMappingViews()
    End Function

    Function PIGetInvoiceMappingViews() As List(Of BLTemplateMappingGrid) Implements IPropertyInspector.PIGetInvoiceMappingViews
        ' Same pattern with a fresh instance, but reading invoice mapping views instead of
        ' certificate ones.
        Return (New BLTemplateMappingGrid).PIGetInvoiceMappingViews()
    End Function


#End Region

#Region "Relatorio Template Version"

    Function GetRelatorioTemplateVersion(ByVal RelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion) Implements IPropertyInspector.GetRelatorioTemplateVersion
        ' All versions stored for one template id.
        Return BLRelatorioTemplateVersion.GetRelatorioTemplateVersion(RelatorioTemplateId)
    End Function

    ''' <summary>
    ''' Insert the Relatorio Template version
    ''' </summary>
    Function InsertRelatorioTemplateVersion(ByVal RelatorioTemplateVersion As BLRelatorioTemplateVersion) As String Implements IPropertyInspector.InsertRelatorioTemplateVersion
        ' Inserts one template version and returns the business layer's string.
        Return BLRelatorioTemplateVersion.InsertRelatorioTemplateVersion(RelatorioTemplateVersion)
    End Function
    ''' <summary>
    ''' Update the main template version
    ''' </summary>
    Function UpdateRelatorioMainTemplateVersion(ByVal entity As BLRelatorioTemplateVersion, pTemplateVersionId As Integer) As String Implements IPropertyInspector.UpdateRelatorioMainTemplateVersion
        ' The entity and a separate pTemplateVersionId go together. Which version row is changed
        ' is decided by the business method from these two values.
        Return BLRelatorioTemplateVersion.UpdateRelatorioMainTemplateVersion(entity, pTemplateVersionId)
    End Function

    Function GetMainVersionids(pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion) Implements IPropertyInspector.GetMainVersionids
        ' Version ids for one template, returned as full BLRelatorioTemplateVersion items.
        Return BLRelatorioTemplateVersion.GetMainVersionids(pRelatorioTemplateId)
    End Function

    Public Function GetMainTemplateMaximum() As Integer Implements IPropertyInspector.GetMainTemplateMaximum
        ' Calls the shared business method without parentheses, which VB allows for a
        ' parameterless call. The Integer it yields is returned as is.
        Return BLRelatorioTemplateVersion.GetMainTemplateMaximum
    End Function

    Public Function GetMainTemplateVersionId(ByVal MainTemplateId As Integer) As Integer Implements IPropertyInspector.GetMainTemplateVersionId
        ' Maps a main template id to a version id, both Integers.
        Return BLRelatorioTemplateVersion.GetMainTemplateVersionId(MainTemplateId)
    End Function


    Public Function GetDocumentMainVersion(pRelatorioTemplateVersionId As Integer) As String Implements TELTATRA.ServiceContract.IPropertyInspector.GetDocumentMainVersion
        ' Returns a String for a version id, produced by GetDocumentMainVersion in the business
        ' layer.
        Return BLRelatorioTemplateVersion.GetDocumentMainVersion(pRelatorioTemplateVersionId)
    End Function

#End Region

#Region "Relatorio Sub Templates"

    Function GetAllRelatorioSubTemplates() As List(Of BLRelatorioSubTemplate) Implements IPropertyInspector.GetAllRelatorioSubTemplates
        ' Every sub-template, unfiltered.
        Return BLRelatorioSubTemplate.GetAllRelatorioSubTemplates()
    End Function
    Function GetServiceExecutionSubTemplates() As List(Of BLRelatorioSubTemplate) Implements IPropertyInspector.GetServiceExecutionSubTemplates
        ' A separate list of sub-templates taken from a different business method,
        ' GetServiceExecutionSubTemplates.
        Return BLRelatorioSubTemplate.GetServiceExecutionSubTemplates()
    End Function
    Function InsertRelatorioSubTemplate(ByVal projectRelatorioSubTemplate As BLRelatorioSubTemplate) As String Implements IPropertyInspector.InsertRelatorioSubTemplate
        ' Inserts one sub-template and returns the business layer's string.
        Return BLRelatorioSubTemplate.InsertRelatorioSubTemplate(projectRelatorioSubTemplate)
    End Function

    Function GetRelatorioSubTemplate(ByVal RelatorioSubTemplateID As Long) As List(Of BLRelatorioSubTemplate) Implements IPropertyInspector.GetRelatorioSubTemplate
        ' The contract supplies only the id, so the second business argument is passed as Nothing.
        Return BLRelatorioSubTemplate.GetRelatorioSubTemplate(RelatorioSubTemplateID, Nothing)
    End Function

    Function UpdateRelatorioSubTemplate(ByVal projectRelatorioSubTemplate As BLRelatorioSubTemplate) As String Implements IPropertyInspector.UpdateRelatorioSubTemplate
        ' Updates one sub-template entity and returns the business string.
        Return BLRelatorioSubTemplate.UpdateRelatorioSubTemplate(projectRelatorioSubTemplate)
    End Function

    Function DeleteRelatorioSubTemplate(ByVal RelatorioSubTemplateID As Long) As String Implements IPropertyInspector.DeleteRelatorioSubTemplate
        ' Deletes a sub-template by id and returns the business string.
        Return BLRelatorioSubTemplate.DeleteRelatorioSubTemplate(RelatorioSubTemplateID)
    End Function

    Function GetRelatorioTemplatesBasedRelatorioType(ByVal ProjectObjectId As Integer) As List(Of BLRelatorioSubTemplate) Implements IPropertyInspector.GetRelatorioTemplatesBasedRelatorioType
        ' Sub-templates selected by project object id.
        Return BLRelatorioSubTemplate.GetRelatorioTemplatesBasedRelatorioType(ProjectObjectId)
    End Function

    Function GetRelatorioObjectBasedRelatotioType(ByVal ProjectServiceId As Integer) As List(Of BLRelatorioSubTemplate) Implements IPropertyInspector.GetRelatorioObjectBasedRelatotioType
        ' Sub-templates selected by project service id. The method name keeps the contract's
        ' spelling.
        Return BLRelatorioSubTemplate.GetRelatorioObjectBasedRelatotioType(ProjectServiceId)
    End Function

#End Region

#Region "Relatorio Sub Template Version"


    Function GetAllRelatorioSubTemplateVersions(ByVal RelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion) Implements IPropertyInspector.GetAllRelatorioSubTemplateVersions
        ' All versions of one sub-template.
        Return BLRelatorioSubTemplateVersion.GetAllRelatorioSubTemplateVersions(RelatorioSubTemplateId)
    End Function

    Function InsertRelatorioSubTemplateVersion(ByVal RelatorioSubTemplateVersion As BLRelatorioSubTemplateVersion) As String Implements IPropertyInspector.InsertRelatorioSubTemplateVersion
        ' Inserts one sub-template version and returns the business layer's string.
        Return BLRelatorioSubTemplateVersion.InsertRelatorioSubTemplateVersion(RelatorioSubTemplateVersion)
    End Function

    ''' <summary>
    ''' Update the sub template version
    ''' </summary>
    Function UpdateRelatorioSubTemplateVersion(ByVal entity As BLRelatorioSubTemplateVersion, pTemplateVersionId As Integer) As String Implements IPropertyInspector.UpdateRelatorioSubTemplateVersion
        ' As with the main template version update, the entity and pTemplateVersionId together
        ' determine which row the business layer changes.
        Return BLRelatorioSubTemplateVersion.UpdateRelatorioSubTemplateVersion(entity, pTemplateVersionId)
    End Function

    Function GetVersionId(pRelatorioSubTemplateId As Integer) As List(Of BLRelatorioSubTemplateVersion) Implements IPropertyInspector.GetVersionId
        ' Despite the singular name, this returns a list of version entities for the sub-template.
        Return BLRelatorioSubTemplateVersion.GetVersionId(pRelatorioSubTemplateId)
    End Function
    Function GetSubTemplateMaximim() As Integer Implements IPropertyInspector.GetSubTemplateMaximim
        ' Parameterless Integer read from BLRelatorioSubTemplateVersion. The name keeps the
        ' contract's spelling.
        Return BLRelatorioSubTemplateVersion.GetSubTemplateMaximim()
    End Function
    Function GetSubTemplateVersionId(ByVal SubTemplateId As Integer) As Integer Implements IPropertyInspector.GetSubTemplateVersionId
        ' Maps a sub-template id to a version id.
        Return BLRelatorioSubTemplateVersion.GetSubTemplateVersionId(SubTemplateId)
    End Function

    Public Function GetDocumentSubVersion(pRelatorioSubTemplateVersionId As Integer) As String Implements TELTATRA.ServiceContract.IPropertyInspector.GetDocumentSubVersion
        ' Returns a String for a sub-template version id, mirroring GetDocumentMainVersion for
        ' main templates.
        Return BLRelatorioSubTemplateVersion.GetDocumentSubVersion(pRelatorioSubTemplateVersionId)
    End Function

#End Region

#Region "Element Mappping"

    Function GetElementsForMapping(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer) As List(Of BLGetElementsForMappping) Implements IPropertyInspector.GetElementsForMapping
        ' Elements for mapping, selected by project and project object.
        Return BLGetElementsForMappping.GetElementsForMapping(ProjectId, ProjectObjectId)
    End Function

    Function GetElementsForMappingService(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer, ByVal SubTemplateId As Integer) As List(Of BLGetElementsForMappping) Implements IPropertyInspector.GetElementsForMappingService
        ' Adds SubTemplateId to the same pair, matching the extra argument used by
        ' GetProjectServiceExecutionService.
        Return BLGetElementsForMappping.GetElementsForMappingService(ProjectId, ProjectObjectId, SubTemplateId)
    End Function

#End Region

#Region "Relatorio Mapping"
    Public Function GetRelatorioMappingViews() As List(Of BLTemplateMappingGrid) Implements IPropertyInspector.GetRelatorioMappingViews
        ' A fresh BLTemplateMappingGrid instance serves each call, as in the certificate and
        ' invoice mapping views.
        Return (New BLTemplateMappingGrid).GetRelatorioMappingViews()
    End Function

    Public Function PIGetRelatorioMappingViews() As List(Of BLTemplateMappingGrid) Implements IPropertyInspector.PIGetRelatorioMappingViews
        ' PI variant of the relatorio mapping views, again on a new instance per call.
        Return (New BLTemplateMappingGrid).PIGetRelatorioMappingViews()
    End Function

#End Region
   
#Region "Report Merge"

    Public Function GetTemplateMerge(MergId As Integer) As List(Of BLMastTemplateMerge) Implements TELTATRA.ServiceContract.IPropertyInspector.GetTemplateMerge
        ' Merge header rows for one merge id.
        Return BLMastTemplateMerge.GetTemplateMerge(MergId)
    End Function
    Public Function GetTemplateMergeDetails(MergeId As Integer) As List(Of BLMastTemplateMergeDetail) Implements TELTATRA.ServiceContract.IPropertyInspector.GetTemplateMergeDetails
        ' Detail rows for the same merge id, read through the detail class.
        Return BLMastTemplateMergeDetail.GetTemplateMergeDetails(MergeId)
    End Function
    Public Function InsertTemplateMergeDetails(lstTemplateDet As List(Of BLMastTemplateMergeDetail), hTemplateDesc As String, CreatedBy As Integer, aMergId As Integer) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.InsertTemplateMergeDetails
        ' The detail list, description, creator id and merge id go in one call. The Integer
        ' returned is the business layer's.
        Return BLMastTemplateMergeDetail.InsertTemplateMergeDetails(lstTemplateDet, hTemplateDesc, CreatedBy, aMergId)
    End Function
    Public Function DeleteTemplateMerge(MergeId As Integer) As Long Implements TELTATRA.ServiceContract.IPropertyInspector.DeleteTemplateMerge
        ' The delete is handled by BLMastTemplateMergeDetail, not BLMastTemplateMerge. The Long it
        ' returns is passed back unchanged.
        Return BLMastTemplateMergeDetail.DeleteTemplateMerge(MergeId)
    End Function
    Public Function chkDuplicateTemplateMerge(MergDesc As String, MergId As Integer) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.chkDuplicateTemplateMerge
        ' Duplicate check on a description plus merge id. The Boolean comes straight from
        ' BLMastTemplateMerge.
        Return BLMastTemplateMerge.chkDuplicateTemplateMerge(MergDesc, MergId)
    End Function

#End Region

#Region "Relatorio Info"

    Function GetRelatorioInfo(ByVal ProjectObjectId As Integer, ByVal ProjectRelatorioId As Integer) As List(Of BLRelatorioInfo) Implements IPropertyInspector.GetRelatorioInfo
        ' Relatorio info selected by project object and project relatorio ids.
        Return BLRelatorioInfo.GetRelatorioInfo(ProjectObjectId, ProjectRelatorioId)
    End Function
    Public Function PIGetRelatorioInfo(p_ReportgenId As Long) As List(Of BLReportMappingNew) Implements IPropertyInspector.PIGetRelatorioInfo
        ' Uses a new BLReportMappingNew instance per call and a Long report generation id.
        Return (New BLReportMappingNew).PIGetRelatorioInfo(p_ReportgenId)
    End Function

#End Region

#Region "Internal Messaging"

    Public Function InsertInternalMessagingDetails(ByVal entityInternalMessage As BLInternalMessaging, ByVal entityTranGroupMembers As List(Of BLInternalMessagingGroupMembers)) As String Implements IPropertyInspector.InsertInternalMessagingDetails
        ' The message and its group member list are inserted through one call on a new instance,
        ' so the two are handed to the business layer together.
        Return (New BLInternalMessaging).InsertInternalMessagingDetails(entityInternalMessage, entityTranGroupMembers)
    End Function
    Public Function GetRecordForLoginUser(ByVal LoginUserId As Integer) As List(Of BLFilterInternalMessage) Implements IPropertyInspector.GetRecordForLoginUser
        ' Messages for the logged-in user, read on a fresh instance.
        Return (New BLFilterInternalMessage).GetRecordForLoginUser(LoginUserId)
    End Function
    Public Function GetReadorUnreadMessage(ByVal isMessageRead As Boolean, ByVal LoginUserId As Integer) As List(Of BLFilterInternalMessage) Implements IPropertyInspector.GetReadorUnreadMessage
        ' The Boolean chooses read or unread messages for the same user.
        Return (New BLFilterInternalMessage).GetReadorUnreadMessage(isMessageRead, LoginUserId)
    End Function
    Public Function GetCountForUnReadMessage(ByVal LoginUserId As Integer) As Integer Implements IPropertyInspector.GetCountForUnReadMessage
        ' Unread count as an Integer for the user.
        Return (New BLFilterInternalMessage).GetCountForUnReadMessage(LoginUserId)
    End Function
    Public Function UpdateInboxMessage(ByVal Employeeid As List(Of Integer), ByVal Groupid As List(Of Integer), ByVal isReceiverdelete As Boolean, ByVal MarkUnread As Integer) As String Implements IPropertyInspector.UpdateInboxMessage
        ' Two id lists, a delete flag and an Integer MarkUnread are forwarded in one call, so a
        ' batch of inbox rows is changed together.
        Return (New BLFilterInternalMessage).UpdateInboxMessage(Employeeid, Groupid, isReceiverdelete, MarkUnread)
    End Function
    Public Function LoadValuetoControls(ByVal Employeeid As Integer, ByVal Groupid As Integer) As List(Of BLFilterInternalMessage) Implements IPropertyInspector.LoadValuetoControls
        ' Loads message details for one employee and group pair.
        Return (New BLFilterInternalMessage).LoadValuetoControls(Employeeid, Groupid)
    End Function

    
#End Region

#Region "Internal Sent Message"

    Public Function GetMessageForSentMessage(ByVal LoginUserId As Integer) As List(Of BLFilterSentMessage) Implements IPropertyInspector.GetMessageForSentMessage
        ' Sent messages for the logged-in user.
        Return (New BLFilterSentMessage).GetMessageForSentMessage(LoginUserId)
    End Function
    Public Function GetEmployeeForGroupId(ByVal groupid As Integer) As List(Of BLFilterSentMessage) Implements IPropertyInspector.GetEmployeeForGroupId
        ' Employees belonging to one group id.
        Return (New BLFilterSentMessage).GetEmployeeForGroupId(groupid)
    End Function
    Public Function LoadSentMessage(ByVal Groupid As Integer) As List(Of BLFilterInternalMessage) Implements IPropertyInspector.LoadSentMessage
        ' Runs on BLFilterSentMessage but returns BLFilterInternalMessage items.
        Return (New BLFilterSentMessage).LoadSentMessage(Groupid)
    End Function
    Public Function GetClientForSentMessage() As List(Of BLClients) Implements IPropertyInspector.GetClientForSentMessage
        ' Client list for the sent-message screen, with no arguments.
        Return (New BLFilterSentMessage).GetClientForSentMessage()
    End Function
    Public Function FilteredSentMessage(IsToUser As Boolean, IsSubject As Boolean, IsMessage As Boolean, ClientId As Integer, ProjectId As Integer, Status As String, SearchText As String, LoginUserId As Integer) As List(Of BLFilterInternalMessage) Implements IPropertyInspector.FilteredSentMessage
        ' Three Booleans select which fields SearchText is matched against. All eight values are
        ' forwarded by position, so their order must match the business method.
        Return (New BLFilterSentMessage).FilteredSentMessage(IsToUser, IsSubject, IsMessage, ClientId, ProjectId, Status, SearchText, LoginUserId)
    End Function
    Public Function UpdateSentMessage(ByVal Groupid As List(Of Integer)) As String Implements IPropertyInspector.UpdateSentMessage
        ' Updates sent messages through BLFilterInternalMessage for a list of group ids.
        Return (New BLFilterInternalMessage).UpdateSentMessage(Groupid)
    End Function
    Public Function UpdateStatus(ByVal employeeid As Integer, ByVal groupid As Integer, ByVal status As String) As String Implements IPropertyInspector.UpdateStatus
        ' Sets the status string for one employee and group pair.
        Return (New BLFilterInternalMessage).UpdateStatus(employeeid, groupid, status)
    End Function

    

#End Region

#Region "Setup"
    Function InsertSetup(ByVal setupEntity As BLSetup, ByVal setupId As Integer) As String Implements IPropertyInspector.InsertSetup
        ' Routed to BLSetup.setupInsert with both the entity and setupId. What the id selects is
        ' decided in that method.
        Return BLSetup.setupInsert(setupEntity, setupId)
    End Function
    Public Function GetSetupData() As List(Of BLSetup) Implements IPropertyInspector.GetSetupData
        ' Returns the stored setup records.
        Return BLSetup.GetSetupData()
    End Function
#End Region

#Region "Bookmark"
    ''' <summary>
    ''' Get the all the Bookmark
    ''' </summary>
    ''' <returns>List of BookMark</returns>
    Public Function GetAllBookMark() As List(Of BLBookMarkMaster) Implements IPropertyInspector.GetAllBookMark
        ' A new BLBookMarkMaster instance per call. The parameterless method is invoked without
        ' parentheses.
        Return (New BLBookMarkMaster).GetAllBookMark
    End Function
    ''' <summary>
    ''' Insert the Bookmark
    ''' </summary>
    Public Function InsertBookMark(ByVal BookMarkEntity As BLBookMarkMaster) As String Implements IPropertyInspector.InsertBookMark
        ' Inserts through a fresh instance and returns the business string.
        Return (New BLBookMarkMaster).InsertBookMark(BookMarkEntity)
    End Function
    ''' <summary>
    ''' Update the Bookmark
    ''' </summary>
    Public Function UpdateBookMark(ByVal BookMarkEntity As BLBookMarkMaster) As String Implements IPropertyInspector.UpdateBookMark
        ' Updates through a fresh instance and returns the business string.
        Return (New BLBookMarkMaster).UpdateBookMark(BookMarkEntity)
    End Function
    ''' <summary>
    ''' Get  the Bookmark by id
    ''' </summary>
    ''' <param name="BookMarkId">BookMark Id</param>
    ''' <returns>List of BookMark</returns>
    Public Function GetBookMark(ByVal BookMarkId As Long) As List(Of BLBookMarkMaster) Implements IPropertyInspector.GetBookMark
        ' A single id still yields a list.
        Return (New BLBookMarkMaster).GetBookMark(BookMarkId)
    End Function
    ''' <summary>
    ''' Delete the Bookmark
    ''' </summary>
    ''' <param name="BookMarkId">BookMark Id</param>
    Public Function DeleteBookMark(ByVal BookMarkId As Long) As String Implements IPropertyInspector.DeleteBookMark
        ' Returns the business layer's string for the delete.
        Return (New BLBookMarkMaster).DeleteBookMark(BookMarkId)
    End Function
    ''' <summary>
    ''' Filter the Bookmark by Description
    ''' </summary>
    ''' <param name="description">Description</param>
    ''' <returns>List of Bookmark</returns>
    Public Function FilterBookMark(ByVal description As String) As List(Of BLBookMarkMaster) Implements IPropertyInspector.FilterBookMark
        ' The description text is passed unchanged to the business filter.
        Return (New BLBookMarkMaster).FilterBookMark(description)
    End Function
    ''' <summary>
    ''' Check Duplication for BookMark
    ''' </summary>
    ''' <param name="description">Description</param>
    ''' <returns>count of BookMark</returns>
    Public Function CheckDuplicationForBookMark(ByVal description As String, ByVal BookMarkId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForBookMark
        ' BookMarkId is passed along with the description, so the business method can tell an
        ' existing bookmark from a new one when counting duplicates.
        Return (New BLBookMarkMaster).CheckDuplicationForBookMark(description, BookMarkId)
    End Function
    ''' <summary>
    ''' Gets the Pageing data of Bookmark
    ''' </summary>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    ''' <param name="filterContition">filterContition</param>
    ''' <param name="Sorting">Sorting</param>
    Public Function GetBookMarkMasterPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal Sorting As String) As List(Of BLBookMarkMaster) Implements IPropertyInspector.GetBookMarkMasterPagingData
        ' The paging values and the sort string are forwarded in order, and recordCount is
        ' returned ByRef as in the other paging operations.
        Return (New BLBookMarkMaster).GetBookMarkMasterPagingData(pageIndex, pageSize, recordCount, filterContition, Sorting)
    End Function
#End Region
End Class
