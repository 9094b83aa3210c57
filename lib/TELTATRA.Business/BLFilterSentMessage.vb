Namespace TELTATRA.Business
    Public Class BLFilterSentMessage

    End Class
End Namespace
