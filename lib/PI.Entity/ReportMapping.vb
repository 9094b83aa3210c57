Namespace PI.Entity
    Public Class ReportMapping
        Property ID As Long
        Property ReportTemplateId As Long
        ''' <summary>
        ''' Placeholder and FieldName are Strings paired per row; GroupName is a third free String.
        ''' </summary>
        Property Placeholder As String
        Property FieldName As String
        Property GroupName As String
    End Class
End Namespace
