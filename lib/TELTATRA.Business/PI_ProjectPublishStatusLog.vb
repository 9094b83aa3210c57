Namespace TELTATRA.Business
    ''' <summary>
    ''' A log row of a project's publish status, with comments, the user's id, the employee name and
    ''' the creation date.
    ''' </summary>
    Public Class PI_ProjectPublishStatusLog
        Property ID As Long
        Property ProjectId As Long
        Property Status As String
        Property Comments As String
        Property UserId As Integer
        Property EmployeeName As String
        Property CreatedDate As Date?
    End Class
End Namespace
