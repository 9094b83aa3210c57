Namespace TELTATRA.Business
    Public Class ChecklistExecutionStatus

    End Class
End Namespace
