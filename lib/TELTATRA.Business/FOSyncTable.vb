Namespace TELTATRA.Business
    Public Class FOSyncTable

    End Class
End Namespace
