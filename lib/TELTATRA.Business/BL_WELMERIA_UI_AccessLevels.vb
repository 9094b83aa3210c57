Namespace TELTATRA.Business
    Public Class BL_WELMERIA_UI_AccessLevels

    End Class
End Namespace
