Namespace TELTATRA.Business
    Public Class BLFormulaParameters

    End Class
End Namespace
