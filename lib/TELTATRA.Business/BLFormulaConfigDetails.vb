Namespace TELTATRA.Business
    ''' One term of a formula (FormulaHeaderId), in SortOrder; a dynamic term takes the answer to question ChecklistConfigId.
    Public Class BLFormulaConfigDetails
        Property FormulaConfigDetailsId As Long
        Property FormulaHeaderId As Long
        Property SortOrder As Integer
        Property Expression As String
        Property IsDynamic As Boolean
        Property ChecklistConfigId As Long?
        Property Value As String

        ''' The formula's terms (only the dynamic ones where DynamicOnly is 1), each dynamic one with its question's answer (Scale) in the execution of answer executionDetailID; formulaText gets all terms joined.
        Function GetFormulaConfigDetailsForHeaderId(formulaHeaderId As Long, dynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
            Dim terms = DataHelper.Query(Of BLFormulaConfigDetails)("SELECT f.*, (SELECT Scale FROM ChecklistExecutionDetails a WHERE a.ID_PI_ChecklistConfiguration = f.ChecklistConfigId AND a.ID_PI_ChecklistExecution = (SELECT ID_PI_ChecklistExecution FROM ChecklistExecutionDetails WHERE ID = ?)) AS Value " &
                                                                   "FROM FormulaConfigDetails f WHERE FormulaHeaderId = ? ORDER BY SortOrder", executionDetailID, formulaHeaderId)
            formulaText = String.Join(" ", terms.Select(Function(term) term.Expression))
            Return terms.Where(Function(term) dynamicOnly = 0 OrElse term.IsDynamic).ToList()
        End Function
    End Class
End Namespace
