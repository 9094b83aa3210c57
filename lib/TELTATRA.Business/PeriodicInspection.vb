Namespace TELTATRA.Business
    Public Class PeriodicInspection

    End Class
End Namespace
