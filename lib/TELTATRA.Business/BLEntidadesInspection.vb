Namespace TELTATRA.Business
    Public Class BLEntidadesInspection

    End Class
End Namespace
