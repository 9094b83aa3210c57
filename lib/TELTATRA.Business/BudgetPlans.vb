Namespace TELTATRA.Business
    Public Class BudgetPlans

    End Class
End Namespace
