Namespace TELTATRA.Business
    Public Class BLCompleteInspection

    End Class
End Namespace
