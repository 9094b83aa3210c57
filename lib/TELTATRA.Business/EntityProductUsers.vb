Namespace TELTATRA.Business
    Public Class EntityProductUsers

    End Class
End Namespace
