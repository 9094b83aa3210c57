Namespace TELTATRA.Business
    Public Class AssetDefaultAnswersInfo

    End Class
End Namespace
