Namespace TELTATRA.Business
    Public Class BLAgendamentorTimings

    End Class
End Namespace
