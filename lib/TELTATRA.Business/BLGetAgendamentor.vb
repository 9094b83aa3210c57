Namespace TELTATRA.Business
    Public Class BLGetAgendamentor

    End Class
End Namespace
