Namespace TELTATRA.Business
    Public Class PI_ProjectPublishStatusLog

    End Class
End Namespace
