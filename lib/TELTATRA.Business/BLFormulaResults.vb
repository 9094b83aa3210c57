Namespace TELTATRA.Business
    Public Class BLFormulaResults

    End Class
End Namespace
