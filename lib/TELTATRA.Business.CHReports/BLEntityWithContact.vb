Namespace TELTATRA.Business.CHReports
    Public Class BLEntityWithContact

    End Class
End Namespace
