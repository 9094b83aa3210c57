Namespace PI.Entity
    Public Class EntityProductUsersList

    End Class
End Namespace
