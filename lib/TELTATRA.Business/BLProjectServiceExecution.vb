Namespace TELTATRA.Business
    Public Class BLProjectServiceExecution

    End Class
End Namespace
