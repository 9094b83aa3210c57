Namespace PI.Entity
    Public Class ProjectDefaultValues
        Property ProjectDefaultValuesId As Long
        Property UserId As Integer
        Property State As String
        Property Country As String
        ''' <summary>
        ''' Distance is a Decimal that reads 0 on a new instance; State and Country are Strings.
        ''' </summary>
        Property Distance As Decimal
    End Class
End Namespace
