Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        ''' Copies each of the client's objects, with its dynamic attributes, under the object establishmentId (0: the original's parent); False at the first id the client has no object of.
        Function CloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, projectObjectsIds As Long(), loginUserId As Integer, pEstablishmentId As Long) As Boolean
            For Each objectId In projectObjectsIds
                Dim copyId = Convert.ToInt64(DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy, countyId, naturezaId, parentId, objectTypeId, postalCode, email) " &
                    "SELECT clientId, verticalId, entityId, establishmentCode, establishmentName, address, ?, countyId, naturezaId, CASE WHEN ? = 0 THEN parentId ELSE ? END, objectTypeId, postalCode, email FROM Establishment WHERE establishmentId = ? AND clientId = ?; " &
                    "SELECT CASE WHEN changes() THEN last_insert_rowid() ELSE 0 END", loginUserId, pEstablishmentId, pEstablishmentId, objectId, clientId))
                If copyId = 0 Then Return False
                DataHelper.Execute("INSERT INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT ClientId, VerticalId, ?, AttributeName, AttributeValue, ? FROM DynamicAttributes WHERE ObjectId = ? AND ClientId = ?", copyId, loginUserId, objectId, clientId)
            Next
            Return True
        End Function
    End Class
End Namespace
