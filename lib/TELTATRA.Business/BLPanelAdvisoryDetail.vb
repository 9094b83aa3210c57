Namespace TELTATRA.Business
    Public Class BLPanelAdvisoryDetail
        Inherits BLScheduleStatistics

        Function GetPanelAdvisoryDetail(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As DataTable
            ' Passes the column prefix "technician, status, " to Management, where the totals in
            ' BLPanelManagement pass an empty one; workingDays is filled through the ByRef pass.
            Return Management("technician, status, ", technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, workingDays)
        End Function
    End Class
End Namespace
