Namespace PI.Entity
    Public Class CancelProjectDetails
        Property ProjectId As Long
        Property Reason As String
        Property CancelledBy As Long
        Property CancelledByName As String
        ''' <summary>
        ''' Nullable, so an unset cancellation date stays Nothing rather than DateTime.MinValue.
        ''' </summary>
        Property CancelledDate As Date?
    End Class
End Namespace
