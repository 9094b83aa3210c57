Namespace TELTATRA.Business
    Public Class BLStatisticsDGEGCounty
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEGCounty(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ids As List(Of Integer), ByRef a As Integer, p As Long, ByRef d As Long, ByRef e As String, Optional op As String = "IN") As DataTable
            Return Dgeg("county, inspectionType, installationType, ", If(ids.Count = 0, "1", "ifnull(naturezaId, 0) " & op & " (" & String.Join(", ", ids.Select(Function(i) "?")) & ")"), s, fm, fy, tm, ty, a, 0, p, d, e, ids.Cast(Of Object).ToArray())
        End Function

        ''' Those of the other natures, as a CSV file under FileFolder; returns its path.
        Function GetExportToExcelStatisticsDGEGOthersCounty(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ids As List(Of Integer), ByRef a As Integer, p As Long, ByRef d As Long, ByRef e As String) As String
            Dim t = GetStatisticsDGEGCounty(s, fm, fy, tm, ty, ids, a, p, d, e, "NOT IN")
            Dim path = Directory.CreateDirectory(BaseBusiness.GetSetting("FileFolder")).FullName & "/DGEGOthersCounty" & Guid.NewGuid().ToString() & ".csv"
            File.WriteAllLines(path, {String.Join(";", t.Columns.Cast(Of DataColumn))}.Concat(t.Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray))))
            Return path
        End Function
    End Class
End Namespace
