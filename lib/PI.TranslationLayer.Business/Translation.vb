Namespace PI.TranslationLayer.Business
    Public Class Translation

    End Class
End Namespace
