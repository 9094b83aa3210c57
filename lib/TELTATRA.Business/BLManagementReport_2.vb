Namespace TELTATRA.Business
    Public Class BLManagementReport_2
        Inherits BLScheduleStatistics

        Function GetManagementReport_2(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As DataTable
            ' Same call as reports 1 and 3 but with the column list "productId, month, ", trailing
            ' comma kept; filters and the ByRef workingDays reach Management unchanged.
            Return Management("productId, month, ", technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, workingDays)
        End Function
    End Class
End Namespace
