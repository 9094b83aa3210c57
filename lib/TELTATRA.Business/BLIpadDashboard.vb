Namespace TELTATRA.Business
    Public Class BLIpadDashboard
        ''' The technician's inspections scheduled in the period: counted, completed, pending, their amount and the working days.
        Function GetDashboard(technicianId As Integer, dateFrom As Date, dateTo As Date) As Dictionary(Of String, String)
            Dim details = New BLDashboardDetails().GetDashboardDetails(True, technicianId, dateFrom, dateTo, 0, 0, 0)
            Return New Dictionary(Of String, String) From {{"Inspections", details.Inspections}, {"Completed", details.Completed}, {"Pending", details.Pending}, {"Amount", details.Amount}, {"WorkingDays", details.WorkingDays}}
        End Function
    End Class
End Namespace
