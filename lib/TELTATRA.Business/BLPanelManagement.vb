Namespace TELTATRA.Business
    Public Class BLPanelManagement
        Inherits BLScheduleStatistics
        ''' <summary>
        ''' Filled only on the instance that GetPanelManagementData returns, not on the one it is
        ''' called on.
        ''' </summary>
        Property Inspections As Integer
        Property Completed As Integer
        Property Amount As Decimal

        Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As BLPanelManagement
            ' With no column prefix, Management's first row is read as the totals; an empty table
            ' would throw here.
            Dim totalsRow = Management("", technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, workingDays).Rows(0)
            ' Each cell is read by column name with ! and converted to the property's type on
            ' assignment.
            Return New BLPanelManagement With {.Inspections = totalsRow!Inspections, .Completed = totalsRow!Completed, .Amount = totalsRow!Amount}
        End Function
    End Class
End Namespace
