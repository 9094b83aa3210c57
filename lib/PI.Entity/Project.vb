Namespace PI.Entity
    Public Class Project
        Property entityId As Long
        Property entityCode As String
        Property entityName As String
        Property ProjectStatus As String
        ''' <summary>
        ''' ProjectDate is nullable; TechnicoId is an Integer while entityId is a Long.
        ''' </summary>
        Property ProjectDate As Date?
        Property TechnicoId As Integer
    End Class
End Namespace
