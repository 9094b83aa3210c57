Namespace TELTATRA.Business
    Public Class MobilityThemeConfiguration

    End Class
End Namespace
