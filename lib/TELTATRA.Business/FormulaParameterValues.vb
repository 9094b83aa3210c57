Namespace TELTATRA.Business
    ''' The value given for a dynamic term (FormulaConfigDetailsId) of a formula, or for the question (QuestionId) a term takes.
    Public Class FormulaParameterValues
        Property FormulaConfigDetailsId As Long
        Property QuestionId As Long
        Property Value As Decimal
    End Class
End Namespace
