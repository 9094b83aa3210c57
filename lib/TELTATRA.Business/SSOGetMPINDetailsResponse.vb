Namespace TELTATRA.Business
    ''' <summary>
    ''' Like SSOResponse it carries UID and Message, and it adds the company, an audit number, an
    ''' app version and the API's own message.
    ''' </summary>
    Public Class SSOGetMPINDetailsResponse
        Property UID As Long
        Property Status As String
        Property Message As String
        Property APIMessage As String
        Property CompanyCode As String
        Property CompanyName As String
        Property AuditNumber As String
        Property AppVersion As String
    End Class
End Namespace
