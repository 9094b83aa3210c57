Namespace TELTATRA.Business
    ''' The services (checklist executions) done on a project's objects.
    Public Class BLProjectServiceExecution
        ''' The end of the last execution completed on the project (ProjectObjectId 0: any object), as yyyy-MM-dd; "" where none.
        Shared Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String
            Dim lastEndDate = DataHelper.Scalar("SELECT max(EndDate) FROM ChecklistExecution JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor JOIN Establishment USING (establishmentId) WHERE entityId = ? AND ? IN (0, establishmentId)", ProjectID, ProjectObjectId)
            Return If(lastEndDate Is Nothing, "", CDate(lastEndDate).ToString("yyyy-MM-dd"))
        End Function
    End Class
End Namespace
