Namespace PI.Entity
    ''' <summary>
    ''' The class sets no defaults, so BatchSize and ValidityDays read 0 until assigned.
    ''' </summary>
    Public Class BMConfiguration
        Property BMConfigurationId As Long
        Property BatchPrefix As String
        Property BatchSize As Integer
        Property ValidityDays As Integer
    End Class
End Namespace
