Namespace PI.Business
    ''' A client's notification definitions (table NotificationDefinition).
    Public Class BLNotificationDefinition
        ''' The client's other definitions with the name: their count and "RecordAlreadyExists" (if any); notificationCode gets the first one's code.
        Function CheckDuplicationForNotificationDefinition(clientID As Integer, notificationName As String, notificationId As Integer, ByRef notificationCode As String) As Tuple(Of Integer, String)
            Dim codes = DataHelper.Query(Of PI.Entity.Lookup)("SELECT ID, NotificationCode AS Name FROM NotificationDefinition WHERE ClientId = ? AND NotificationName = ? AND ID <> ?", clientID, notificationName, notificationId)
            If codes.Any() Then notificationCode = codes.First().Name
            Return Tuple.Create(codes.Count, If(codes.Any(), "RecordAlreadyExists", Nothing))
        End Function
    End Class
End Namespace
