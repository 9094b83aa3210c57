Namespace TELTATRA.Business
    Public Class BLPhotoManagement

    End Class
End Namespace
