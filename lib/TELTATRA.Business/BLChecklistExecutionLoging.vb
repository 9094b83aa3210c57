Namespace TELTATRA.Business
    Public Class BLChecklistExecutionLoging

    End Class
End Namespace
