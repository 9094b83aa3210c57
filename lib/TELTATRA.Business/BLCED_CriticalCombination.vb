Namespace TELTATRA.Business
    ''' A critical combination found at an answer (execution detail): the cut-off configuration it broke and the corrective action taken.
    Public Class BLCED_CriticalCombination
        Property CED_CriticalCombinationId As Long
        Property TechnicianId As Integer
        Property ChecklistExecutionId As Long
        Property ChecklistExecutionDetId As Long
        Property PassCutoffConfigurationId As Long
        Property CorrectiveActionsGroupId As Integer
        Property CorrectiveActionId As Integer

        ''' <summary>
        ''' Shared WHERE condition naming one answer by execution and execution detail; every
        ''' statement binds the two ids in that order.
        ''' </summary>
        Private Const OfAnswer = "ChecklistExecutionId = ? AND ChecklistExecutionDetId = ?"

        Function GetAllCED_CriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of BLCED_CriticalCombination)
            Return DataHelper.Query(Of BLCED_CriticalCombination)("SELECT * FROM CED_CriticalCombination WHERE " & OfAnswer & " ORDER BY CED_CriticalCombinationId", checklistExecutionId, checklistExecutionDetId)
        End Function

        ''' The list replaces the answer's combinations.
        Function SaveCED_CriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, criticalCombinations As List(Of BLCED_CriticalCombination)) As Boolean
            ' Deleting first makes the list a full replacement, so an empty list clears the
            ' answer's combinations.
            DeleteCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId)
            For Each combination In criticalCombinations
                ' Ids are reset because the old rows were just deleted. The key fields are then
                ' overwritten so every item belongs to this technician and answer.
                combination.CED_CriticalCombinationId = 0
                combination.TechnicianId = technicianId : combination.ChecklistExecutionId = checklistExecutionId : combination.ChecklistExecutionDetId = checklistExecutionDetId
                DataHelper.Insert("CED_CriticalCombination", combination)
            Next
            ' No result of Insert is checked, so True comes back unless an exception escapes.
            Return True
        End Function

        Function DeleteCED_CriticalCombination(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As Boolean
            ' True when at least one row was removed, so an answer with no combinations gives
            ' False.
            Return DataHelper.Execute("DELETE FROM CED_CriticalCombination WHERE " & OfAnswer, checklistExecutionId, checklistExecutionDetId) > 0
        End Function

        Function DeleteCED_CriticalCombinationByRow(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, passCutoffConfigurationId As Long, correctiveActionsGroupId As Integer, correctiveActionId As Integer) As Boolean
            ' Removes only rows that match the answer and also all three configuration ids.
            Return DataHelper.Execute("DELETE FROM CED_CriticalCombination WHERE " & OfAnswer & " AND PassCutoffConfigurationId = ? AND CorrectiveActionsGroupId = ? AND CorrectiveActionId = ?",
                                      checklistExecutionId, checklistExecutionDetId, passCutoffConfigurationId, correctiveActionsGroupId, correctiveActionId) > 0
        End Function

        ''' The corrective actions the execution's critical combinations call for, once each.
        Function GetCriticalCombinationRecomandations(technicianId As Integer, executionId As Long) As List(Of RiskFactorCustomTable)
            ' DISTINCT merges the same cutoff, group and action found at several answers of the
            ' execution. The LEFT JOINs keep a combination whose description rows are missing,
            ' leaving those descriptions NULL. Only the execution filters the rows.
            Return DataHelper.Query(Of RiskFactorCustomTable)("SELECT DISTINCT c.PassCutoffConfigurationId, p.Description AS CutoffDescription, c.CorrectiveActionsGroupId, g.Description AS GroupDescription, c.CorrectiveActionId, a.Description AS CorrectiveActionDescription " &
                "FROM CED_CriticalCombination c LEFT JOIN PassCutoffConfiguration p USING (PassCutoffConfigurationId) LEFT JOIN CorrectiveActionsGroup g USING (CorrectiveActionsGroupId) LEFT JOIN CorrectiveActions a ON a.CorrectiveActionsId = c.CorrectiveActionId " &
                "WHERE c.ChecklistExecutionId = ? ORDER BY c.PassCutoffConfigurationId, c.CorrectiveActionsGroupId, c.CorrectiveActionId", executionId)
        End Function
    End Class
End Namespace
