Namespace TELTATRA.Business
    Public Class Comments

    End Class
End Namespace
