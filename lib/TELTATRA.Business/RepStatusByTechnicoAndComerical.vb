Namespace TELTATRA.Business
    Public Class RepStatusByTechnicoAndComerical

    End Class
End Namespace
