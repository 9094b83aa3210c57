Namespace TELTATRA.Business
    Public Class EstablishmentService

    End Class
End Namespace
