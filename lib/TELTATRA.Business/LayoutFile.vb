Namespace TELTATRA.Business
    Public Class LayoutFile

    End Class
End Namespace
