Namespace TELTATRA.Business
    Public Class CheckListExecutionDetail

    End Class
End Namespace
