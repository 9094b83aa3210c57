Namespace TELTATRA.Business
    Public Class BLAnnualConsultantReport
        Inherits BLScheduleStatistics

        Function GetAnnaualConsultantReport(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As DataTable
            ' Passes the prefix 'technician, month, ' ahead of the filters to the inherited
            ' Management; workingDays is handed back through the same ByRef.
            Return Management("technician, month, ", technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, workingDays)
        End Function
    End Class
End Namespace
