Namespace PI.Business
    Public Class BaseFilters

    End Class
End Namespace
