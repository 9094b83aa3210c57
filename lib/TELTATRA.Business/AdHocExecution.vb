Namespace TELTATRA.Business
    Public Class AdHocExecution

    End Class
End Namespace
