Namespace TELTATRA.Business
    Public Class BLManagementReport_3
        Inherits BLScheduleStatistics

        Function GetManagementReport_3(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As DataTable
            ' Only the column list "entityId, technician, ", trailing comma included, sets this
            ' report apart from 1 and 2; the rest goes to Management as given.
            Return Management("entityId, technician, ", technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, workingDays)
        End Function
    End Class
End Namespace
