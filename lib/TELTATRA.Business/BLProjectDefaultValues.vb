Namespace TELTATRA.Business
    Public Class BLProjectDefaultValues

    End Class
End Namespace
