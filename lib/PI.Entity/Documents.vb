Namespace PI.Entity
    Public Class Documents
        Property DocumentsId As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property Description As String
        Property FileName As String
        ''' <summary>
        ''' DocumentGuid is held as a String, not a Guid, so the type checks no format.
        ''' </summary>
        Property DocumentGuid As String
    End Class
End Namespace
