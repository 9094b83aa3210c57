Namespace TELTATRA.Business
    Public Class RepStatusByTechnicoAndComericalFilter

    End Class
End Namespace
