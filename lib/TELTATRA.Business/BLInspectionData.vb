Namespace TELTATRA.Business
    ''' An inspection to save with its project (the entity) and project object (the object); dbEntityID and dbObjectID name the same rows.
    Public Class BLInspectionData
        ''' <summary>
        ''' Nullable, so an inspection can come with no client or vertical; the non-nullable ids and
        ''' texts below read 0 or Nothing when they are not set.
        ''' </summary>
        Property dbClientID As Integer?
        Property dbVerticalID As Integer?
        Property dbProjectId As Long
        Property dbProjectCode As String
        Property dbEntityID As Long
        Property dbEntityName As String
        Property dbNIF As String
        Property dbProjectObjectId As Long
        Property dbObjectID As Long
        Property dbObjectName As String
        Property dbAddress As String
        Property dbPostalCode As String
        Property dbEmail As String
        Property dbSource As String
        Property dbProjectServiceId As Long
        Property dbScheduleID As Long
        Property dbScheduleCode As String
        Property dbChecklistID As Long
        Property dbProductID As Long
        Property dbTechnicalAssignedID As Integer
        ''' <summary>
        ''' The day and the two hours are separate nullable values, so each of them may be left
        ''' unset on its own.
        ''' </summary>
        Property dbScheduleDate As Date?
        Property dbScheduleFromHour As Date?
        Property dbScheduleToHour As Date?
        Property dbPrice As Decimal
        ''' <summary>
        ''' Nullable, like the contact and client address ids after it, so each may be missing while
        ''' the address fields above are filled.
        ''' </summary>
        Property dbID_Establishment_InvoiceAddress As Long?
        Property dbContactID As Long?
        Property dbClientAddressId As Integer?
        Property dbErp_AddressCode As String
        Property dbErp_ClientName As String
        Property IsUpdated_Erp As Boolean
        Property CaptureLog As String
        Property ValidatePostalcode As Boolean
        Property SaveType As Integer
    End Class
End Namespace
