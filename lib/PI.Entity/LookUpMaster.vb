Namespace PI.Entity
    Public Class LookUpMaster

    End Class
End Namespace
