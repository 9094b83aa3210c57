Namespace TELTATRA.Business
    Public Class EmailDataSource

        Public Enum EmailMode
            Preview
        End Enum
    End Class
End Namespace
