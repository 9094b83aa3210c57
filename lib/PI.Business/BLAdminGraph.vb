Namespace PI.Business
    ''' The admin dashboard's templates (table AdminTemplate: one per module and report group) and chart placements (table ChartCategory).
    Public Class BLAdminGraph
        Private Const OfModule = "ModuleId = ? AND ModuleName = ? AND ifnull(GroupReportsType, '') = ifnull(?, '')"

        Function CreateAndUpdateAdminTemplate(moduleId As Integer, moduleName As String, html As String, groupReportsType As String) As Boolean
            If DataHelper.Execute("UPDATE AdminTemplate SET Html = ? WHERE " & OfModule, html, moduleId, moduleName, groupReportsType) > 0 Then Return True
            Return DataHelper.Insert("AdminTemplate", New PI.Entity.AdminTemplate With {.ModuleId = moduleId, .ModuleName = moduleName, .Html = html, .GroupReportsType = groupReportsType}) > 0
        End Function

        ''' loadType "All": every template of the report group; else the module's.
        Function GetAdminTemplate(loadType As String, moduleId As Integer, moduleName As String, groupReportsType As String) As List(Of PI.Entity.AdminTemplate)
            If String.Equals(loadType, "All", StringComparison.OrdinalIgnoreCase) Then Return DataHelper.Query(Of PI.Entity.AdminTemplate)("SELECT * FROM AdminTemplate WHERE ifnull(GroupReportsType, '') = ifnull(?, '') ORDER BY ModuleName", groupReportsType)
            Return DataHelper.Query(Of PI.Entity.AdminTemplate)("SELECT * FROM AdminTemplate WHERE " & OfModule, moduleId, moduleName, groupReportsType)
        End Function

        ''' The chart keeps its last size and place.
        Function UpdateChartCategory(chartId As String, width As Integer, xPos As Integer, yPos As Integer) As Boolean
            Return DataHelper.Execute("INSERT INTO ChartCategory (ChartId, Width, XPos, YPos) VALUES (?, ?, ?, ?) ON CONFLICT (ChartId) DO UPDATE SET Width = excluded.Width, XPos = excluded.XPos, YPos = excluded.YPos", chartId, width, xPos, yPos) > 0
        End Function
    End Class
End Namespace
