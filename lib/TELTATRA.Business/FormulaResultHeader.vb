Namespace TELTATRA.Business
    ''' The result a question's formula gave (table FormulaResultHeader).
    Public Class FormulaResultHeader
        Property FormulaResultHeaderId As Long
        Property ID_PI_FormulaHeader As Long
        Property ResultValue As Decimal
    End Class
End Namespace
