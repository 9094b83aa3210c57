Namespace TELTATRA.Business
    Public Class BLManagementReport_2
        Inherits BLScheduleStatistics

        Function GetManagementReport_2(t As Integer, w As Long, s As Boolean, f As Date, u As Date, p As Integer, d As Long, ByRef n As Integer) As DataTable
            Return Management("productId, month, ", t, w, s, f, u, p, d, n)
        End Function
    End Class
End Namespace
