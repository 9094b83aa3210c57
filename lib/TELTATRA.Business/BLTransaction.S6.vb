Namespace TELTATRA.Business
    Partial Public Class BLTransaction
        ''' employeeId, tranactionTypeId 0: any; showAll 1: every date, else those of the period.
        Function GetPagingTransaction(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, transactionFromDate As Date, transactionToDate As Date) As List(Of BLTransaction)
            Return DataHelper.Page(Of BLTransaction)("SELECT * FROM Transactions WHERE ? IN (0, EmployeeId) AND ? IN (0, TransactionTypeId) AND ifnull(Description, '') LIKE ? AND (? = 1 OR date(TransactionDate) BETWEEN date(?) AND date(?)) ORDER BY TransactionDate, TransactionId",
                pageIndex, pageSize, recordCount, Nothing, employeeId, tranactionTypeId, DataHelper.Contains(filterCondition), showAll, transactionFromDate, transactionToDate)
        End Function

        Function GetPagingTransactionHistory(employeeId As Long, tranactionTypeId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLTransaction)
            Return DataHelper.Page(Of BLTransaction)("SELECT * FROM Transactions WHERE EmployeeId = ? AND ? IN (0, TransactionTypeId) AND ifnull(Description, '') LIKE ?", pageIndex, pageSize, recordCount, "TransactionDate DESC", employeeId, tranactionTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' Those transactions as a workbook named for the user exporting; employeeBalanceValue gets the employee's balance.
        Function GetTransactionExportExcel(filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, transactionFromDate As Date, transactionToDate As Date, ByRef employeeBalanceValue As Decimal, utilizadorId As Short) As String
            employeeBalanceValue = GetEmployeeBalanceValue(employeeId).Balance
            Return BLInspectionReports.Workbook(GetPagingTransaction(1, Integer.MaxValue, 0, filterCondition, employeeId, tranactionTypeId, showAll, transactionFromDate, transactionToDate), "Transactions" & utilizadorId)
        End Function
    End Class
End Namespace
