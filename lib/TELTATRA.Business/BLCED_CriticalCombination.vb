Namespace TELTATRA.Business
    Public Class BLCED_CriticalCombination

    End Class
End Namespace
