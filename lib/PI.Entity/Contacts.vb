Namespace PI.Entity
    Public Class Contacts

    End Class
End Namespace
