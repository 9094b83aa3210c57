Namespace TELTATRA.Business
    Public Class BLAgendamentorStatus

    End Class
End Namespace
