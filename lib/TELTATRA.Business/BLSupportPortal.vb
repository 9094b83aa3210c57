Namespace TELTATRA.Business
    ''' Support portal: its users are rows of Users; each has environments.
    Public Class BLSupportPortal
        Inherits IdRecord(Of EnvironmentDetails)

        ''' <summary>
        ''' Looks up the user whose name and password both match exactly. Where Scalar gives Nothing
        ''' (no matching row), the result is 0, so callers test for 0 rather than null.
        ''' </summary>
        Function ValidateSupportPortalUsers(name As String, password As String) As Long
            Return CLng(If(DataHelper.Scalar("SELECT UserId FROM Users WHERE UserName = ? AND Password = ?", name, password), 0))
        End Function

        Function GetUsersEnvironments(userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EnvironmentDetails)
            ' pageIndex is one-based here and is turned into a zero-based row offset before
            ' JtPage: page 3 of 20 gives offset (3 - 1) * 20 = 40. The where text has one
            ' placeholder, bound to userId, and recordCount is passed on by reference.
            Return JtPage("UserId = ?", filterCondition, (pageIndex - 1) * pageSize, pageSize, Nothing, recordCount, userId)
        End Function

        Function GetUsersEnvironment(id As Long) As EnvironmentDetails
            Return ById(id)
        End Function

        Function SaveEnvironment(userEnvironment As EnvironmentDetails) As Long
            Return Save(userEnvironment)
        End Function

        Function DeleteEnvironment(id As Long) As Boolean
            Return Delete(id)
        End Function

        Function GetUsers() As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT UserId AS Id, UserName AS Name FROM Users ORDER BY UserName")
        End Function
    End Class

    ''' <summary>
    ''' Row type the portal pages, reads, saves and deletes. UserId is the column that
    ''' GetUsersEnvironments filters on.
    ''' </summary>
    Public Class EnvironmentDetails
        Property ID As Long
        Property UserId As Long
        Property Description As String
        Property Url As String
    End Class
End Namespace
