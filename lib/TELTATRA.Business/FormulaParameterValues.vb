Namespace TELTATRA.Business
    ''' The value the app holds for the answer to a question a formula term takes.
    Public Class FormulaParameterValues
        Property QuestionId As Long
        Property Value As Decimal
    End Class
End Namespace
