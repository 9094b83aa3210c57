Namespace TELTATRA.Business
    Public Class RepStatusByTechnico

    End Class
End Namespace
