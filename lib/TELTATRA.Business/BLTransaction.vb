Namespace TELTATRA.Business
    ''' An employee's account movement (table Transactions: Transaction is an SQL keyword).
    ''' A transaction is settled by a payment: PaymentId (the payment's transaction; 0 the inspector's excess balance) and PaymentType.
    Public Class BLTransaction
        Property TransactionId As Long
        Property EmployeeId As Long
        Property ScheduleId As Long
        Property TransactionTypeId As Long
        Property PIServiceTypeID As Integer
        ''' <summary>
        ''' Nullable so that an unset date can be filled in when the transaction is saved.
        ''' </summary>
        Property TransactionDate As Date?
        ''' <summary>
        ''' The sign matters. GetEmployeeBalanceValue counts positive amounts as credit and negative
        ''' amounts as debit, and the balance is their plain sum.
        ''' </summary>
        Property Amount As Decimal
        Property Description As String

        ''' Dated now where undated; returns its id, 0 where no row has it.
        Function SaveOrUpdateTransacrions(pTransaction As BLTransaction, ByRef resultMsg As String) As Long
            ' The date must be set before saving, because the listing queries filter with
            ' date(TransactionDate) BETWEEN. A NULL date would fall out of those ranges.
            pTransaction.TransactionDate = BaseBusiness.GetCurrentDateTime(pTransaction.TransactionDate)
            ' Save decides between insert and update. The function-name variable holds the
            ' resulting id so the next line can test it.
            SaveOrUpdateTransacrions = DataHelper.Save("Transactions", pTransaction)
            ' A 0 from Save is read as no row written.
            resultMsg = If(SaveOrUpdateTransacrions = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        ''' The employee's latest transaction for the inspection.
        Function GetTransactionByEmployee(scheduleId As Long, employeeId As Long) As BLTransaction
            ' Ties on TransactionDate are broken by the higher TransactionId.
            Return DataHelper.QueryFirst(Of BLTransaction)("SELECT * FROM Transactions WHERE ScheduleId = ? AND EmployeeId = ? ORDER BY TransactionDate DESC, TransactionId DESC", scheduleId, employeeId)
        End Function

        Function GetEmployeeBalanceValue(employeeId As Long) As BLCurrentAccountAmounts
            ' The aggregate has no GROUP BY, so it yields exactly one row, and total() gives 0.0
            ' on no rows; an employee with no transactions gets 0 everywhere. The two-argument max
            ' and min split the amounts: for 50, -30 and -10 this gives Credit 50, Debit -40,
            ' Balance 10. employeeId is bound twice, once echoed as the EmployeeId column.
            Return DataHelper.QueryFirst(Of BLCurrentAccountAmounts)("SELECT ? AS EmployeeId, total(max(Amount, 0)) AS Credit, total(min(Amount, 0)) AS Debit, total(Amount) AS Balance FROM Transactions WHERE EmployeeId = ?", employeeId, employeeId)
        End Function

        ''' Type 0 and an empty PIServiceTypeID (comma-separated products) take any.
        Function GetTransaction(employeeId As Long, tranactionTypeId As Long, TransactionFromDate As Date, TransactionToDate As Date, PIServiceTypeID As String, FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)
            ' The balance covers every transaction of the employee, not only those in the filtered
            ' list returned below.
            employeeBalanceValue = GetEmployeeBalanceValue(employeeId).Balance
            ' The comma fencing works like this: PIServiceTypeID "3,12" becomes ",3,12,". A row
            ' with 12 matches '%,12,%', but a row with 1 does not, because ",1," is not in the
            ' text. PIServiceTypeID is bound twice. date() on both sides includes any time within
            ' the from and to days. A NULL Description counts as '' so the LIKE can still match.
            Return DataHelper.Query(Of BLTransaction)("SELECT * FROM Transactions WHERE EmployeeId = ? AND ? IN (0, TransactionTypeId) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || PIServiceTypeID || ',%') " &
                "AND date(TransactionDate) BETWEEN date(?) AND date(?) AND ifnull(Description, '') LIKE ? ORDER BY TransactionDate, TransactionId", employeeId, tranactionTypeId, PIServiceTypeID, PIServiceTypeID, TransactionFromDate, TransactionToDate, DataHelper.Contains(FilterCondition))
        End Function

        ''' employeeId, tranactionTypeId 0: any; showAll 1: every date, else those of the period.
        Function GetPagingTransaction(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, transactionFromDate As Date, transactionToDate As Date) As List(Of BLTransaction)
            ' Each filter switches off at 0: employeeId 0 spans all employees and type 0 spans all
            ' types. showAll = 1 short-circuits the date test. The ORDER BY is in the SQL, so
            ' Nothing goes in the sort slot.
            Return DataHelper.Page(Of BLTransaction)("SELECT * FROM Transactions WHERE ? IN (0, EmployeeId) AND ? IN (0, TransactionTypeId) AND ifnull(Description, '') LIKE ? AND (? = 1 OR date(TransactionDate) BETWEEN date(?) AND date(?)) ORDER BY TransactionDate, TransactionId",
                pageIndex, pageSize, recordCount, Nothing, employeeId, tranactionTypeId, DataHelper.Contains(filterCondition), showAll, transactionFromDate, transactionToDate)
        End Function

        Function GetPagingTransactionHistory(employeeId As Long, tranactionTypeId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLTransaction)
            ' No date filter is applied here, and the sort argument puts the newest first.
            Return DataHelper.Page(Of BLTransaction)("SELECT * FROM Transactions WHERE EmployeeId = ? AND ? IN (0, TransactionTypeId) AND ifnull(Description, '') LIKE ?", pageIndex, pageSize, recordCount, "TransactionDate DESC", employeeId, tranactionTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' Those transactions as a workbook named for the user exporting; employeeBalanceValue gets the employee's balance.
        Function GetTransactionExportExcel(filterCondition As String, employeeId As Long, tranactionTypeId As Long, showAll As Byte, transactionFromDate As Date, transactionToDate As Date, ByRef employeeBalanceValue As Decimal, utilizadorId As Short) As String
            employeeBalanceValue = GetEmployeeBalanceValue(employeeId).Balance
            ' Page 1 with Integer.MaxValue rows pulls the whole filtered set into the workbook.
            ' The literal 0 fills the ByRef count, so the count is thrown away. User 7 gets the
            ' name "Transactions7".
            Return BLInspectionReports.Workbook(GetPagingTransaction(1, Integer.MaxValue, 0, filterCondition, employeeId, tranactionTypeId, showAll, transactionFromDate, transactionToDate), "Transactions" & utilizadorId)
        End Function

        ''' <summary>
        ''' Both Settle and AllocateInspectorExcessPayment use this tail. The ids arrive as one JSON
        ''' array text expanded by json_each. Rows that already have a PaymentType are left out, so
        ''' a transaction cannot be settled twice.
        ''' </summary>
        Private Const Selected = " WHERE TransactionId IN (SELECT value FROM json_each(?)) AND PaymentType IS NULL"

        Private Shared Function Settle(paymentId As Long, paymentType As String, transactionIds As List(Of Long), employeeId As Long, userId As Long) As Integer
            ' Ids 4 and 9 become "[4,9]". A Nothing list becomes "[]", which matches no rows.
            ' employeeId 0 drops the owner check. Callers count the call a success when Execute's
            ' result is above 0.
            Return DataHelper.Execute("UPDATE Transactions SET PaymentId = ?, PaymentType = ?, UpdatedBy = ?" & Selected & " AND ? IN (0, EmployeeId)", paymentId, paymentType, userId, "[" & String.Join(",", If(transactionIds, New List(Of Long))) & "]", employeeId)
        End Function

        Function GetTransactionById(pTransactionId As Integer) As BLTransaction
            Return DataHelper.QueryFirst(Of BLTransaction)("SELECT * FROM Transactions WHERE TransactionId = ?", pTransactionId)
        End Function

        ''' Deletes the payment; what it settled is open again.
        Function DeletePayment(pTransactionId As Integer, ByRef messageKey As String) As Boolean
            ' Detaches first: every transaction this payment settled gets PaymentId and
            ' PaymentType cleared, so it matches the open-row filter again. This runs even when
            ' the delete below finds no row.
            DataHelper.Execute("UPDATE Transactions SET PaymentId = NULL, PaymentType = NULL WHERE PaymentId = ?", pTransactionId)
            DeletePayment = DataHelper.Execute("DELETE FROM Transactions WHERE TransactionId = ?", pTransactionId) > 0
            messageKey = If(DeletePayment, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        ''' Saves the inspector's cash payment and settles his open transactions chosen with it; returns its id.
        Function UpdateInspectorCashPayment(transactionData As BLTransaction, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long
            ' The payment is saved first so that its id can become the PaymentId of the settled
            ' rows. messageKey reflects only this save.
            UpdateInspectorCashPayment = SaveOrUpdateTransacrions(transactionData, messageKey)
            ' A failed save (id 0) skips settling. The employee serves as both the owner filter
            ' and UpdatedBy. How many rows were settled is not checked.
            If UpdateInspectorCashPayment <> 0 Then Settle(UpdateInspectorCashPayment, "Cash", lstSelectedTransactionIds, transactionData.EmployeeId, transactionData.EmployeeId)
        End Function

        ''' Settles the chosen open transactions from the inspector's balance, where it covers what they owe.
        Function AllocateInspectorExcessPayment(employeeId As Integer, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean
            ' Sums the chosen rows that are still open and negates the total so debts read as
            ' positive: -30 and -20 give owed 50. Ids that are unknown, settled or belong to
            ' another employee add nothing.
            Dim owed = -CDec(DataHelper.Scalar("SELECT total(Amount) FROM Transactions" & Selected & " AND EmployeeId = ?", "[" & String.Join(",", lstSelectedTransactionIds) & "]", employeeId))
            ' Compares owed with the balance over all the employee's transactions (id 0 excludes
            ' none). With a balance of 40 and owed 50, the call stops with InsufficientBalance and
            ' nothing is changed.
            If owed > GetInspectorCashBalance(employeeId, 0) Then messageKey = "InsufficientBalance" : Return False
            ' Success means at least one chosen row was settled, not necessarily all of them.
            AllocateInspectorExcessPayment = Settle(0, "Excess", lstSelectedTransactionIds, employeeId, employeeId) > 0
            messageKey = If(AllocateInspectorExcessPayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Function UpdateInspectorCreditPayment(lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
            ' With owner filter 0 and UpdatedBy 0, the open rows in the list are settled as Credit
            ' whoever they belong to.
            UpdateInspectorCreditPayment = Settle(0, "Credit", lstTransactionId, 0, 0) > 0
            messageKey = If(UpdateInspectorCreditPayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Function UpdateCreditInvoicePayment(loginuserId As Integer, technicianId As Long, lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
            ' technicianId limits settling to that employee's rows, and the logged-in user is
            ' stamped as UpdatedBy.
            UpdateCreditInvoicePayment = Settle(0, "CreditInvoice", lstTransactionId, technicianId, loginuserId) > 0
            messageKey = If(UpdateCreditInvoicePayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        ''' The inspection's price (with VAT where set) less what was collected for it (its transactions debit the inspector); the inspection must be of the entity (0: any).
        Function GetInsectionBalance(pScheduleId As Long, entityId As Long) As Decimal
            ' coalesce takes the VAT price, then the price, then 0. Transactions are negative, so
            ' adding their total subtracts what was collected: a VAT price of 123 with -123
            ' collected gives 0. If the schedule is missing or belongs to another entity, Scalar
            ' yields Nothing, which reads as 0.
            Return CDec(If(DataHelper.Scalar("SELECT coalesce(priceWithVat, price, 0) + (SELECT total(Amount)
 FROM Transactions t WHERE t.ScheduleId = v.scheduleId) FROM ScheduleView v WHERE scheduleId = ? AND ? IN (0, entityId)", pScheduleId, entityId), 0))
        End Function

        ''' The inspector's balance without the transaction given (the one being edited).
        Function GetInspectorCashBalance(pEmployeeId As Long, pTransactionId As Long) As Decimal
            ' total() gives 0.0 where no other rows exist, so CDec always gets a number.
            ' AllocateInspectorExcessPayment passes 0 here.
            Return CDec(DataHelper.Scalar("SELECT total(Amount) FROM Transactions WHERE EmployeeId = ? AND TransactionId <> ?", pEmployeeId, pTransactionId))
        End Function
    End Class
End Namespace
