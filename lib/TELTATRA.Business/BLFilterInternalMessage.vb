Namespace TELTATRA.Business
    ''' <summary>
    ''' A receiver's copy of an internal message: its group member row joined with the message and
    ''' the receiver's display name.
    ''' </summary>
    Public Class BLFilterInternalMessage
        Inherits BLInternalMessagingGroupMembers
        Property SenderId As Long
        Property ReceiverName As String
        Property ClientId As Long
        Property ProjectId As Long
        Property Subject As String
        Property Message As String
        Property SentDate As Date

        Friend Shared Function Received(condition As String, ParamArray values As Object()) As List(Of BLFilterInternalMessage)
            ' condition becomes the WHERE clause, and values fill its placeholders in order. The
            ' LEFT JOIN keeps receivers with no Users row, and ifnull prefers EmployeeName to
            ' UserName.
            Return DataHelper.Query(Of BLFilterInternalMessage)("SELECT g.*, m.*, ifnull(EmployeeName, UserName) AS ReceiverName FROM InternalMessagingGroupMembers g JOIN InternalMessaging m USING (InternalMessagingId) LEFT JOIN Users ON UserId = EmployeeId WHERE " & condition, values)
        End Function

        Private Shared Function Saved(rowsChanged As Integer) As String
            ' Turns a count of changed rows into a message key, so a write that matched nothing
            ' reports RecordNotFound.
            Return If(rowsChanged > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Function GetRecordForLoginUser(loginUserId As Integer) As List(Of BLFilterInternalMessage)
            Return Received("EmployeeId = ? AND NOT IsReceiverDelete", loginUserId)
        End Function

        Function GetReadorUnreadMessage(pIsMessageRead As Boolean, loginUserId As Integer) As List(Of BLFilterInternalMessage)
            ' Filters the receiver's undeleted messages in memory, so deleted ones are never
            ' counted as unread.
            Return GetRecordForLoginUser(loginUserId).FindAll(Function(received) received.IsMessageRead = pIsMessageRead)
        End Function

        Function GetCountForUnReadMessage(loginUserId As Integer) As Integer
            Return GetReadorUnreadMessage(False, loginUserId).Count
        End Function

        ''' The employees' copies of the groups (pairwise): deleted or not, read (markUnread 0) or unread.
        Function UpdateInboxMessage(employeeIds As List(Of Integer), groupIds As List(Of Integer), pIsReceiverDelete As Boolean, markUnread As Integer) As String
            ' Zip pairs the lists by position and stops at the shorter one, so employees [5, 6]
            ' with groups [10] update only employee 5's copy of message 10. markUnread 0 stores
            ' IsMessageRead true and any other value stores false; the summed row counts decide
            ' the message key.
            Return Saved(employeeIds.Zip(groupIds, Function(pEmployeeId, groupId) DataHelper.Execute("UPDATE InternalMessagingGroupMembers SET IsReceiverDelete = ?, IsMessageRead = ? WHERE EmployeeId = ? AND InternalMessagingId = ?", pIsReceiverDelete, markUnread = 0, pEmployeeId, groupId)).Sum())
        End Function

        Function LoadValuetoControls(pEmployeeId As Integer, groupId As Integer) As List(Of BLFilterInternalMessage)
            Return Received("EmployeeId = ? AND InternalMessagingId = ?", pEmployeeId, groupId)
        End Function

        Function UpdateSentMessage(groupIds As List(Of Integer)) As String
            ' The ids go in as one parameter and json_each expands it into rows. Only the sender's
            ' flag is set; the receivers' copies keep their own IsReceiverDelete.
            Return Saved(DataHelper.Execute("UPDATE InternalMessaging SET IsSenderDelete = 1 WHERE InternalMessagingId IN (SELECT value FROM json_each(?))", BLEmployeeBasics.Ids(groupIds)))
        End Function

        ''' Setting a status reads the message.
        Function UpdateStatus(pEmployeeId As Integer, groupId As Integer, pStatus As String) As String
            Return Saved(DataHelper.Execute("UPDATE InternalMessagingGroupMembers SET Status = ?, IsMessageRead = 1 WHERE EmployeeId = ? AND InternalMessagingId = ?", pStatus, pEmployeeId, groupId))
        End Function
    End Class
End Namespace
