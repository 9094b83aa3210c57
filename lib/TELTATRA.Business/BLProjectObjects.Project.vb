Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        Shared Function GetRelatorioIdOfObjects(ProjectId As Integer) As List(Of BLProjectObjects)
            ' A null or 0 relatorioTypeId is excluded.
            Return Find("relatorioTypeId > 0", ProjectId)
        End Function

        Shared Function GetProjectObjectForProjectId(ProjectId As Integer) As List(Of BLProjectObjects)
            ' The condition "1" is always true, giving all objects of the project.
            Return Find("1", ProjectId)
        End Function
    End Class
End Namespace
