Namespace TELTATRA.Business
    Partial Public Class BLGerarRelatorio
        ''' The report of the inspection's execution (numbered when first asked for, pFileName its description); ErrorCode 4 and 0 where the inspection has no execution.
        Function GetReportGenerationId(pAgendamentorId As Integer, pTechniqId As Integer, pRelatorioTemplateId As Integer, pRelatorioTemplateVersionId As Integer, pFileName As String, ByRef ErrorCode As Integer) As Long
            Dim executionId = New BLCheckListExecution().GetAgendamentorExecution(pAgendamentorId)
            ErrorCode = If(executionId = 0, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If executionId = 0 Then Return 0
            If Not GetGerarRelatorioByCheckListExecutionId(executionId).Any() Then InsertGerarRelatorio(New BLGerarRelatorio With {.CheckListExecutionId = executionId, .AgendamentorId = pAgendamentorId, .Description = pFileName}, "")
            Return GetGerarRelatorioByCheckListExecutionId(executionId).First().GerarRelatorioId
        End Function
    End Class
End Namespace
