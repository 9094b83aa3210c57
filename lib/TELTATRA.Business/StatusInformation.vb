Namespace TELTATRA.Business
    Public Class StatusInformation

    End Class
End Namespace
