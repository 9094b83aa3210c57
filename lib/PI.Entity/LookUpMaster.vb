Namespace PI.Entity
    Public Class LookUpMaster
        ''' <summary>
        ''' LookupMasterId is a Long, matching LookUpValues.LookupMasterId.
        ''' </summary>
        Property LookupMasterId As Long
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
