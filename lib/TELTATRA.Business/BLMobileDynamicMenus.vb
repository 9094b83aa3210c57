Namespace TELTATRA.Business
    Public Class BLMobileDynamicMenus

    End Class
End Namespace
