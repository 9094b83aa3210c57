Namespace TELTATRA.Business
    Public Class BLAtttributeFamily
        ''' The family of the attributes asked for: attributesFamilyId where given, else attFamily; a group of the client's objects (objectGroupId) holds object attributes.
        Function GetAttributeFamily(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, attributesFamilyId As Long, objectGroupId As Integer) As PI.Entity.AttributeFamily
            If DataHelper.Scalar("SELECT count(*) FROM ObjectGroup WHERE ID = ? AND ClientId = ?", objectGroupId, clientId) > 0 Then Return PI.Entity.AttributeFamily.Object
            Return CType(If(attributesFamilyId <> 0, attributesFamilyId, attFamily), PI.Entity.AttributeFamily)
        End Function
    End Class
End Namespace
