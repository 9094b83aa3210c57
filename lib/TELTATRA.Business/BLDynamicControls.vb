Namespace TELTATRA.Business
    Public Class BLDynamicControls

    End Class
End Namespace
