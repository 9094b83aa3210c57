Namespace TELTATRA.Business
    Public Class BLStatisticsDGEGInspector
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEGInspector(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, t As Integer, ByRef a As Integer, ByRef b As Integer, p As Long, d As Long, ByRef e As String) As DataTable
            Return Dgeg("technician, inspectionType, installationType, ", "? IN (0, inspectorId)", s, fm, fy, tm, ty, a, b, p, d, e, t)
        End Function

        Function GetStatisticsDGEGInspectorExportExcel(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, t As Integer, ByRef a As Integer, ByRef b As Integer, p As Long, d As Long, ByRef e As String) As DataTable
            Return GetStatisticsDGEGInspector(s, fm, fy, tm, ty, t, a, b, p, d, e)
        End Function
    End Class
End Namespace
