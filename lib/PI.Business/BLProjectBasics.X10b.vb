Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLProjectBasics
        Function GetProjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, attributesFamilyId As Long) As Dictionary(Of String, Object)
            Return BLADOConnection.Record(AttributeFamily.Entity, attFamily, clientId, id)
        End Function

        ''' The project gets the vertical and, where it has none, a code made from its id; code gets its code.
        Private Shared Function Coded(projectId As Long, verticalId As Integer, ByRef code As String) As Integer
            If projectId = 0 Then Return 0
            code = DataHelper.Scalar("UPDATE Entity SET verticalId = ?, entityCode = ifnull(nullif(entityCode, ''), ?) WHERE entityId = ?; SELECT entityCode FROM Entity WHERE entityId = ?", verticalId, "P" & projectId, projectId, projectId)
            Return projectId
        End Function

        ''' A project of the client, new while its id is 0; 0 where its code is another project's of the client or the client has no project of its id.
        Function SaveProject(clientId As Integer, languageId As Integer, verticalId As Integer, loData As ProjectBasics, ByRef code As String) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM Entity WHERE clientId = ? AND entityCode = ? AND entityId <> ?", clientId, loData.entityCode, loData.entityId) > 0 OrElse
                loData.entityId <> 0 AndAlso GetProjectbyId(loData.entityId, clientId) Is Nothing Then Return 0
            loData.clientId = clientId
            Return Coded(DataHelper.Save("Entity", loData), verticalId, code)
        End Function

        Function SaveNewProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary), attributesFamilyId As Long, ByRef code As String) As Integer
            Return Coded(BLADOConnection.SaveRecord(AttributeFamily.Entity, AttributeFamily.Entity, clientId, verticalId, userId, lstAttributeValues, attributesFamilyId, 0), verticalId, code)
        End Function

        ''' Copies the objects of the client's old project, with their attributes and services, into its new one; False where either is not the client's.
        Function SaveClone(clientId As Integer, languageId As Integer, verticalId As Integer, oldProjectId As Integer, newProjectId As Integer, loginUserId As Long) As Boolean
            If DataHelper.Scalar("SELECT count(*) FROM Entity WHERE entityId IN (?, ?) AND clientId = ?", oldProjectId, newProjectId, clientId) < 2 Then Return False
            For Each projectObject In DataHelper.Query(Of ProjectObjects)("SELECT establishmentId FROM Establishment WHERE entityId = ?", oldProjectId)
                DataHelper.Execute("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy, countyId, naturezaId, typologiaId, objectTypeId, postalCode, email) " &
                    "SELECT clientId, verticalId, ?, establishmentCode, establishmentName, address, ?, countyId, naturezaId, typologiaId, objectTypeId, postalCode, email FROM Establishment WHERE establishmentId = ?; " &
                    "INSERT INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT ClientId, VerticalId, (SELECT max(establishmentId) FROM Establishment), AttributeName, AttributeValue, ? FROM DynamicAttributes WHERE ObjectId = ? AND ClientId = ?; " &
                    "INSERT INTO ProjectServices (ProjectObjectId, ServiceId, IsRelatorio, Carga) SELECT (SELECT max(establishmentId) FROM Establishment), ServiceId, IsRelatorio, Carga FROM ProjectServices WHERE ProjectObjectId = ?",
                    newProjectId, loginUserId, projectObject.establishmentId, loginUserId, projectObject.establishmentId, clientId, projectObject.establishmentId)
            Next
            Return True
        End Function
    End Class
End Namespace
