Namespace TELTATRA.Business
    Public Class BLDocumentsList

    End Class
End Namespace
