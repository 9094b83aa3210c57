Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The task type's workflow set for the inspection, else the entity, else the product, else the general one.
        Function GetTaskWorflowExecution(taskTypeId As Integer, productId As Integer, entityId As Long, scheduleId As Long, clientId As Integer, verticalId As Integer) As PI.Entity.TaskWorkflowExecution
            Return DataHelper.QueryFirst(Of PI.Entity.TaskWorkflowExecution)("SELECT * FROM TaskWorkflowExecution WHERE TaskTypeId = ? AND ClientId = ? AND VerticalId = ? AND ProductId IN (0, ?) AND EntityId IN (0, ?) AND ScheduleId IN (0, ?) " &
                "ORDER BY ScheduleId DESC, EntityId DESC, ProductId DESC LIMIT 1", taskTypeId, clientId, verticalId, productId, entityId, scheduleId)
        End Function

        ''' The task's workflow steps given to the user.
        Function GetTaskWorflowExecutionByUserId(taskId As Long, loggedInUserId As Integer) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
            Return DataHelper.Query(Of PI.Entity.TaskWorkflowExecutionDetails)("SELECT * FROM TaskWorkflowExecutionDetails WHERE TaskId = ? AND UserId = ? ORDER BY TaskWorkflowExecutionDetailsId", taskId, loggedInUserId)
        End Function

        ''' The task's steps of the workflow activity; isDefault: only its default steps.
        Function GetTaskWorflowExecution(workflowActivityId As Long, taskId As Long, isDefault As Boolean) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
            Return DataHelper.Query(Of PI.Entity.TaskWorkflowExecutionDetails)("SELECT * FROM TaskWorkflowExecutionDetails WHERE WorkflowActivityId = ? AND TaskId = ? AND (NOT ? OR IsDefault) ORDER BY TaskWorkflowExecutionDetailsId", workflowActivityId, taskId, isDefault)
        End Function

        ''' The users set for the entity's product (isEntityProduct), else for the entity and product of the inspection's object.
        Function GetEntityProductUserslist(entityId As Long, productId As Integer, isEntityProduct As Boolean, scheduleId As Long) As List(Of PI.Entity.EntityProductUsersList)
            Return DataHelper.Query(Of PI.Entity.EntityProductUsersList)("SELECT u.UserId, u.UserName, u.EmployeeName, p.EntityID AS EntityId, p.ProductID AS ProductId FROM EntityProduct p JOIN Users u ON u.UserId = p.UserId " &
                "LEFT JOIN Schedule s ON s.scheduleId = ? LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE p.EntityID = CASE WHEN ? THEN ? ELSE o.entityId END AND p.ProductID = CASE WHEN ? THEN ? ELSE s.productId END ORDER BY u.EmployeeName, u.UserId",
                scheduleId, isEntityProduct, entityId, isEntityProduct, productId)
        End Function

        Private Const WorkOrders As String = "SELECT s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, s.status AS Status, s.establishmentId AS EstablishmentId, o.establishmentName AS ObjectName, s.productId AS ProductId " &
            "FROM Schedule s LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.clientId = ? AND ? IN (0, s.establishmentId) AND ifnull(s.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ?"

        ''' The client's inspections (of the object, where one is given) as work orders.
        Function GetAllWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, establishmentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.WorkOrderList)
            Return DataHelper.Page(Of PI.Entity.WorkOrderList)(WorkOrders, pageIndex, pageSize, recordCount, "ScheduleId", clientId, establishmentId, DataHelper.Contains(filterCondition))
        End Function

        ''' As GetAllWorkOrderList, those with a date, in date order.
        Function GetAllScheduledWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, establishmentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.WorkOrderList)
            Return DataHelper.Page(Of PI.Entity.WorkOrderList)(WorkOrders & " AND s.scheduleDate NOT NULL", pageIndex, pageSize, recordCount, "ScheduleDate", clientId, establishmentId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
