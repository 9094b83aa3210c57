Namespace TELTATRA.Business
    Public Class Device

    End Class
End Namespace
