Namespace TELTATRA.Business
    Public Class BLPIDepartment

    End Class
End Namespace
