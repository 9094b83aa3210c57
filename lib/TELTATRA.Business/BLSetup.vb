Namespace TELTATRA.Business
    Public Class BLSetup

    End Class
End Namespace
