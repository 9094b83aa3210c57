Namespace PI.TranslationLayer
    Partial Public Class Translation
        Property Id As Long
        Property ClientId As Long
        Property VerticalId As Long
        Property LanguageId As Long
        Property IsMobile As Boolean
        Property DeviceType As String
        Property ResourceKey As String
        Property ResourceValue As String
    End Class
End Namespace
