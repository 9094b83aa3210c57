Namespace TELTATRA.Business
    Partial Public Class BLZona
        ''' The zones the project service's executions at the object name.
        Shared Function GetServiceWiseZona(ProjectServiceId As Integer, ProjectObjectID As Integer) As List(Of BLZona)
            Return Rows("ZonaId IN (SELECT ZonaId FROM ProjectServiceExecution WHERE ProjectServiceId = ? AND ProjectObjectId = ?) ORDER BY ZonaName", ProjectServiceId, ProjectObjectID)
        End Function
    End Class
End Namespace
