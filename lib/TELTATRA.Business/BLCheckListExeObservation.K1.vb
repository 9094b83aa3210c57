Namespace TELTATRA.Business
    Partial Public Class BLCheckListExeObservation
        ''' Removes the one row of the answer's table and moves the rows below it up; False where there is no such row.
        Function DeleteTableData_row(executionDetailsId As Long, rowNumber As Long) As Boolean
            DeleteTableData_row = DataHelper.Execute("DELETE FROM CheckListExeObservation WHERE dbDetailsId = ? AND dbRowNumber = ?", executionDetailsId, rowNumber) > 0
            DataHelper.Execute("UPDATE CheckListExeObservation SET dbRowNumber = dbRowNumber - 1 WHERE dbDetailsId = ? AND dbRowNumber > ? AND ?", executionDetailsId, rowNumber, DeleteTableData_row)
        End Function
    End Class
End Namespace
