Namespace TELTATRA.Business
    Partial Public Class BLStatusMaintenance
        ''' Sets the lifecycle state the inspection shows once concluded.
        Function UpdateInspectionClosedStatus(technicianId As Integer, scheduleId As Integer, lifecycle As BLClients.ClosedInspectionLifecycle) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET Lifecycle = ?, UpdatedBy = ? WHERE scheduleId = ?", lifecycle, technicianId, scheduleId) > 0
        End Function
    End Class
End Namespace
