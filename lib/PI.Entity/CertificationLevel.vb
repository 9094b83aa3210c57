Namespace PI.Entity
    Public Class CertificationLevel
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property Description As String
        ''' <summary>
        ''' Defaults to False until assigned; the class itself enforces nothing with it.
        ''' </summary>
        Property IsExtendedDescriptionMandatory As Boolean
    End Class
End Namespace
