Namespace TELTATRA.Business
    Public Class BLCreateMultipleObjects

    End Class
End Namespace
