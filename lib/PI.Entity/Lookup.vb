Namespace PI.Entity
    Public Class Lookup
        Property Id As Long
        Property Name As String
    End Class
End Namespace
