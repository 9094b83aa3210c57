Namespace PI.Entity
    Public Class DocumentNumberManagement
        Property DocNoManagerId As Long
        Property ClientId As Integer
        Property DocumentType As String
        Property Year As Integer
        Property Prefix As String
        Property NumberFormat As String
        ''' <summary>
        ''' LastNumber is a Long that starts at 0; Prefix and NumberFormat are Strings kept
        ''' alongside it per client, document type and year.
        ''' </summary>
        Property LastNumber As Long
    End Class
End Namespace
