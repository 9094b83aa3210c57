Namespace TELTATRA.Business
    Public Class FormulaResultHeader

    End Class
End Namespace
