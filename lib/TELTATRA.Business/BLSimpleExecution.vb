Namespace TELTATRA.Business
    Public Class BLSimpleExecution

    End Class
End Namespace
