Namespace TELTATRA.Business
    Partial Public Class BLStatusMaintenance
        ''' updateType names what pId is: 1 an inspection (its StatusID), 2 an object (its PEStatusId), else a project (its ProjectStatus); of the client (0: any). False where none changed.
        Function UpdateStatusInformation(pId As Long, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
            Dim tableColumnKey = If(updateType = 1, "Schedule SET StatusID = ? WHERE scheduleId", If(updateType = 2, "Establishment SET PEStatusId = ? WHERE establishmentId", "Entity SET ProjectStatus = ? WHERE entityId"))
            Return DataHelper.Execute("UPDATE " & tableColumnKey & " = ? AND ? IN (0, clientId)", pStatusId, pId, clientId) > 0
        End Function
    End Class
End Namespace
