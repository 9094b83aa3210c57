Namespace TELTATRA.Business
    Public Class LiteCheckListExecution
        Function ValidateMultipleAnswer(exe As Long, id As Long, parent As Long) As Boolean
            Return New BLCheckListExecutionDetails().ValidateMultipleAnswerList(exe, id, parent).Count = 0
        End Function
    End Class
End Namespace
