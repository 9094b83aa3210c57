Namespace PI.Entity
    Public Class LookUpValues
        Property LookupValuesId As Long
        ''' <summary>
        ''' LookupMasterId is a Long, the type of LookUpMaster.LookupMasterId.
        ''' </summary>
        Property LookupMasterId As Long
        Property Description As String
    End Class
End Namespace
