Namespace TELTATRA.Business
    Public Class BLObjectGroup
        Inherits IdRecord(Of PI.Entity.ObjectGroup)

        Function GetAllObjectGroupPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ObjectGroup)
            ' clientId fills the "ClientId = ?" placeholder, so only that client's groups are
            ' paged.
            Return JtPage("ClientId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId)
        End Function

        Function GetObjectGroupbyID(objectGroupId As Integer) As PI.Entity.ObjectGroup
            ' Found by id alone, with no client check.
            Return ById(objectGroupId)
        End Function

        ''' The group's attributes, named as in ObjectAttribute.
        Function GetAttributesObjectGroupbyID(objectGroupId As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
            ' The inner join drops attributes with no ObjectAttribute row, and USING needs
            ' ObjectAttributeId in both tables.
            Return DataHelper.Query(Of PI.Entity.ObjectGroupAttributes)("SELECT a.ID, a.ObjectGroupId, a.ObjectAttributeId, a.ObjectTypeId, o.Description FROM ObjectGroupAttributes a JOIN ObjectAttribute o USING (ObjectAttributeId) WHERE a.ObjectGroupId = ?", objectGroupId)
        End Function

        ''' The object types of the client's group.
        Function GetObjectTypeObjectGroupbyID(clientId As Integer, objectGroupId As Integer) As List(Of PI.Entity.ObjectGroupAttributes)
            ' The join to ObjectGroup keeps only a group of that client, so another client's group
            ' id returns no rows; attributes with ObjectTypeId 0 or less are left out.
            Return DataHelper.Query(Of PI.Entity.ObjectGroupAttributes)("SELECT a.* FROM ObjectGroupAttributes a JOIN ObjectGroup g ON g.ID = a.ObjectGroupId WHERE g.ClientId = ? AND a.ObjectGroupId = ? AND a.ObjectTypeId > 0", clientId, objectGroupId)
        End Function
    End Class
End Namespace
