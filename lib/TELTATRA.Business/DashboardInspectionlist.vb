Namespace TELTATRA.Business
    Public Class DashboardInspectionlist
        Property Inspections As List(Of ScheduledProjects)
        ''' <summary>
        ''' RecordCount is held separately from Inspections, so it need not equal Inspections.Count.
        ''' </summary>
        Property RecordCount As Integer
    End Class
End Namespace
