Namespace TELTATRA.Business
    ''' <summary>
    ''' One value given for a dynamic term in a stored result, written by InsertFormulaResults.
    ''' </summary>
    Public Class BLFormulaResultsDetails
        Property FormulaResultsDetailsId As Long
        Property FormulaResultsHeaderID As Long
        Property FormulaConfigDetailsId As Long
        Property Value As Decimal

        ''' Removes the values stored for the result.
        Function DeleteFormulaResultsDetails(formulaResultId As Long) As Boolean
            ' True only when a row was removed, so a result with no stored values gives False.
            Return DataHelper.Execute("DELETE FROM FormulaResultsDetails WHERE FormulaResultsHeaderID = ?", formulaResultId) > 0
        End Function
    End Class
End Namespace
