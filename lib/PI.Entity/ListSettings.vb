Namespace PI.Entity
    Public Class ListSettings
        Public Enum ListType
            ToBeNamed
        End Enum

    End Class
End Namespace
