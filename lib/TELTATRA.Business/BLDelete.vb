Namespace TELTATRA.Business
    Public Class BLDelete
        ''' Level 1 deletes an entity without objects; else an asset (attributes family Asset) or an object of the parent (entity or object, 0 any) without inspections and sub-objects.
        Function Delete(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, level As Integer, id As Integer, parentId As Integer, attributesFamilyId As Long) As Boolean
            If level = 1 Then Return DataHelper.Execute("DELETE FROM Entity WHERE entityId = ? AND clientId = ? AND entityId NOT IN (SELECT entityId FROM Establishment WHERE entityId NOT NULL)", id, clientId) > 0
            If attributesFamilyId = PI.Entity.AttributeFamily.Asset Then Return DataHelper.Execute("DELETE FROM AssetMaster WHERE AssetMasterId = ? AND ClientId = ? AND ? IN (0, EntityId)", id, clientId, parentId) > 0
            Return DataHelper.Execute("DELETE FROM Establishment WHERE establishmentId = ? AND clientId = ? AND ? IN (0, entityId, parentId) AND establishmentId NOT IN (SELECT establishmentId FROM Schedule WHERE establishmentId NOT NULL) AND establishmentId NOT IN (SELECT parentId FROM Establishment WHERE parentId NOT NULL)", id, clientId, parentId) > 0
        End Function
    End Class
End Namespace
