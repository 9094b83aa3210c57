Namespace PI.Business
    Public Class BLCheckListExecutions
        Function GetChecklistExecutionIdbyScheduleId(scheduleId As Integer) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT min(ID) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId))
        End Function

        ''' True where the inspection of the checklist has another observation, inspection date or result (the technician's, else the system's) than those given.
        Function CheckChangeInObservationDateOrStatus(scheduleId As Integer, observation As String, inspectionDate As Date, checklistId As Integer, technicianResult As String) As Boolean
            Dim stored = TELTATRA.Business.InspectionStatistics.Read(Of TELTATRA.Business.InspectionStatistics)(scheduleId)
            Return stored IsNot Nothing AndAlso stored.ChecklistId = checklistId AndAlso
                (stored.Observation <> observation OrElse stored.InspectionDate.GetValueOrDefault().Date <> inspectionDate.Date OrElse stored.Result <> technicianResult)
        End Function
    End Class
End Namespace
