Namespace TELTATRA.Business
    Public Class FormulaParameterValues

    End Class
End Namespace
