Namespace TELTATRA.Business
    ''' The value given for a dynamic term (FormulaConfigDetailsId) of a formula.
    Public Class FormulaParameterValues
        Property FormulaConfigDetailsId As Long
        Property Value As Decimal
    End Class
End Namespace
