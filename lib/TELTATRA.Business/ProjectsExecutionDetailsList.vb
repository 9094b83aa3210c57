Namespace TELTATRA.Business
    Public Class ProjectsExecutionDetailsList

    End Class
End Namespace
