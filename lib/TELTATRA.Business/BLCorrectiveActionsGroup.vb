Namespace TELTATRA.Business
    Public Class BLCorrectiveActionsGroup

    End Class
End Namespace
