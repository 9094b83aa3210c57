Namespace TaskManager
    ''' A note of one of a project's (entity's) tasks, with the task's title, status and object.
    Public Class ProjectTaskDetails
        Inherits TaskDetails
        Property TaskTitle As String
        Property StatusType As String
        Property ScheduleCode As String
        Property ObjectName As String

        Function GetProjectTaskDetails(projectId As Long) As List(Of ProjectTaskDetails)
            Return DataHelper.Query(Of ProjectTaskDetails)("SELECT d.*, t.Title AS TaskTitle, t.StatusType, t.ScheduleCode, t.ObjectName FROM TM_TaskDetails d JOIN TM_TaskView t ON t.ID = d.ID_TM_Task WHERE t.ProjectId = ? AND ifnull(d.ParentId, 0) = 0 ORDER BY d.ID", projectId)
        End Function
    End Class
End Namespace
