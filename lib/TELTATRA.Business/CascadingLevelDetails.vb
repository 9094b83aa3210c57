Namespace TELTATRA.Business
    Public Class CascadingLevelDetails

    End Class
End Namespace
