Namespace TELTATRA.Business
    ''' A report type (RelatorioType) a project asks for.
    Public Class BLProjectRelatarioType
        Property ProjectRelatarioTypeId As Long
        Property ProjectId As Long
        Property RelatorioTypeId As Long
        Property Description As String

        ''' <summary>
        ''' The left join keeps a project's type rows even where no RelatorioType row matches; such
        ''' rows come back without a description.
        ''' </summary>
        Shared Function GetProjectRelatorioType(ProjectId As Integer) As List(Of BLProjectRelatarioType)
            Return DataHelper.Query(Of BLProjectRelatarioType)("SELECT p.*, r.Description FROM ProjectRelatarioType p LEFT JOIN RelatorioType r USING (RelatorioTypeId) WHERE ProjectId = ?", ProjectId)
        End Function

        Friend Shared Sub SaveProjectRelatorioTypes(projectId As Long, relatorioTypes As List(Of BLProjectRelatarioType))
            ' The project's whole set is replaced: every existing row is deleted first, so an
            ' empty list leaves the project with no report types. Only RelatorioTypeId is taken
            ' from each item, and the id comes from projectId.
            DataHelper.Execute("DELETE FROM ProjectRelatarioType WHERE ProjectId = ?", projectId)
            For Each relatorioType In relatorioTypes
                DataHelper.Insert("ProjectRelatarioType", New BLProjectRelatarioType With {.ProjectId = projectId, .RelatorioTypeId = relatorioType.RelatorioTypeId})
            Next
        End Sub

        Shared Function deleteProjectRelatorioType(projectRelatorioTypes As List(Of BLProjectRelatarioType)) As Boolean
            ' Adds up the rows each delete removed. The result is true when at least one pair
            ' existed, even if others did not, and false for an empty list.
            Return projectRelatorioTypes.Sum(Function(relatorioType) DataHelper.Execute("DELETE FROM ProjectRelatarioType WHERE ProjectId = ? AND RelatorioTypeId = ?", relatorioType.ProjectId, relatorioType.RelatorioTypeId)) > 0
        End Function
    End Class
End Namespace
