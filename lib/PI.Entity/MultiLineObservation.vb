Namespace PI.Entity
    Public Class MultiLineObservation

    End Class
End Namespace
