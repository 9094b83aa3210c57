Namespace TELTATRA.Business
    Public Class BLCheckListExeCmpHistory
        Property dbID As Long
        Property dbExecutionId As Long
        Property dbDescription As String

        Function InsertChecklistExecutionCompanyHistory(items As List(Of BLCheckListExeCmpHistory)) As Boolean
            ' All stops at the first save that gives 0. Later items then stay unsaved, while
            ' earlier ones remain stored. An empty list gives True.
            Return items.All(Function(i) DataHelper.Save("CheckListExeCmpHistory", i) > 0)
        End Function

        Function GetCompanyhistorydetails(executionId As Long, companyHistoryId As Long) As List(Of BLCheckListExeCmpHistory)
            ' A companyHistoryId of 0 matches every row of the execution; any other value matches
            ' just that row.
            Return DataHelper.Query(Of BLCheckListExeCmpHistory)("SELECT * FROM CheckListExeCmpHistory WHERE dbExecutionId = ? AND ? IN (0, dbID)", executionId, companyHistoryId)
        End Function

        Function DeleteChecklistExecutionCompanyHistory(executionId As Long, companyHistoryId As Long) As Boolean
            ' Matching is the same as in the query above, so 0 clears the execution's whole
            ' history. The result is True where at least one row was removed.
            Return DataHelper.Execute("DELETE FROM CheckListExeCmpHistory WHERE dbExecutionId = ? AND ? IN (0, dbID)", executionId, companyHistoryId) > 0
        End Function

        ''' Company history recorded in an execution of the checklist.
        Function CheckCompanyServiceExist(checklistId As Long) As Boolean
            ' ID here is the execution's own, so a history row counts when its execution belongs
            ' to the checklist. Any row found gives True.
            Return DataHelper.Scalar("SELECT 1 FROM CheckListExeCmpHistory JOIN ChecklistExecution ON ID = dbExecutionId WHERE ID_PI_Checklist = ?", checklistId) IsNot Nothing
        End Function

        ''' The execution's first answer (ChecklistExecutionDetails) id; 0 where none.
        Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(checklistExecutionId As Long) As Long
            Return CLng(If(DataHelper.Scalar("SELECT min(ID) FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ?", checklistExecutionId), 0))
        End Function
    End Class
End Namespace
