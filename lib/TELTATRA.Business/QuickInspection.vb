Namespace TELTATRA.Business
    Public Class QuickInspection

    End Class
End Namespace
