Namespace TELTATRA.Business
    Public Class BLEmployeeDetails

    End Class
End Namespace
