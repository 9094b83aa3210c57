Namespace TELTATRA.Business
    Public Class BLPEhistory

    End Class
End Namespace
