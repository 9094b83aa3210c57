Namespace TELTATRA.Business
    Public Class BLFormulaConfigHeader

    End Class
End Namespace
