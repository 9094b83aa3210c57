Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' Sets the start and end of the executions of the technician's inspection; False where the end comes first or none changed.
        Function UpdateInspectionDate(technicianId As Integer, scheduleId As Integer, inspectionStartDate As Date, inspectionEndDate As Date) As Boolean
            Return inspectionEndDate >= inspectionStartDate AndAlso DataHelper.Execute("UPDATE ChecklistExecution SET StartDate = ?, EndDate = ? WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND inspectorId = ?)",
                                                                                       inspectionStartDate, inspectionEndDate, scheduleId, technicianId) > 0
        End Function
    End Class
End Namespace
