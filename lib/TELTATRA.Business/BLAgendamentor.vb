Namespace TELTATRA.Business
    Public Class BLAgendamentor
        ''' No id: the technician's inspections of the object.
        Shared Function UpdateStatusPI(id As Integer?, serv As Long, proj As Long, obj As Integer, tech As Long, Optional endDate As Date? = Nothing, Optional user As Long = 0) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE (scheduleId = ? OR ? IS NULL AND establishmentId = ? AND inspectorId = ?) AND status IS NOT 'Completed'", id, id, obj, tech)
        End Function

        Shared Function ReopenAgendamentorStatusForPI(id As Integer?, serv As Long, proj As Long, obj As Integer, tech As Long, endDate As Date?, user As Long, list As Long) As Integer
            DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = NULL WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND status = 'Completed') AND ? IN (0, ID_PI_Checklist)", id, list)
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Reopened' WHERE scheduleId = ? AND status = 'Completed'", id)
        End Function
    End Class
End Namespace
