Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Every method marked OperationContract below is a separate WCF operation; operation names
    ''' must be unique within the contract, so adding an overload of an existing name needs its own
    ''' Name in the attribute, or the contract cannot be loaded.
    ''' </summary>
    <ServiceContract()>
    Public Interface ITaskManager
        ''' <summary>
        ''' The Optional defaults hold only for callers compiled against this interface; WSDL
        ''' carries no default values, so a proxy generated from metadata has no defaults and the
        ''' caller supplies each argument.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskManager(technicianId As Integer, task As Global.TaskManager.Task, taskDetails As Global.TaskManager.TaskDetails, imageData As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task
        ''' <summary>
        ''' Takes a list of notes for one task and no separate imageData argument, so any image has
        ''' to travel inside each TaskDetails.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskList(technicianId As Integer, task As Global.TaskManager.Task, taskDetails As List(Of Global.TaskManager.TaskDetails), Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task
        ''' <summary>
        ''' The task argument is sent by value, so anything the service sets on it, such as a new
        ''' ID, reaches the caller only through the returned Task.
        ''' </summary>
        <OperationContract()>
        Function SaveTask(technicianId As Integer, task As Global.TaskManager.Task, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Global.TaskManager.Task
        ''' <summary>
        ''' ErrorMessage is ByRef, so WCF carries it both ways and the caller reads the service's
        ''' message from it after the call. The tasks come as generic CustomDictionary items rather
        ''' than a typed Task. The two ids here are plain Long, not nullable as on Task.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskManagerList(clientId As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, ID_PI_ChecklistExecutionDetails As Long, AgendamentorId_CH_tblAgendamentor As Long, lstTask As List(Of PI.Entity.CustomDictionary), taskDetails As List(Of Global.TaskManager.TaskDetails), ByRef ErrorMessage As String, Optional EntityId As Long = 0, Optional ProductId As Integer = 0, Optional latitude As Double = 0, Optional longitude As Double = 0) As Global.TaskManager.Task
        ''' <summary>
        ''' verticalId is Long here but Integer in the save operations, so a value shared with those
        ''' must stay within Integer range.
        ''' </summary>
        <OperationContract()>
        Function GetTaskInfoByID(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, taskId As Long, executionDetailsID As Long, businessVerticalId As Integer, userId As Integer, Optional activityId As Long = 0, Optional entityId As Long = 0, Optional isIPAD As Boolean = False) As PI.Entity.Task.Task
        ''' <summary>
        ''' recordCount is ByRef, so a total can come back alongside the returned list, and the
        ''' value the caller passes in is also sent to the service.
        ''' </summary>
        <OperationContract()>
        Function GetTaskListByScheduleId(clientId As Integer, languageId As Integer, verticalId As Long, scheduleId As Integer, attFamily As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer, Optional userId As Long = 0) As List(Of PI.Entity.Task.Task)
        ''' <summary>
        ''' Returns only a Long and not the saved note; a caller that needs the stored note has to
        ''' read it again, for example with GetTaskDetailsById.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskDetail(technicianId As Integer, taskDetails As Global.TaskManager.TaskDetails, imageData As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Long
        ''' <summary>
        ''' Gives one Boolean for the whole list, so the caller cannot tell which of the notes were
        ''' stored.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskDetailList(technicianId As Integer, taskDetails As List(Of Global.TaskManager.TaskDetails), Optional clientID As Integer = 0, Optional languageId As Integer = 0, Optional verticalId As Integer = 0) As Boolean
        ''' <summary>
        ''' The parameter name becomes the message element name in WCF, so renaming it, spelling
        ''' included, breaks clients built against the current name.
        ''' </summary>
        <OperationContract()>
        Function DeleteTaskManager(technicianId As Integer, checklistExecutionDetatisId As Long) As Boolean
        <OperationContract()>
        Function DeleteTaskDetail(technicianId As Integer, taskId As Long) As Boolean
        <OperationContract()>
        Function GetTaskDetailsById(Id As Long) As Global.TaskManager.TaskDetails
        ''' <summary>
        ''' The result is Integer here, while SaveTaskDetail returns a Long for a note.
        ''' </summary>
        <OperationContract()>
        Function SaveOrUpdateTaskManagerDetails(task As Global.TaskManager.TaskDetails, imageData As String) As Integer
        <OperationContract()>
        Function GetTaskManager(clientId As Integer, verticalId As Integer, executionDetailsId As Long) As Global.TaskManager.Task
        ''' <summary>
        ''' Returns a list even though a single executionDetailsId is passed, so callers must handle
        ''' an empty list.
        ''' </summary>
        <OperationContract()>
        Function GetTaskManagerHeader(clientId As Integer, verticalId As Integer, businessVerticalsId As Long, executionDetailsId As Long) As List(Of Global.TaskManager.TaskHeader)
        <OperationContract()>
        Function GetListTaskManager(clientId As Integer, verticalId As Integer, ScheduleId As Long) As List(Of Global.TaskManager.Task)
        <OperationContract()>
        Function GetTaskById(executionDetailsID As Long, taskId As Long, businessVerticalId As Long) As Global.TaskManager.Task
        <OperationContract()>
        Function DeleteTaskById(taskId As Long) As Boolean
        ''' <summary>
        ''' Has the same parameter list as DeleteTaskDetail; only the distinct name lets WCF expose
        ''' both.
        ''' </summary>
        <OperationContract()>
        Function DeleteTaskDetailById(technicianId As Integer, taskId As Long) As Boolean
        ''' <summary>
        ''' These paging operations take pageIndex before pageSize, while GetTaskListByScheduleId
        ''' and GetAllTaskManagerList take pageSize first. Both are Integer, so swapping them at a
        ''' call site still compiles.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskManagerListPaging(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Global.TaskManager.Task)
        <OperationContract()>
        Function GetAllSubTasksListPaging(ClientId As Integer, VerticalId As Long, taskId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Global.TaskManager.Task)
        ''' <summary>
        ''' Takes the same inputs as GetAllSubTasksListPaging but returns a String instead of a
        ''' typed list.
        ''' </summary>
        <OperationContract()>
        Function GetAllSubTasksListPagingFO(ClientId As Integer, VerticalId As Long, taskId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetAllTaskManagerListByScheduleId(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, Optional userId As Long = 0) As String
        <OperationContract()>
        Function GetEntityTaskManagerList(ClientId As Integer, VerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As String
        <OperationContract()>
        Function GetAllTaskManagerListPagingIPAD(ClientId As Integer, VerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        ''' <summary>
        ''' scheduleId is a List(Of Integer) here, unlike the single Integer of
        ''' GetAllTaskManagerListPagingIPAD, so several schedules go in one call.
        ''' </summary>
        <OperationContract()>
        Function GetAllScheduleTaskManagerListPagingIPAD(ClientId As Integer, VerticalId As Long, scheduleId As List(Of Integer), filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        ''' <summary>
        ''' StartDate and EndDate are Strings, so the contract does no Date checking and their
        ''' format is whatever the service parses.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskManagerList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleID As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        ''' <summary>
        ''' The filters come as one PI.Business.BaseFilters object instead of filterCondition and
        ''' date strings. Under WCF's default DataContractSerializer, sending a subclass in its
        ''' place fails unless that subclass is declared as a known type.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskManagerLists(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleID As Integer, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer, taskFilters As PI.Business.BaseFilters) As String
        <OperationContract()>
        Function GetAllOpenNCLists(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, checklistId As Long, objectId As Long, productId As Integer, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer, taskFilters As PI.Business.BaseFilters) As String
        ''' <summary>
        ''' recordCount comes last here, after taskFilters, while in GetAllTaskManagerLists and
        ''' GetAllOpenNCLists it comes before the filters.
        ''' </summary>
        <OperationContract()>
        Function GetTaskListbyProjectId(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, pageSize As Integer, pageIndex As Integer, taskFilters As PI.Business.BaseFilters, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetAllTaskManagerListBO(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleID As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        ''' <summary>
        ''' entityId and objectId are Strings in this variant, where GetAllTaskManagerList and
        ''' GetAllTaskManagerListBO take Long.
        ''' </summary>
        <OperationContract()>
        Function GetAllTaskManagerListCP(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As String, objectId As String, scheduleID As Integer, filterCondition As String, StartDate As String, EndDate As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
        <OperationContract()>
        Function GetAllTaskDetails(Id As Integer) As List(Of Global.TaskManager.TaskDetails)
        ''' <summary>
        ''' ProjectID is Integer although Task.ProjectId is Long, so a project id above Integer
        ''' range cannot be sent here.
        ''' </summary>
        <OperationContract()>
        Function GetProjectTaskDetailsById(ProjectID As Integer) As List(Of Global.TaskManager.ProjectTaskDetails)
        ''' <summary>
        ''' Returns only success or failure, unlike SaveTaskDetail, which returns a Long.
        ''' </summary>
        <OperationContract()>
        Function SaveTaskDetails(taskdetails As Global.TaskManager.TaskDetails) As Boolean
    End Interface
End Namespace
