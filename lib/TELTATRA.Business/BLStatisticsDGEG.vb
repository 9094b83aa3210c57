Namespace TELTATRA.Business
    Public Class BLStatisticsDGEG
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEG(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ByRef a As Integer, ByRef b As Integer, p As Long, d As Long, cancelled As Boolean, ByRef e As String) As DataTable
            Return Dgeg("inspectionType, installationType, ", "(? OR status IS NOT 'Cancelled')", s, fm, fy, tm, ty, a, b, p, d, e, cancelled)
        End Function
    End Class
End Namespace
