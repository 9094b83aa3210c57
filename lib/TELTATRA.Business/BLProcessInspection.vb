Namespace TELTATRA.Business
    Public Class BLProcessInspection
        ''' Detail report: each answer of the execution with its question; else per question the positive and the other answers counted.
        Function GetCheckListExecutionReportProcessData(executionId As Long, booDetailReport As Boolean) As List(Of BLCheckListExecutionDetails)
            Const Answers = " FROM ChecklistExecutionDetails d JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN CheckListConfig q ON q.ID = a.ParentId WHERE d.ID_PI_ChecklistExecution = ?"
            Return DataHelper.Query(Of BLCheckListExecutionDetails)(If(booDetailReport, "SELECT d.*, q.Description AS Question, a.Description AS Answer" & Answers & " ORDER BY q.SortOrder, a.SortOrder",
                "SELECT d.ID_PI_ChecklistExecution, q.Description AS Question, sum(a.IsPositive) AS SatisfiedCount, sum(NOT a.IsPositive) AS NotSatisfiedCount" & Answers & " GROUP BY q.ID ORDER BY q.SortOrder"), executionId)
        End Function
    End Class
End Namespace
