Namespace PI.Business
    Partial Public Class BLUsers
        Function GetTechnico() As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT UserId AS Id, ifnull(EmployeeName, UserName) AS Name FROM Users WHERE IsTecnico ORDER BY Name")
        End Function

        ''' The language's culture code (e.g. pt-PT); Nothing for an unknown language.
        Function GetLanguageCode(LanguageID As Integer) As String
            Return DataHelper.Scalar("SELECT CultureInfo FROM Language WHERE languageId = ?", LanguageID)
        End Function
    End Class
End Namespace
