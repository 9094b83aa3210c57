Namespace TELTATRA.Business
    Public Class BLBusinessVerticals

    End Class
End Namespace
