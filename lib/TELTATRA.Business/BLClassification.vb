Namespace TELTATRA.Business
    Public Class BLClassification

    End Class
End Namespace
