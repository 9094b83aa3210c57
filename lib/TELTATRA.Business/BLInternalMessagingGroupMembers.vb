Namespace TELTATRA.Business
    ''' <summary>
    ''' One recipient of an internal message, with its own read and deleted flags and its own
    ''' status.
    ''' </summary>
    Public Class BLInternalMessagingGroupMembers
        Property InternalMessagingGroupMembersId As Long
        Property InternalMessagingId As Long
        Property EmployeeId As Long
        Property IsMessageRead As Boolean
        Property IsReceiverDelete As Boolean
        Property Status As String
    End Class
End Namespace
