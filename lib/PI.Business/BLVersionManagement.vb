Namespace PI.Business
    Public Class BLVersionManagement

    End Class
End Namespace
