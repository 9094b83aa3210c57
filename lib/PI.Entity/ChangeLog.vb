Namespace PI.Entity
    ''' <summary>
    ''' A changed row is named by TableName plus RecordId; ChangedDate is nullable, so an unset date
    ''' stays Nothing.
    ''' </summary>
    Public Class ChangeLog
        Property ID As Long
        Property ClientId As Integer
        Property TableName As String
        Property RecordId As Long
        Property Description As String
        Property UserId As Integer
        Property ChangedDate As DateTime?
    End Class
End Namespace
