Namespace TELTATRA.Business
    Public Class BLICarCompanyInfo

    End Class
End Namespace
