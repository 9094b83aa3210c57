Namespace TELTATRA.Business
    Partial Public Class BLProjects
        Shared Function GetProjects(ProjectsID As Long) As List(Of BLProjects)
            Return Projects("entityId = ?", ProjectsID)
        End Function
    End Class
End Namespace
