Namespace PI.Business
    Public Class BLADOConnection

    End Class
End Namespace
