Namespace TELTATRA.Business
    Public Class BLProductChecklistGroup

    End Class
End Namespace
