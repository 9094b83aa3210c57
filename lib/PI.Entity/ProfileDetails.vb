Namespace PI.Entity
    Public Class ProfileDetails
        Property EmployeeId As Long
        Property UserName As String
        Property CompanyName As String
        Property Email As String
        ''' <summary>
        ''' UserImage is a String, kept alongside the user's name, company and email.
        ''' </summary>
        Property UserImage As String
    End Class
End Namespace
