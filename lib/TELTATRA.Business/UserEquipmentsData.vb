Namespace TELTATRA.Business
    Public Class UserEquipmentsData

    End Class
End Namespace
