Namespace TELTATRA.Business
    ''' A zone of an inspection (AgendamentorId: its Schedule row).
    Public Class BLZona
        Inherits ConfigRecord(Of BLZona)
        Property ZonaId As Long
        Property AgendamentorId As Long
        Property ZonaName As String

        Shared Function LoadZona(AgendamentorId As Integer) As List(Of BLZona)
            Return Rows("AgendamentorId = ? ORDER BY ZonaName", AgendamentorId)
        End Function

        ''' True when every zone of the list was saved (added, or updated where it has an id).
        Shared Function InsertZona(zonas As List(Of BLZona)) As Boolean
            Return zonas.Where(Function(z) DataHelper.Save("Zona", z) = 0).Count() = 0
        End Function

        Shared Function DeleteZona(zoneid As Integer, AgendaMendorid As Integer) As Integer
            Return DataHelper.Execute("DELETE FROM Zona WHERE ZonaId = ? AND AgendamentorId = ?", zoneid, AgendaMendorid)
        End Function

        Shared Function GetAllZona() As List(Of BLZona)
            Return Rows("1 ORDER BY ZonaName")
        End Function

        ''' The zones the project service's executions at the object name.
        Shared Function GetServiceWiseZona(ProjectServiceId As Integer, ProjectObjectID As Integer) As List(Of BLZona)
            Return Rows("ZonaId IN (SELECT ZonaId FROM ProjectServiceExecution WHERE ProjectServiceId = ? AND ProjectObjectId = ?) ORDER BY ZonaName", ProjectServiceId, ProjectObjectID)
        End Function
    End Class
End Namespace
