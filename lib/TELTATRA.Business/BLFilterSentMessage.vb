Namespace TELTATRA.Business
    ''' <summary>
    ''' A sent message, or one of its receivers with the name shown for them.
    ''' </summary>
    Public Class BLFilterSentMessage
        Inherits BLInternalMessaging
        Property EmployeeId As Long
        Property EmployeeName As String

        Function GetMessageForSentMessage(loginUserId As Integer) As List(Of BLFilterSentMessage)
            Return DataHelper.Query(Of BLFilterSentMessage)("SELECT * FROM InternalMessaging WHERE SenderId = ? AND NOT IsSenderDelete", loginUserId)
        End Function

        Function GetEmployeeForGroupId(groupId As Integer) As List(Of BLFilterSentMessage)
            ' Unlike Received, this inner join drops members with no Users row.
            Return DataHelper.Query(Of BLFilterSentMessage)("SELECT *, ifnull(EmployeeName, UserName) AS EmployeeName FROM InternalMessagingGroupMembers JOIN Users ON UserId = EmployeeId WHERE InternalMessagingId = ?", groupId)
        End Function

        Function LoadSentMessage(groupId As Integer) As List(Of BLFilterInternalMessage)
            Return BLFilterInternalMessage.Received("InternalMessagingId = ?", groupId)
        End Function

        Function GetClientForSentMessage() As List(Of BLClients)
            ' Only clients that have at least one internal message.
            Return DataHelper.Query(Of BLClients)("SELECT * FROM Client WHERE clientId IN (SELECT ClientId FROM InternalMessaging)")
        End Function

        Function FilteredSentMessage(isToUser As Boolean, isSubject As Boolean, isMessage As Boolean, pClientId As Integer, pProjectId As Integer, pStatus As String, searchText As String, loginUserId As Integer) As List(Of BLFilterInternalMessage)
            Dim search = DataHelper.Contains(searchText)
            ' A client or project of 0, or an empty status, disables that filter. A search of '%%'
            ' disables the text filter; otherwise each flag switches on its column's LIKE test and
            ' any one match keeps the row, so with no flag set nothing matches.
            Return BLFilterInternalMessage.Received("SenderId = ? AND NOT IsSenderDelete AND ? IN (0, m.ClientId) AND ? IN (0, ProjectId) AND ? IN ('', Status) AND (? = '%%' OR ? AND ReceiverName LIKE ? OR ? AND Subject LIKE ? OR ? AND Message LIKE ?)",
                loginUserId, pClientId, pProjectId, pStatus, search, isToUser, search, isSubject, search, isMessage, search)
        End Function
    End Class
End Namespace
