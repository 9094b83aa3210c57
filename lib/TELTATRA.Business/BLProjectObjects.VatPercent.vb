Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        ''' The inspection's VAT, else the latest technician t charged for product p; 0 where none.
        Function GetVatPercent(t As Integer, id As Integer, p As Integer) As Decimal
            Return CDec(If(DataHelper.Scalar("SELECT vatPercent FROM Schedule WHERE vatPercent IS NOT NULL AND (scheduleId = ? OR inspectorId = ? AND productId = ?) ORDER BY scheduleId = ? DESC, scheduleId DESC", id, t, p, id), 0))
        End Function
    End Class
End Namespace
