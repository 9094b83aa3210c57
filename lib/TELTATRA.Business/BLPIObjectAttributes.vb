Namespace TELTATRA.Business
    ''' An object's (vehicle's) attributes, one row per object (table PIObjectAttributes).
    ''' Brands and models (table BrandModel: AttributeType tells which).
    Public Class BLPIObjectAttributes
        ''' <summary>
        ''' PIObjectAttributes columns; ObjectId holds an establishmentId, since the save checks it
        ''' against Establishment.
        ''' </summary>
        Property PIObjectAttributesId As Long
        Property ObjectId As Long
        Property BrandId As Long
        Property ModelId As Long
        Property LicensePlate As String
        Property UpdatedBy As Integer

        ''' Saves the object's row (added, or its existing one changed); a licence plate belongs to one object.
        Function SaveOrUpdateObjectAttributes(userId As Integer, attributes As BLPIObjectAttributes, ByRef messageKey As String) As Long
            ' The object must exist as an establishment, else the result is RecordNotFound and 0.
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ?", attributes.ObjectId) = 0 Then messageKey = "RecordNotFound" : Return 0
            ' A plate held by a different object is refused; a null plate matches nothing with =,
            ' so objects without plates never clash.
            If DataHelper.Scalar("SELECT count(*) FROM PIObjectAttributes WHERE LicensePlate = ? AND ObjectId <> ?", attributes.LicensePlate, attributes.ObjectId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            ' Taking the object's existing row id, or 0 when it has none, keeps the object to a
            ' single attributes row whatever id the caller sent.
            attributes.PIObjectAttributesId = If(GetObjectAttributesValues(attributes.ObjectId)?.PIObjectAttributesId, 0)
            attributes.UpdatedBy = userId
            messageKey = "RecordSavedSuccessfully"
            Return DataHelper.Save("PIObjectAttributes", attributes)
        End Function

        Function GetObjectAttributesValues(objectId As Long) As BLPIObjectAttributes
            Return DataHelper.QueryFirst(Of BLPIObjectAttributes)("SELECT * FROM PIObjectAttributes WHERE ObjectId = ?", objectId)
        End Function

        ''' <summary>
        ''' BrandModel columns, used when the same class stands for a brand or model row.
        ''' </summary>
        Property BrandModelId As Long
        Property AttributeType As Integer
        Property Code As String
        Property Description As String

        ''' A code or description another brand (model) has is not saved (0).
        Function SaveBrandOrModelInternalTables(userId As Integer, pCode As String, pDescription As String, pAttributeType As Integer, id As Integer, ByRef messageKey As String) As Integer
            ' A nonzero id must name an existing row of the same type; 0 asks for a new one.
            If id <> 0 AndAlso GetBrandOrModel(pAttributeType, id) Is Nothing Then messageKey = "RecordNotFound" : Return 0
            ' A code or description that clashes with another row of the same type is refused;
            ' brands and models are checked separately, so a brand and a model may share a code.
            If DataHelper.Scalar("SELECT count(*) FROM BrandModel WHERE AttributeType = ? AND (Code = ? OR Description = ?) AND BrandModelId <> ?", pAttributeType, pCode, pDescription, id) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            messageKey = "RecordSavedSuccessfully"
            Return DataHelper.Save("BrandModel", New BLPIObjectAttributes With {.BrandModelId = id, .AttributeType = pAttributeType, .Code = pCode, .Description = pDescription, .UpdatedBy = userId})
        End Function

        Function GetBrandOrModel(pAttributeType As Integer, id As Integer) As BLPIObjectAttributes
            Return DataHelper.QueryFirst(Of BLPIObjectAttributes)("SELECT * FROM BrandModel WHERE AttributeType = ? AND BrandModelId = ?", pAttributeType, id)
        End Function

        Function DeleteBrandOrModel(pAttributeType As Integer, id As Integer) As Long
            ' Returns the affected row count; an id of the other type deletes nothing.
            Return DataHelper.Execute("DELETE FROM BrandModel WHERE AttributeType = ? AND BrandModelId = ?", pAttributeType, id)
        End Function

        ''' pageCount gets the number of pages.
        Shared Function GetPagingAttributeType(pAttributeType As Integer, jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of BLPIObjectAttributes)
            ' PageFrom writes the record count into pageCount, which the next line turns into a
            ' page count.
            GetPagingAttributeType = DataHelper.PageFrom(Of BLPIObjectAttributes)("SELECT * FROM BrandModel WHERE AttributeType = ? AND Description LIKE ?", jtStartIndex, jtPageSize, pageCount, jtSorting, pAttributeType, DataHelper.Contains(name))
            ' 23 records at page size 10 give ceiling(2.3) = 3 pages; a page size of 0 divides by
            ' 1.
            pageCount = Math.Ceiling(pageCount / Math.Max(jtPageSize, 1))
        End Function

        Shared Function CheckDuplicationForBrandOrModel(attribute As Integer, id As Long, pDescription As String) As Integer
            ' Checks the description only, whereas the save also refuses a clashing code.
            Return DataHelper.Scalar("SELECT count(*) FROM BrandModel WHERE AttributeType = ? AND Description = ? AND BrandModelId <> ?", attribute, pDescription, id)
        End Function
    End Class
End Namespace
