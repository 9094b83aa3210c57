Namespace TELTATRA.Business
    ''' An employee's account movement (table Transactions: Transaction is an SQL keyword).
    Public Class BLTransaction
        Property TransactionId As Long
        Property EmployeeId As Long
        Property ScheduleId As Long
        Property TransactionTypeId As Long
        Property PIServiceTypeID As Integer
        Property TransactionDate As Date?
        Property Amount As Decimal
        Property Description As String

        ''' Dated now where undated; returns its id, 0 where no row has it.
        Function SaveOrUpdateTransacrions(pTransaction As BLTransaction, ByRef resultMsg As String) As Long
            pTransaction.TransactionDate = BaseBusiness.GetCurrentDateTime(pTransaction.TransactionDate)
            SaveOrUpdateTransacrions = DataHelper.Save("Transactions", pTransaction)
            resultMsg = If(SaveOrUpdateTransacrions = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        ''' The employee's latest transaction for the inspection.
        Function GetTransactionByEmployee(scheduleId As Long, employeeId As Long) As BLTransaction
            Return DataHelper.QueryFirst(Of BLTransaction)("SELECT * FROM Transactions WHERE ScheduleId = ? AND EmployeeId = ? ORDER BY TransactionDate DESC, TransactionId DESC", scheduleId, employeeId)
        End Function

        Function GetEmployeeBalanceValue(employeeId As Long) As BLCurrentAccountAmounts
            Return DataHelper.QueryFirst(Of BLCurrentAccountAmounts)("SELECT ? AS EmployeeId, total(max(Amount, 0)) AS Credit, total(min(Amount, 0)) AS Debit, total(Amount) AS Balance FROM Transactions WHERE EmployeeId = ?", employeeId, employeeId)
        End Function

        ''' Type 0 and an empty PIServiceTypeID (comma-separated products) take any.
        Function GetTransaction(employeeId As Long, tranactionTypeId As Long, TransactionFromDate As Date, TransactionToDate As Date, PIServiceTypeID As String, FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)
            employeeBalanceValue = GetEmployeeBalanceValue(employeeId).Balance
            Return DataHelper.Query(Of BLTransaction)("SELECT * FROM Transactions WHERE EmployeeId = ? AND ? IN (0, TransactionTypeId) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || PIServiceTypeID || ',%') " &
                "AND date(TransactionDate) BETWEEN date(?) AND date(?) AND ifnull(Description, '') LIKE ? ORDER BY TransactionDate, TransactionId", employeeId, tranactionTypeId, PIServiceTypeID, PIServiceTypeID, TransactionFromDate, TransactionToDate, DataHelper.Contains(FilterCondition))
        End Function
    End Class
End Namespace
