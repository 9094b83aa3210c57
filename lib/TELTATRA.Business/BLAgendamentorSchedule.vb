Namespace TELTATRA.Business
    Public Class BLAgendamentorSchedule

    End Class
End Namespace
