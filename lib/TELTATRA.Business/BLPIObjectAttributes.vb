Namespace TELTATRA.Business
    ''' An object's (vehicle's) attributes, one row per object (table PIObjectAttributes).
    Public Class BLPIObjectAttributes
        Property PIObjectAttributesId As Long
        Property ObjectId As Long
        Property BrandId As Long
        Property ModelId As Long
        Property LicensePlate As String
        Property UpdatedBy As Integer

        ''' Saves the object's row (added, or its existing one changed); a licence plate belongs to one object.
        Function SaveOrUpdateObjectAttributes(userId As Integer, attributes As BLPIObjectAttributes, ByRef messageKey As String) As Long
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ?", attributes.ObjectId) = 0 Then messageKey = "RecordNotFound" : Return 0
            If DataHelper.Scalar("SELECT count(*) FROM PIObjectAttributes WHERE LicensePlate = ? AND ObjectId <> ?", attributes.LicensePlate, attributes.ObjectId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            attributes.PIObjectAttributesId = If(GetObjectAttributesValues(attributes.ObjectId)?.PIObjectAttributesId, 0)
            attributes.UpdatedBy = userId
            messageKey = "RecordSavedSuccessfully"
            Return DataHelper.Save("PIObjectAttributes", attributes)
        End Function

        Function GetObjectAttributesValues(objectId As Long) As BLPIObjectAttributes
            Return DataHelper.QueryFirst(Of BLPIObjectAttributes)("SELECT * FROM PIObjectAttributes WHERE ObjectId = ?", objectId)
        End Function
    End Class
End Namespace
