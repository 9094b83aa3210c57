Namespace TELTATRA.Business
    Public Class BLAdHocExecution

    End Class
End Namespace
