Namespace PI.Entity
    Public Class TemplateMappingGrids

    End Class
End Namespace
