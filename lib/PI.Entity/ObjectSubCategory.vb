Namespace PI.Entity
    Public Class ObjectSubCategory

    End Class
End Namespace
