Namespace TELTATRA.Business
    ''' An inspection's invoice address: an object (Establishment) of its entity, with the entity's name and NIF.
    Public Class BLInvoiceAddress
        Property establishmentId As Long
        Property entityId As Long
        Property clientId As Integer
        Property establishmentName As String
        Property address As String
        Property postalCode As String
        Property email As String
        Property entityName As String
        Property NIF As String

        ''' The object chosen to invoice the technician's (0: anyone's) inspection, else the inspected one; Nothing (errorCode 4) where there is no such inspection.
        Function GetInvoiceAddress(technicianId As Integer, scheduleId As Long, ByRef errorCode As String) As BLInvoiceAddress
            GetInvoiceAddress = DataHelper.QueryFirst(Of BLInvoiceAddress)("SELECT o.*, n.entityName, n.NIF FROM Schedule s JOIN Establishment o ON o.establishmentId = coalesce(s.invoiceObjectId, s.establishmentId) LEFT JOIN Entity n ON n.entityId = o.entityId " &
                "WHERE scheduleId = ? AND ? IN (0, inspectorId)", scheduleId, technicianId)
            errorCode = If(GetInvoiceAddress Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
        End Function

        ''' Saves the address (where its id is 0, as a new object of the inspection's entity) as the invoice address of the technician's inspection; returns its id, 0 (errorCode 4) where the inspection or address is missing.
        Function SaveInvoiceAddress(technicianID As Integer, scheduleId As Long, loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Long
            Dim current = GetInvoiceAddress(technicianID, scheduleId, errorCode)
            If current Is Nothing Then Return 0
            If loInvoice.establishmentId = 0 Then loInvoice.entityId = current.entityId : loInvoice.clientId = current.clientId
            SaveInvoiceAddress = DataHelper.Save("Establishment", loInvoice)
            errorCode = If(SaveInvoiceAddress = 0, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            DataHelper.Execute("UPDATE Schedule SET invoiceObjectId = ? WHERE scheduleId = ? AND ? > 0", SaveInvoiceAddress, scheduleId, SaveInvoiceAddress)
        End Function
    End Class
End Namespace
