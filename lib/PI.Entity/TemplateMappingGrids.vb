Namespace PI.Entity
    Public Class TemplateMappingGrids
        Property ID As Long
        Property FieldName As String
        Property Description As String
        Property GroupName As String
    End Class
End Namespace
