Namespace TELTATRA.Business
    Public Class BLProjectObjectTree

    End Class
End Namespace
