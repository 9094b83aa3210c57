Namespace TELTATRA.Business
    ''' A cell of an answer's observation table: row dbRowNumber, column dbColumnId (CheckListConfiqObser).
    Public Class BLCheckListExeObservation
        Property dbID As Long
        Property dbDetailsId As Long
        Property dbColumnId As Long
        Property dbColumnName As String
        Property dbRowNumber As Long
        Property dbObservationText As String

        Function GetObservationColumns(checklistConfigurationId As Long, Optional existing As List(Of BLCheckListExeObservation) = Nothing) As List(Of BLCheckListExeObservation)
            ' Columns come back as cells with only dbColumnId and dbColumnName set. Where existing
            ' is given, columns it already holds are left out. With columns A, B and C and
            ' existing holding B, the result is A and C.
            Return DataHelper.Query(Of BLCheckListExeObservation)("SELECT ID AS dbColumnId, ColumnName AS dbColumnName FROM CheckListConfiqObser WHERE ID_PI_ChecklistConfiguration = ? ORDER BY SortOrder", checklistConfigurationId).
                Where(Function(c) existing Is Nothing OrElse Not existing.Any(Function(e) e.dbColumnId = c.dbColumnId)).ToList()
        End Function

        Function InsertCheckListExecutionObservationDetails(items As List(Of BLCheckListExeObservation), Optional detailsId As Long = 0) As Boolean
            ' A detailsId of 0 keeps each item's own answer id.
            If detailsId <> 0 Then items.ForEach(Sub(o) o.dbDetailsId = detailsId)
            ' This stops at the first save giving 0, leaving earlier cells stored. An empty list
            ' gives True.
            Return items.All(Function(o) DataHelper.Save("CheckListExeObservation", o) > 0)
        End Function

        Function GetCheckListExecutionObservationData(detailsId As Long, rowNumber As Long) As List(Of BLCheckListExeObservation)
            ' A rowNumber of 0 gives every row. The LEFT JOIN keeps cells whose column no longer
            ' exists, with dbColumnName empty. Cells come row by row in column order.
            Return DataHelper.Query(Of BLCheckListExeObservation)("SELECT o.*, ColumnName AS dbColumnName FROM CheckListExeObservation o LEFT JOIN CheckListConfiqObser c ON c.ID = dbColumnId WHERE dbDetailsId = ? AND ? IN (0, dbRowNumber) ORDER BY dbRowNumber, SortOrder", detailsId, rowNumber)
        End Function

        Function DeleteServiceExecutionObservation(detailsId As Long, rowNumber As Long) As Boolean
            ' A rowNumber of 0 clears the answer's whole table.
            Return DataHelper.Execute("DELETE FROM CheckListExeObservation WHERE dbDetailsId = ? AND ? IN (0, dbRowNumber)", detailsId, rowNumber) > 0
        End Function

        ''' Removes the one row of the answer's table and moves the rows below it up; False where there is no such row.
        Function DeleteTableData_row(executionDetailsId As Long, rowNumber As Long) As Boolean
            DeleteTableData_row = DataHelper.Execute("DELETE FROM CheckListExeObservation WHERE dbDetailsId = ? AND dbRowNumber = ?", executionDetailsId, rowNumber) > 0
            ' The last parameter is the delete's outcome, so rows shift only when one was removed.
            ' Deleting row 2 of rows 1 to 4 turns rows 3 and 4 into rows 2 and 3.
            DataHelper.Execute("UPDATE CheckListExeObservation SET dbRowNumber = dbRowNumber - 1 WHERE dbDetailsId = ? AND dbRowNumber > ? AND ?", executionDetailsId, rowNumber, DeleteTableData_row)
        End Function
    End Class
End Namespace
