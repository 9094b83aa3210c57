Namespace TELTATRA.Business
    ''' One term of a formula (FormulaHeaderId), in SortOrder; a dynamic term takes the answer to question ChecklistConfigId.
    Public Class BLFormulaConfigDetails
        Property FormulaConfigDetailsId As Long
        Property FormulaHeaderId As Long
        Property SortOrder As Integer
        Property Expression As String
        Property IsDynamic As Boolean
        ''' <summary>
        ''' Set for dynamic terms; it names the question whose answer fills the term.
        ''' </summary>
        Property ChecklistConfigId As Long?
        ''' <summary>
        ''' Filled by the queries rather than by the caller: with the answer's Scale in
        ''' GetFormulaConfigDetailsForHeaderId, or with a stored or literal value in GetFormula.
        ''' </summary>
        Property Value As String

        ''' The formula's terms (only the dynamic ones where DynamicOnly is 1), each dynamic one with its question's answer (Scale) in the execution of answer executionDetailID; formulaText gets all terms joined.
        Function GetFormulaConfigDetailsForHeaderId(formulaHeaderId As Long, dynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
            ' The inner subquery finds the execution that answer executionDetailID belongs to, and
            ' the outer one the Scale of this term's question in that same execution. Where no
            ' answer row has that id, as with the default 0, Value stays null.
            Dim terms = DataHelper.Query(Of BLFormulaConfigDetails)("SELECT f.*, (SELECT Scale FROM ChecklistExecutionDetails a WHERE a.ID_PI_ChecklistConfiguration = f.ChecklistConfigId AND a.ID_PI_ChecklistExecution = (SELECT ID_PI_ChecklistExecution FROM ChecklistExecutionDetails WHERE ID = ?)) AS Value " &
                                                                   "FROM FormulaConfigDetails f WHERE FormulaHeaderId = ? ORDER BY SortOrder", executionDetailID, formulaHeaderId)
            ' Built from every term before the DynamicOnly filter, so the text is always the whole
            ' formula: terms "A", "*", "2" give "A * 2".
            formulaText = String.Join(" ", terms.Select(Function(term) term.Expression))
            Return terms.Where(Function(term) dynamicOnly = 0 OrElse term.IsDynamic).ToList()
        End Function

        ''' Each formula's expression: its terms joined in order.
        Function GetExpressions() As List(Of BLFormulaConfigDetails)
            ' The inner query is sorted by header and SortOrder so each group's terms are
            ' concatenated in order. Only FormulaHeaderId and Expression are filled.
            Return DataHelper.Query(Of BLFormulaConfigDetails)("SELECT FormulaHeaderId, group_concat(Expression, ' ') AS Expression FROM (SELECT * FROM FormulaConfigDetails ORDER BY FormulaHeaderId, SortOrder) GROUP BY FormulaHeaderId")
        End Function

        Function GetFormulaConfigDetailsPagingData(formulaHeaderId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigDetails)
            ' Terms whose Expression contains the filter text, sorted by SortOrder; recordCount
            ' receives the total.
            Return DataHelper.Page(Of BLFormulaConfigDetails)("SELECT * FROM FormulaConfigDetails WHERE FormulaHeaderId = ? AND Expression LIKE ?", pageIndex, pageSize, recordCount, "SortOrder", formulaHeaderId, DataHelper.Contains(filterContition))
        End Function

        ''' The formula's text from its terms, kept on its header with the user who changed it (where not 0).
        Private Shared Function Preview(formulaHeaderId As Long, modifierUserId As Integer) As String
            Dim formulaText = ""
            ' Reuses the term query with dynamicOnly 0 only for its formulaText output; the
            ' returned list is discarded.
            Call New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(formulaHeaderId, 0, formulaText)
            ' A modifierUserId of 0 leaves ModifiedBy as it was, and that is what Insert and
            ' Update pass.
            DataHelper.Execute("UPDATE FormulaConfigHeader SET FormulaPreview = ?, ModifiedBy = CASE WHEN ? = 0 THEN ModifiedBy ELSE ? END WHERE FormulaHeaderId = ?", formulaText, modifierUserId, modifierUserId, formulaHeaderId)
            Return formulaText
        End Function

        ''' A new term goes last unless it has its place; 0 where the formula does not exist.
        Function InsertFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
            ' Checked first so no term is written for a missing header.
            If DataHelper.Scalar("SELECT count(*) FROM FormulaConfigHeader WHERE FormulaHeaderId = ?", pformulaConfigDetails.FormulaHeaderId) = 0 Then Return 0
            ' Cleared so Insert adds a new row whatever id the caller sent.
            pformulaConfigDetails.FormulaConfigDetailsId = 0
            ' Terms with orders 1, 2 and 5 give the new one 6, and a formula with no terms gives
            ' 1.
            If pformulaConfigDetails.SortOrder = 0 Then pformulaConfigDetails.SortOrder = DataHelper.Scalar("SELECT ifnull(max(SortOrder), 0) + 1 FROM FormulaConfigDetails WHERE FormulaHeaderId = ?", pformulaConfigDetails.FormulaHeaderId)
            InsertFormulaConfigDetails = DataHelper.Insert("FormulaConfigDetails", pformulaConfigDetails)
            ' Runs after the insert so the new term is in the stored preview.
            strFormulaPreview = Preview(pformulaConfigDetails.FormulaHeaderId, 0)
        End Function

        Function UpdateFormulaConfigDetails(pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
            ' An id of 0 is refused before saving, so Update never creates a term, and the preview
            ' is left unchanged.
            If pformulaConfigDetails.FormulaConfigDetailsId = 0 Then Return 0
            UpdateFormulaConfigDetails = DataHelper.Save("FormulaConfigDetails", pformulaConfigDetails)
            strFormulaPreview = Preview(pformulaConfigDetails.FormulaHeaderId, 0)
        End Function

        Function DeleteFormulaConfigDetails(formulaDetailsId As Long, formulaHeaderId As Long, pModifierUserID As Integer, ByRef strFormulaPreview As String) As Long
            ' Requiring both ids keeps a call from removing a term of another formula. The preview
            ' is rebuilt and ModifiedBy set even when nothing was deleted.
            DeleteFormulaConfigDetails = DataHelper.Execute("DELETE FROM FormulaConfigDetails WHERE FormulaConfigDetailsId = ? AND FormulaHeaderId = ?", formulaDetailsId, formulaHeaderId)
            strFormulaPreview = Preview(formulaHeaderId, pModifierUserID)
        End Function

        Function GetFormulaConfigDetails(formulaDetailsId As Long) As List(Of BLFormulaConfigDetails)
            Return DataHelper.Query(Of BLFormulaConfigDetails)("SELECT * FROM FormulaConfigDetails WHERE FormulaConfigDetailsId = ?", formulaDetailsId)
        End Function

        ''' The formula's terms, each dynamic one with the value stored for it in the result formulaResultsHeaderId.
        Function GetFormula(formulaHeaderId As Long, formulaResultsHeaderId As Long) As List(Of BLFormulaConfigDetails)
            ' A static term gets its own Expression as Value. A dynamic term with no stored value
            ' for this result gets null.
            Return DataHelper.Query(Of BLFormulaConfigDetails)("SELECT f.*, CASE WHEN IsDynamic THEN (SELECT Value FROM FormulaResultsDetails r WHERE r.FormulaResultsHeaderID = ? AND r.FormulaConfigDetailsId = f.FormulaConfigDetailsId) ELSE Expression END AS Value " &
                                                              "FROM FormulaConfigDetails f WHERE FormulaHeaderId = ? ORDER BY SortOrder", formulaResultsHeaderId, formulaHeaderId)
        End Function
    End Class
End Namespace
