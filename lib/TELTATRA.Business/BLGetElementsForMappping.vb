Namespace TELTATRA.Business
    Public Class BLGetElementsForMappping

    End Class
End Namespace
