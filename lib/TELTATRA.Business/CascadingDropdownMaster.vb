Namespace TELTATRA.Business
    Public Class CascadingDropdownMaster

    End Class
End Namespace
