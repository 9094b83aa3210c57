Namespace TELTATRA.Business
    Public Class BLInternalMessagingGroupMembers

    End Class
End Namespace
