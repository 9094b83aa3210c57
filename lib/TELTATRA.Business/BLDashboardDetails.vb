Namespace TELTATRA.Business
    ''' The inspections of a period (by scheduled or executed date) of technician, workshop, product and branch (0: any).
    Public Class BLDashboardDetails
        Inherits BLScheduleStatistics
        Property Inspections As Integer
        Property Completed As Integer
        Property Pending As Integer
        Property Amount As Decimal
        Property WorkingDays As Integer

        Function GetDashboardDetails(isScheduleDate As Boolean, technicianId As Integer, dateFrom As Date, dateTo As Date, productId As Integer, workshopId As Long, delegationAddressId As Long) As BLDashboardDetails
            ' Rows(0) takes the first row of Management's table as the totals, so that table must
            ' have a row. WorkingDays is passed in the same call.
            Dim totals = Management("", technicianId, workshopId, isScheduleDate, dateFrom, dateTo, productId, delegationAddressId, WorkingDays).Rows(0)
            Inspections = CInt(totals("Inspections"))
            Completed = CInt(totals("Completed"))
            ' Pending is derived rather than read: 10 inspections with 7 completed give 3.
            Pending = Inspections - Completed
            Amount = CDec(totals("Amount"))
            ' Returns Me, so the results are read from this instance's properties.
            Return Me
        End Function
    End Class
End Namespace
