Namespace TELTATRA.Business
    ''' <summary>
    ''' A registration with contact details, a password, a UniqueGuid and an IsVerified flag;
    ''' RegistrationDate may be Nothing.
    ''' </summary>
    Public Class UserRegistration
        Property ID As Long
        Property FullName As String
        Property CompanyName As String
        Property Email As String
        Property MobileNumber As String
        Property Password As String
        Property UniqueGuid As String
        Property IsVerified As Boolean
        Property RegistrationDate As Date?
    End Class
End Namespace
