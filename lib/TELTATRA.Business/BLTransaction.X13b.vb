Namespace TELTATRA.Business
    ''' A transaction is settled by a payment: PaymentId (the payment's transaction; 0 the inspector's excess balance) and PaymentType.
    Partial Public Class BLTransaction
        Private Const Selected = " WHERE TransactionId IN (SELECT value FROM json_each(?)) AND PaymentType IS NULL"

        Private Shared Function Settle(paymentId As Long, paymentType As String, transactionIds As List(Of Long), employeeId As Long, userId As Long) As Integer
            Return DataHelper.Execute("UPDATE Transactions SET PaymentId = ?, PaymentType = ?, UpdatedBy = ?" & Selected & " AND ? IN (0, EmployeeId)", paymentId, paymentType, userId, "[" & String.Join(",", If(transactionIds, New List(Of Long))) & "]", employeeId)
        End Function

        Function GetTransactionById(pTransactionId As Integer) As BLTransaction
            Return DataHelper.QueryFirst(Of BLTransaction)("SELECT * FROM Transactions WHERE TransactionId = ?", pTransactionId)
        End Function

        ''' Deletes the payment; what it settled is open again.
        Function DeletePayment(pTransactionId As Integer, ByRef messageKey As String) As Boolean
            DataHelper.Execute("UPDATE Transactions SET PaymentId = NULL, PaymentType = NULL WHERE PaymentId = ?", pTransactionId)
            DeletePayment = DataHelper.Execute("DELETE FROM Transactions WHERE TransactionId = ?", pTransactionId) > 0
            messageKey = If(DeletePayment, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        ''' Saves the inspector's cash payment and settles his open transactions chosen with it; returns its id.
        Function UpdateInspectorCashPayment(transactionData As BLTransaction, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long
            UpdateInspectorCashPayment = SaveOrUpdateTransacrions(transactionData, messageKey)
            If UpdateInspectorCashPayment <> 0 Then Settle(UpdateInspectorCashPayment, "Cash", lstSelectedTransactionIds, transactionData.EmployeeId, transactionData.EmployeeId)
        End Function

        ''' Settles the chosen open transactions from the inspector's balance, where it covers what they owe.
        Function AllocateInspectorExcessPayment(employeeId As Integer, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean
            Dim owed = -CDec(DataHelper.Scalar("SELECT total(Amount) FROM Transactions" & Selected & " AND EmployeeId = ?", "[" & String.Join(",", lstSelectedTransactionIds) & "]", employeeId))
            If owed > GetInspectorCashBalance(employeeId, 0) Then messageKey = "InsufficientBalance" : Return False
            AllocateInspectorExcessPayment = Settle(0, "Excess", lstSelectedTransactionIds, employeeId, employeeId) > 0
            messageKey = If(AllocateInspectorExcessPayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Function UpdateInspectorCreditPayment(lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
            UpdateInspectorCreditPayment = Settle(0, "Credit", lstTransactionId, 0, 0) > 0
            messageKey = If(UpdateInspectorCreditPayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Function UpdateCreditInvoicePayment(loginuserId As Integer, technicianId As Long, lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean
            UpdateCreditInvoicePayment = Settle(0, "CreditInvoice", lstTransactionId, technicianId, loginuserId) > 0
            messageKey = If(UpdateCreditInvoicePayment, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        ''' The inspection's price (with VAT where set) less what was collected for it (its transactions debit the inspector); the inspection must be of the entity (0: any).
        Function GetInsectionBalance(pScheduleId As Long, entityId As Long) As Decimal
            Return CDec(If(DataHelper.Scalar("SELECT coalesce(priceWithVat, price, 0) + (SELECT total(Amount)
 FROM Transactions t WHERE t.ScheduleId = v.scheduleId) FROM ScheduleView v WHERE scheduleId = ? AND ? IN (0, entityId)", pScheduleId, entityId), 0))
        End Function

        ''' The inspector's balance without the transaction given (the one being edited).
        Function GetInspectorCashBalance(pEmployeeId As Long, pTransactionId As Long) As Decimal
            Return CDec(DataHelper.Scalar("SELECT total(Amount) FROM Transactions WHERE EmployeeId = ? AND TransactionId <> ?", pEmployeeId, pTransactionId))
        End Function
    End Class
End Namespace
