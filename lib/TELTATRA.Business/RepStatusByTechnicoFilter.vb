Namespace TELTATRA.Business
    Public Class RepStatusByTechnicoFilter

    End Class
End Namespace
