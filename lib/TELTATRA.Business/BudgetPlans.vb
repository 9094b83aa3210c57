Namespace TELTATRA.Business
    ''' A monthly commission budget plan (table BudgetPlans); ERPIntegrated once exported to the ERP in ExportedFileName.
    Public Class BudgetPlans
        Property ID_PI_BudgetPlan As Long
        Property CommissionPlan As String
        Property Year As Integer
        Property Month As Integer
        Property Quarter As String
        Property Amount As Decimal
        Property ERPIntegrated As Boolean
        Property ExportedFileName As String
    End Class
End Namespace
