Namespace TELTATRA.Business
    Partial Public Class BLChecklistExecutionResult
        Property criticalQuestions As List(Of String)
        Property nonCriticalQuestions As List(Of String)
    End Class
End Namespace
