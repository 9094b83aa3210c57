Namespace TELTATRA.Business
    ''' Reports (ProjectRelatorio) with target dates in the period, per status and their project's people (ids 0: any).
    Public Class RepStatusByTechnico
        Property TechnicoId As Long
        Property TechnicoName As String
        Property Status As String
        Property ReportCount As Integer

        ''' <summary>
        ''' Manager id 0 and no extra grouping give counts per technician and status.
        ''' </summary>
        Shared Function GetData(filter As RepStatusByTechnicoFilter) As List(Of RepStatusByTechnico)
            Return CountReports(Of RepStatusByTechnico)(filter, 0, "")
        End Function

        ''' <summary>
        ''' T needs a parameterless constructor for DataHelper.Query. grouping is raw SQL added to
        ''' both GROUP BY and ORDER BY, either "" or ", GestorCommertialId".
        ''' </summary>
        Friend Shared Function CountReports(Of T As New)(filter As RepStatusByTechnicoFilter, gestorCommertialId As Long, grouping As String) As List(Of T)
            ' People sits between the joins and the date test, and its placeholders take the first
            ' two values, TechnicoId and gestorCommertialId. A missing FromDate becomes '' and a
            ' missing ToDate becomes '9', which sorts after date text starting with a lower digit.
            ' A report with no TargetDate reads as '' and counts only while FromDate is Nothing.
            Return DataHelper.Query(Of T)("SELECT TechnicoId, t.UserName AS TechnicoName, GestorCommertialId, g.UserName AS GestorName, s.Description AS Status, count(*) AS ReportCount " &
                "FROM ProjectRelatorio JOIN Entity ON entityId = ProjectId LEFT JOIN ReportStatus s ON ReportStatusId = ProjectRelatorioStatusId" & CHReports.ProjectsByTechnicoAndComerical.People &
                "ifnull(date(TargetDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') GROUP BY TechnicoId" & grouping & ", ProjectRelatorioStatusId ORDER BY TechnicoName" & grouping & ", Status",
                filter.TechnicoId, gestorCommertialId, filter.FromDate, filter.ToDate)
        End Function
    End Class
End Namespace
