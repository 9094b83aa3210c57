Namespace TELTATRA.Business
    Public Class ProjectLayoutScheduleList

    End Class
End Namespace
