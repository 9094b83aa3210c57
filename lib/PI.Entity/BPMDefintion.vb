Namespace PI.Entity
    ''' <summary>
    ''' A client's described definition, keyed by a Long ID.
    ''' </summary>
    Public Class BPMDefintion
        Property ID As Long
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
