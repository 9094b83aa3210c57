Namespace TELTATRA.Business
    Public Class LayoutActivitesList

    End Class
End Namespace
