Namespace TELTATRA.Business
    Public Class CascadingDropdown

    End Class
End Namespace
