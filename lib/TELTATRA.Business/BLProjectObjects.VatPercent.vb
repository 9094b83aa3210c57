Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        ''' The inspection's VAT, else the latest technician technicianId charged for product productId; 0 where none.
        Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal
            Return CDec(If(DataHelper.Scalar("SELECT vatPercent FROM Schedule WHERE vatPercent IS NOT NULL AND (scheduleId = ? OR inspectorId = ? AND productId = ?) ORDER BY scheduleId = ? DESC, scheduleId DESC", scheduleId, technicianId, productId, scheduleId), 0))
        End Function
    End Class
End Namespace
