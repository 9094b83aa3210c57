Namespace PI.Entity
    Public Class Designation
        Public Enum ShowInTypes
            ToBeNamed
        End Enum

    End Class
End Namespace
