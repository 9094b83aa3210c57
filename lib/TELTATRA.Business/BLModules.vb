Namespace TELTATRA.Business
    Public Class BLModules

    End Class
End Namespace
