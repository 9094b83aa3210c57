Namespace TELTATRA.Business
    Public Class BLReportsInProduction

    End Class
End Namespace
