Namespace PI.Business
    Partial Public Class BLNotifications
        ''' The client's notifications created in the period (Nothing: open end), of the status ("": any), whose title or message contains the search; newest first unless sorted.
        Function GetAllNotificationsPaging(clientId As Integer, verticalId As Long, fromDate As Date?, toDate As Date?, search As String, status As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Notifications)
            Dim count As Integer
            GetAllNotificationsPaging = DataHelper.PageFrom(Of PI.Entity.Notifications)("SELECT * FROM Notifications WHERE ClientId = ? AND VerticalId = ? AND date(CreatedDate) BETWEEN date(ifnull(?, CreatedDate)) AND date(ifnull(?, CreatedDate)) " &
                "AND ifnull(Title, '') || ' ' || ifnull(Message, '') LIKE ? AND ? IN ('', Status)", jtStartIndex, jtPageSize, count, If(jtSorting, "CreatedDate DESC"), clientId, verticalId, fromDate, toDate, DataHelper.Contains(search), If(status, ""))
            recordCount = count
        End Function

        ''' A notification to the employee, pushed to him; 0 where there is no such employee.
        Function InsertNotification(employeeId As Integer, title As String, message As String, loginUserId As Integer, clientId As Integer, verticalId As Long) As Long
            If DataHelper.Scalar("SELECT 1 FROM Users WHERE UserId = ?", employeeId) Is Nothing Then Return 0
            InsertNotification = DataHelper.Insert("Notifications", New PI.Entity.Notifications With {.ClientId = clientId, .VerticalId = verticalId, .UserId = employeeId, .Title = title, .Message = message, .Status = "Unread", .CreatedDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()})
            PushNotificationInternalTables(employeeId, title)
        End Function
    End Class
End Namespace
