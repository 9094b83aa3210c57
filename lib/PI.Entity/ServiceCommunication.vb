Namespace PI.Entity
    Public Class ServiceCommunication

    End Class
End Namespace
