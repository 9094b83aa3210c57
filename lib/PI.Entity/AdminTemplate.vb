Namespace PI.Entity
    Public Class AdminTemplate
        Property ID As Long
        Property ModuleId As Integer
        Property ModuleName As String
        ''' <summary>
        ''' Holds the template markup as one string; nothing here parses it.
        ''' </summary>
        Property Html As String
        Property GroupReportsType As String
    End Class
End Namespace
