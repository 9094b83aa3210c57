Namespace TELTATRA.Business
    ''' A message from a user to a group of users; the callers' group id is its id.
    Public Class BLInternalMessaging
        Property InternalMessagingId As Long
        Property SenderId As Long
        Property ClientId As Long
        Property ProjectId As Long
        Property Subject As String
        Property Message As String
        Property SentDate As Date
        Property IsSenderDelete As Boolean

        ''' <summary>
        ''' SentDate is stamped before the insert. Then one member row per listed employee points at
        ''' the new message id, with its read, delete and status fields left at their defaults, so
        ''' an employee listed twice gets two rows. The id comes back as text.
        ''' </summary>
        Function InsertInternalMessagingDetails(internalMessage As BLInternalMessaging, groupMembers As List(Of BLInternalMessagingGroupMembers)) As String
            internalMessage.SentDate = BaseBusiness.GetCurrentDateTime()
            Dim messageId = DataHelper.Insert("InternalMessaging", internalMessage)
            groupMembers.ForEach(Sub(member) DataHelper.Insert("InternalMessagingGroupMembers", New BLInternalMessagingGroupMembers With {.InternalMessagingId = messageId, .EmployeeId = member.EmployeeId}))
            Return messageId
        End Function
    End Class
End Namespace
