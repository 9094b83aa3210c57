Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' Pages, reads, saves and deletes a client's brands through the IdRecord base methods JtPage,
    ''' ById, Save and Delete. The caller's clientId scopes both the listing and the duplicate
    ''' check. SaveBrand refuses a description the producer already has, then stamps the client,
    ''' vertical and user onto the row before it is stored.
    ''' </summary>
    Public Class BLBrand
        Inherits IdRecord(Of Brand)

        ''' entityId (the producer) 0 takes every producer.
        Function GetAllBrandPaging(clientId As Integer, Search As String, entityId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of Brand)
            ' With entityId 5, "? IN (0, EntityId)" keeps only rows whose EntityId is 5. With 0
            ' the left side is always in the list, so the producer filter drops out.
            Return JtPage("ClientId = ? AND ? IN (0, EntityId)", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId, entityId)
        End Function

        Function GetBrandByID(ID As Integer) As Brand
            Return ById(ID)
        End Function

        ''' A description the producer has is not saved (0).
        Function SaveBrand(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As Brand) As Integer
            ' The row's own ID is left out of the check, so re-saving a brand with its unchanged
            ' description passes.
            If Rows("ClientId = ? AND EntityId = ? AND Description = ? AND ID <> ?", clientId, objData.EntityId, objData.Description, objData.ID).Any() Then Return 0
            objData.ClientId = clientId
            objData.VerticalId = verticalId
            objData.UserId = userId
            Return Save(objData)
        End Function

        Function DeleteBrand(ID As Integer) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
