Namespace PI.Entity
    ''' <summary>
    ''' Every member is a String, dates and ids included, so this class does no parsing.
    ''' </summary>
    Public Class RecordLogInfo
        Property TableName As String
        Property RecordId As String
        Property CreatedBy As String
        Property CreatedDate As String
        Property UpdatedBy As String
        Property UpdatedDate As String
    End Class
End Namespace
