Namespace TELTATRA.Business
    ''' Scores of an inspection: the answers' scale values against the most its checklist allows.
    Public Class BLInspectionsScoreCalculation
        ''' totalQuestions: the checklist's answerable nodes (those without children); configurationScale: that many times the top of the Scale table; executionScale: the sum of the answers' scales.
        Sub GetScoreValues(scheduleId As Long, ByRef configurationScale As Long, ByRef executionScale As Long, ByRef totalQuestions As Double)
            Dim score = DataHelper.Table("SELECT count(*) AS Questions, count(*) * ifnull((SELECT max(ScaleValue) FROM Scale), 0) AS Configured, (SELECT ifnull(sum(Scale), 0) FROM ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = s.scheduleId) AS Executed " &
                "FROM Schedule s JOIN CheckListConfig c ON c.ID_PI_Checklist = s.checklistId WHERE s.scheduleId = ? AND c.ID NOT IN (SELECT ifnull(ParentId, 0) FROM CheckListConfig)", scheduleId).Rows(0)
            totalQuestions = score!Questions : configurationScale = score!Configured : executionScale = score!Executed
        End Sub
    End Class
End Namespace
