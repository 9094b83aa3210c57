Namespace TELTATRA.Business
    Public Class BLBudgetPlans
        Function GetBudgetPlanValues(budgetPlanId As Integer) As BudgetPlans
            Return DataHelper.QueryFirst(Of BudgetPlans)("SELECT * FROM BudgetPlans WHERE ID_PI_BudgetPlan = ?", budgetPlanId)
        End Function

        Function GetMonthlyCommissionBudgetPlan(year As Integer, month As Integer) As List(Of BudgetPlans)
            Return DataHelper.Query(Of BudgetPlans)("SELECT * FROM BudgetPlans WHERE Year = ? AND Month = ? ORDER BY CommissionPlan", year, month)
        End Function

        Function DeleteCommissionPlan(budgetId As Long) As Boolean
            ' The values are deleted first so that none is left for a removed plan; the result
            ' reflects only the plan delete.
            DataHelper.Execute("DELETE FROM BudgetPlanValues WHERE ID_PI_BudgetPlan = ?", budgetId)
            Return DataHelper.Execute("DELETE FROM BudgetPlans WHERE ID_PI_BudgetPlan = ?", budgetId) > 0
        End Function

        Function UpdateERPIntegrateStatus(id As Long, exportedFileName As String) As Long
            ' Marks the plan as exported and records the file name; returns the rows changed,
            ' which is 0 for an unknown id.
            Return DataHelper.Execute("UPDATE BudgetPlans SET ERPIntegrated = 1, ExportedFileName = ? WHERE ID_PI_BudgetPlan = ?", exportedFileName, id)
        End Function

        ''' The month's plans already exported to the ERP (budgetPlanId 0: all of them).
        Function GetMonthlyCommissionReportCount(year As Integer, month As Integer, budgetPlanId As Long) As Integer
            ' For example, budgetPlanId 0 counts every exported plan of the month, while 12 gives
            ' 1 or 0 for that plan alone.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM BudgetPlans WHERE Year = ? AND Month = ? AND ? IN (0, ID_PI_BudgetPlan) AND ERPIntegrated = 1", year, month, budgetPlanId))
        End Function

        ''' Takes the month's exports back (the plans become not exported); returns the plans changed.
        Function DeleteMonthlyExportedRecord(year As Integer, month As Integer) As Integer
            ' Only plans marked as exported are touched, so the returned count leaves out plans
            ' that were never exported.
            Return DataHelper.Execute("UPDATE BudgetPlans SET ERPIntegrated = 0, ExportedFileName = NULL WHERE Year = ? AND Month = ? AND ERPIntegrated = 1", year, month)
        End Function

        Function CheckDuplicateRecords(budgetId As Long, commissionPlan As String, year As Integer, quarter As String) As Integer
            ' Counts other plans (own id excluded) with the same commission plan, year and
            ' quarter; the month is not compared.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM BudgetPlans WHERE ID_PI_BudgetPlan <> ? AND CommissionPlan = ? AND Year = ? AND Quarter = ?", budgetId, commissionPlan, year, quarter))
        End Function
    End Class
End Namespace
