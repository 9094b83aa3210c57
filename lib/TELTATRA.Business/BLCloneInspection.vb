Namespace TELTATRA.Business
    Partial Public Class BLCloneInspection
        ''' <summary>
        ''' Set True only where the clone runs through to the end; a failed clone returns a new
        ''' object, which keeps the default False.
        ''' </summary>
        Property bReturn As Boolean
        ''' <summary>
        ''' The clone's own schedule code, read back from its Schedule row after all the updates;
        ''' Nothing where the clone failed.
        ''' </summary>
        Property ScheduleCode As String

        ''' The clone takes the price, VAT and request type given (request type 0: the original's); copyInspectionData copies the executions and their answers too.
        Function CloneInspectionDetails(userId As Integer, scheduleId As Long, inspectorId As Integer, scheduleDate As String, scheduleStartTime As String, scheduleEndTime As String, price As Decimal, vatPercentage As Decimal, copyInspectionData As Boolean, requestTypeId As Long) As BLCloneInspection
            ' The base clone is made with price, VAT and request type 0 and no data copy; the
            ' values asked for are written onto it afterwards.
            Dim cloned = CloneInspectionDetails(userId, scheduleId, inspectorId, scheduleDate, scheduleStartTime, scheduleEndTime, 0, 0, False, 0)
            If Not cloned.bReturn Then Return New BLCloneInspection
            ' priceWithVat is worked out in SQL from the same two values: price 100 at VAT 23
            ' gives 100 * 1.23 = 123. nullif turns a request type of 0 into NULL, so ifnull keeps
            ' the clone's stored value; a request type of 5 replaces it with 5.
            DataHelper.Execute("UPDATE Schedule SET price = ?, vatPercent = ?, priceWithVat = ? * (1 + ? / 100.0), requestTypeId = ifnull(nullif(?, 0), requestTypeId) WHERE scheduleId = ?", price, vatPercentage, price, vatPercentage, requestTypeId, cloned.ScheduleId)
            If copyInspectionData Then
                ' This has to run before the details copy below, which finds each copy by joining
                ' on the clone's executions. ORDER BY ID inserts the copies in the original's
                ' order.
                DataHelper.Execute("INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, ID_Project, ID_ProjectService, ID_PI_Checklist, StartDate) SELECT ?, ID_Project, ID_ProjectService, ID_PI_Checklist, StartDate FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? ORDER BY ID", cloned.ScheduleId, scheduleId)
                ' Each original answer is joined to the clone's execution of the same checklist
                ' (IS also pairs two NULL checklists). The copy is recorded under the caller's
                ' user id, not the original answerer's.
                DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale, Observations, CorrectiveAction, UserID) SELECT copy.ID, d.ID_PI_ChecklistConfiguration, d.Scale, d.Observations, d.CorrectiveAction, ? " &
                    "FROM ChecklistExecutionDetails d JOIN ChecklistExecution original ON original.ID = d.ID_PI_ChecklistExecution JOIN ChecklistExecution copy ON copy.ID_CH_tblAgendamentor = ? AND copy.ID_PI_Checklist IS original.ID_PI_Checklist WHERE original.ID_CH_tblAgendamentor = ?", userId, cloned.ScheduleId, scheduleId)
            End If
            Return New BLCloneInspection With {.bReturn = True, .ScheduleCode = Convert.ToString(DataHelper.Scalar("SELECT scheduleCode FROM Schedule WHERE scheduleId = ?", cloned.ScheduleId))}
        End Function
    End Class
End Namespace
