Namespace TELTATRA.Business
    Public Class BLFormulaConfigDetails

    End Class
End Namespace
