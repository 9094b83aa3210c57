Namespace TELTATRA.Business
    Public Class BLBookmarkConfigurationMapping

    End Class
End Namespace
