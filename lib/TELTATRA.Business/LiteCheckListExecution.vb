Namespace TELTATRA.Business
    Partial Public Class LiteCheckListExecution
        Function ValidateMultipleAnswer(executionId As Long, executionDetailsId As Long, parent As Long) As Boolean
            Return New BLCheckListExecutionDetails().ValidateMultipleAnswerList(executionId, executionDetailsId, parent).Count = 0
        End Function
    End Class
End Namespace
