Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLObservation
        Inherits IdRecord(Of MultiLineObservation)

        ''' serviceConfigId 0 takes every service.
        Function GetAllObservationPaging(clientId As Integer, serviceConfigId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of MultiLineObservation)
            ' Search and the jtable paging and sorting are handed to JtPage together with the
            ' client filter.
            Return JtPage("ClientId = ? AND ? IN (0, ServiceConfigId)", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId, serviceConfigId)
        End Function

        Function GetObservationByID(ID As Integer) As MultiLineObservation
            Return ById(ID)
        End Function

        ''' A description the service has is not saved (0).
        Function SaveObservation(objData As MultiLineObservation) As Integer
            ' Uniqueness is per client and service. The same description under another service is
            ' accepted, and the record's own ID is excluded so that editing it without a change
            ' passes.
            If Rows("ClientId = ? AND ServiceConfigId = ? AND Description = ? AND ID <> ?", objData.ClientId, objData.ServiceConfigId, objData.Description, objData.ID).Any() Then Return 0
            Return Save(objData)
        End Function

        Function DeleteObservation(ID As Integer) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
