Namespace PI.Entity
    Public Class Shlok_UI

    End Class
End Namespace
