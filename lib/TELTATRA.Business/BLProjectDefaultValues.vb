Namespace TELTATRA.Business
    ''' The state, country and distance a new project starts with: a user's own (UserId) before the shared ones (UserId 0).
    Public Class BLProjectDefaultValues
        Property ProjectDefaultValuesId As Long
        Property UserId As Integer
        Property State As String
        Property Country As String
        Property Distance As Decimal

        Function GetDefaultValues(Optional userId As Integer = 0) As BLProjectDefaultValues
            Return DataHelper.QueryFirst(Of BLProjectDefaultValues)("SELECT * FROM ProjectDefaultValues WHERE UserId IN (0, ?) ORDER BY UserId DESC", userId)
        End Function
    End Class
End Namespace
