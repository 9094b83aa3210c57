Namespace TELTATRA.Business
    Public Class BLPanelManagement
        Inherits BLScheduleStatistics
        Property Inspections As Integer
        Property Completed As Integer
        Property Amount As Decimal

        Function GetPanelManagementData(t As Integer, w As Long, s As Boolean, f As Date, u As Date, p As Integer, d As Long, ByRef n As Integer) As BLPanelManagement
            Dim r = Management("", t, w, s, f, u, p, d, n).Rows(0)
            Return New BLPanelManagement With {.Inspections = r!Inspections, .Completed = r!Completed, .Amount = r!Amount}
        End Function
    End Class
End Namespace
