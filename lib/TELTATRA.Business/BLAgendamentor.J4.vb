Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
        ''' 1 scheduled, 2 reopened, 3 completed, 4 cancelled; 0 where there is no such inspection.
        Function GetInspectionStatus(scheduleId As Long) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT CASE status WHEN 'Reopened' THEN 2 WHEN 'Completed' THEN 3 WHEN 'Cancelled' THEN 4 ELSE 1 END FROM Schedule WHERE scheduleId = ?", scheduleId), 0))
        End Function

        ''' Closed: completed or cancelled.
        Function GetInspectionClosedStatus(scheduleId As Long) As Boolean
            Return GetInspectionStatus(scheduleId) >= 3
        End Function

        ''' Stores the price, VAT rate and price with VAT of the technician's inspection; False where it is not the technician's.
        Function SaveInspectionPrice(technicianId As Integer, scheduleId As Integer, inspectionPrice As Decimal, vatPercentage As Decimal, inspectionPriceWithVAT As Decimal) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET price = ?, vatPercent = ?, priceWithVat = ? WHERE scheduleId = ? AND inspectorId = ?", inspectionPrice, vatPercentage, inspectionPriceWithVAT, scheduleId, technicianId) > 0
        End Function
    End Class
End Namespace
