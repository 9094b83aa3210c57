Namespace PI.TranslationLayer
    Partial Public Class Translation
        Shared Function GetString(resourceKey As String, defaultText As String) As String
            Return TELTATRA.Business.BaseBusiness.GetDBString(resourceKey, defaultText)
        End Function
    End Class
End Namespace
