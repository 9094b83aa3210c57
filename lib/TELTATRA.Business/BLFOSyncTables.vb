Namespace TELTATRA.Business
    Public Class BLFOSyncTables

    End Class
End Namespace
