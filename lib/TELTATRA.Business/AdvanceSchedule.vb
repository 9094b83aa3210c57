Namespace TELTATRA.Business
    Public Class AdvanceSchedule

    End Class
End Namespace
