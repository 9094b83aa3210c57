Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The plan's values per user (userId 0: every user's).
        Function GetPIBudgetPlanValuesByID(userId As Integer, budgetPlanId As Integer) As DataTable
            Return DataHelper.Table("SELECT * FROM BudgetPlanValues WHERE ID_PI_BudgetPlan = ? AND ? IN (0, UserId) ORDER BY UserId", budgetPlanId, userId)
        End Function

        ''' Saves the plan (new while its id is 0); returns its id, 0 where a plan of the same name, year and quarter exists.
        Function SaveMonthlyCommissionBudgetPlans(budgetPlanDetails As TELTATRA.Business.BudgetPlans) As Integer
            If New TELTATRA.Business.BLBudgetPlans().CheckDuplicateRecords(budgetPlanDetails.ID_PI_BudgetPlan, budgetPlanDetails.CommissionPlan, budgetPlanDetails.Year, budgetPlanDetails.Quarter) > 0 Then Return 0
            Return CInt(DataHelper.Save("BudgetPlans", budgetPlanDetails))
        End Function

        Function GetMonthlyCommissionPIBudgetPlanValues(year As Integer, month As Integer) As DataTable
            Return DataHelper.Table("SELECT p.CommissionPlan, v.* FROM BudgetPlanValues v JOIN BudgetPlans p ON p.ID_PI_BudgetPlan = v.ID_PI_BudgetPlan WHERE p.Year = ? AND p.Month = ? ORDER BY p.CommissionPlan, v.UserId", year, month)
        End Function
    End Class
End Namespace
Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The client's inspections within the filters (0 or empty: any), newest first; completed ones only when isShowClosedInspection, ones held on a device only when showDownloadedInspection.
        Function GetAllInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, productId As Integer, checklistId As Integer, requestTypeId As Long, onlyUserInspections As Boolean,
                                       startDate As String, endDate As String, isShowClosedInspection As Boolean, filterCondition As String, pageSize As Integer, pageIndex As Integer, showDownloadedInspection As Boolean, parentScheduleId As Long, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT s.*, o.establishmentName, o.entityId, e.entityName FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId LEFT JOIN Entity e ON e.entityId = o.entityId " &
                "WHERE s.clientId = ? AND s.verticalId = ? AND ? IN (0, s.inspectorId) AND (NOT ? OR ? IN (0, s.inspectorId)) AND ? IN (0, o.entityId) AND ? IN (0, s.establishmentId) AND ? IN (0, s.productId) AND ? IN (0, s.checklistId) AND ? IN (0, s.requestTypeId) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)) AND (? OR ifnull(s.status, '') <> 'Completed') AND (? OR ifnull(s.IsDownloaded, 0) = 0) " &
                "AND (ifnull(s.scheduleCode, '') LIKE ? OR ifnull(o.establishmentName, '') LIKE ?) AND ? IN (0, ifnull(s.parentScheduleId, 0)) ORDER BY s.scheduleDate DESC, s.scheduleId DESC", pageIndex, pageSize, recordCount,
                clientId, verticalId, inspectorId, onlyUserInspections, userId, entityId, establishmentId, productId, checklistId, requestTypeId, If(startDate, ""), startDate, If(endDate, ""), endDate,
                isShowClosedInspection, showDownloadedInspection, DataHelper.Contains(filterCondition), DataHelper.Contains(filterCondition), parentScheduleId)
        End Function

        ''' The objects of the client's project (0: any) with an inspection (scheduleId, product, dates, the user's: where given) matching; attributesFamilyId not 0 adds the objects' attribute values.
        Function GetAllProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, scheduleId As Integer, onlyUserInspections As Boolean, startDate As String, endDate As String,
                                     filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, attributesFamilyId As Long, productId As Integer) As DataTable
            Return TablePage("SELECT o.*, (SELECT group_concat(Value, ', ') FROM ProjectObjectAttributes WHERE ProjectObjectId = o.establishmentId AND ? <> 0) AS AttributeValues FROM Establishment o WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ifnull(o.establishmentName, '') LIKE ? " &
                "AND (? = 0 AND ? = 0 AND NOT ? AND ? = '' AND ? = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId AND ? IN (0, s.scheduleId) AND ? IN (0, s.productId) AND (NOT ? OR ? IN (0, s.inspectorId)) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)))) ORDER BY o.establishmentName", pageIndex, pageSize, recordCount,
                attributesFamilyId, clientId, projectId, DataHelper.Contains(filterCondition), scheduleId, productId, onlyUserInspections AndAlso userId <> 0, If(startDate, ""), If(endDate, ""),
                scheduleId, productId, onlyUserInspections, userId, If(startDate, ""), startDate, If(endDate, ""), endDate)
        End Function

        ''' The client's projects (entities) with an inspection (scheduleId, product: 0 any) matching, the user's ones only when onlyUserProjects, dated within the dates given.
        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, onlyUserProjects As Boolean, startDate As String, endDate As String,
                               filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, productId As Integer) As DataTable
            Return TablePage("SELECT * FROM Entity e WHERE clientId = ? AND (NOT ? OR ? IN (0, TechnicoId, GestorCommertialId, createdBy)) AND (? = '' OR date(ProjectDate) >= date(?)) AND (? = '' OR date(ProjectDate) <= date(?)) AND ifnull(entityName, '') LIKE ? " &
                "AND (? = 0 AND ? = 0 OR EXISTS (SELECT 1 FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE o.entityId = e.entityId AND ? IN (0, s.scheduleId) AND ? IN (0, s.productId))) ORDER BY ProjectDate DESC, entityId DESC", pageIndex, pageSize, recordCount,
                clientId, onlyUserProjects, userId, If(startDate, ""), startDate, If(endDate, ""), endDate, DataHelper.Contains(filterCondition), scheduleId, productId, scheduleId, productId)
        End Function
    End Class
End Namespace
