Namespace TELTATRA.Business
    Public Class BLDocumentManagement

    End Class
End Namespace
