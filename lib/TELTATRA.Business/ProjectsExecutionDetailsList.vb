Namespace TELTATRA.Business
    ''' An inspection's answers.
    Public Class ProjectsExecutionDetailsList
        Property ScheduleId As Long
        ''' <summary>
        ''' The answer rows, all belonging to the inspection named by ScheduleId.
        ''' </summary>
        Property ExecutionDetails As List(Of BLCheckListExecutionDetails)
    End Class
End Namespace
