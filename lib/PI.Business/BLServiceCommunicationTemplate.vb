Imports PI.Entity

Namespace PI.Business
    Public Class BLServiceCommunicationTemplate
        Inherits TELTATRA.Business.BLServiceCommunicationTemplate

        ''' <summary>
        ''' Reads the template by id through the inherited ById.
        ''' </summary>
        Function GetServiceCommunicationTemplate(id As Long) As ServiceCommunicationTemplate
            Return ById(id)
        End Function

        ''' A description the client has is not saved (0).
        Function SaveServiceCommunicationTemplate(ServiceComm As ServiceCommunicationTemplate) As Long
            ' Another row of the same client with this description blocks the save; the row's own
            ' ID is excluded, so an unchanged description can be saved again.
            If Rows("ClientId = ? AND Description = ? AND ID <> ?", ServiceComm.ClientId, ServiceComm.Description, ServiceComm.ID).Any() Then Return 0
            Return Save(ServiceComm)
        End Function
    End Class
End Namespace
