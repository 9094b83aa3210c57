Imports PI.Entity.Transactions
Imports PI.Entity
Imports Establishment = PI.Entity.Transactions.Establishment
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' Objects are rows of the Establishment table. Most methods here filter by clientId, and the
    ''' attribute-based reads and saves go through BLADOConnection.
    ''' </summary>
    Public Class BLObject
        ''' Adds the object (establishment) to an entity of the client, or updates it when establishmentId is set; its code is unique within the client.
        Public Function SaveObjectForTransactions(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, establishment As Establishment) As ServiceResult
            ' The entity is checked against the client first, so an object can only be attached to
            ' an entity of the same client.
            If DataHelper.Scalar("SELECT entityId FROM Entity WHERE entityId = ? AND clientId = ?", establishment.entityId, clientId) Is Nothing Then
                Return New ServiceResult With {.status = False, .message = "Entity not found"}
            End If
            ' The object's own id is left out of the count, so re-saving an object with its
            ' unchanged code passes. For example, client 5 has code "A1" on object 12: saving
            ' object 12 as "A1" counts 0, while a new object (id 0) with "A1" counts 1 and is
            ' rejected.
            If Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE clientId = ? AND establishmentCode = ? AND establishmentId <> ?", clientId, establishment.establishmentCode, establishment.establishmentId)) > 0 Then
                Return New ServiceResult With {.status = False, .message = "Object code already exists"}
            End If
            ' An id of 0 means a new object; any other id is an update.
            If establishment.establishmentId = 0 Then
                ' The insert and SQLite's last_insert_rowid() run as one batch, and the new id is
                ' written back onto the establishment, which is where the result's id comes from.
                establishment.establishmentId = DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                                                                  clientId, verticalId, establishment.entityId, establishment.establishmentCode, establishment.establishmentName, establishment.address, userId)
            ElseIf DataHelper.Execute("UPDATE Establishment SET entityId = ?, establishmentCode = ?, establishmentName = ?, address = ? WHERE establishmentId = ? AND clientId = ?",
                                      establishment.entityId, establishment.establishmentCode, establishment.establishmentName, establishment.address, establishment.establishmentId, clientId) = 0 Then
                ' The update is limited to the client, so 0 affected rows means no object with
                ' that id exists for this client.
                Return New ServiceResult With {.status = False, .message = "Object not found"}
            End If
            ' The id is the new one after an insert, or the unchanged one after an update.
            Return New ServiceResult With {.status = True, .message = "Object saved", .id = establishment.establishmentId}
        End Function

        Public Function GetObjectDetailsByIdForTransactions(establishmentId As Long, clientId As Integer) As Establishment
            Return DataHelper.QueryFirst(Of Establishment)("SELECT * FROM Establishment WHERE establishmentId = ? AND clientId = ?", establishmentId, clientId)
        End Function

        ''' Ids of 0 take any value; start is the first row's offset.
        Function GetObjectChecklistSettingsPaging(productId As Integer, checklistId As Integer, objectId As Long, start As Integer, size As Integer, sorting As String, ByRef count As Integer) As List(Of PI.Entity.ObjectChecklistSettings)
            ' The row offset becomes a 1-based page number by integer division. Start 40 with size
            ' 20 gives page 3, start 45 also gives page 3, and a size of 0 throws
            ' DivideByZeroException.
            Return DataHelper.Page(Of PI.Entity.ObjectChecklistSettings)("SELECT * FROM ObjectChecklistSettings WHERE ? IN (0, ProductID) AND ? IN (0, ChecklistID) AND ? IN (0, ObjectID)", start \ size + 1, size, count, sorting, productId, checklistId, objectId)
        End Function

        ''' One setting per object, product and checklist.
        Function SaveObjectChecklistSetting(setting As PI.Entity.ObjectChecklistSettings) As Long
            ' The count is used as a Boolean. Any other setting with the same object, product and
            ' checklist makes it True, and 0 is returned without saving; the setting's own ID is
            ' excluded, so re-saving it passes.
            If DataHelper.Scalar("SELECT count(*) FROM ObjectChecklistSettings WHERE ObjectID = ? AND ProductID = ? AND ChecklistID = ? AND ID <> ?", setting.ObjectID, setting.ProductID, setting.ChecklistID, setting.ID) Then Return 0
            Return DataHelper.Save("ObjectChecklistSettings", setting)
        End Function

        ''' For a user of the client.
        Function GetAllObjectChecklistSetting(clientId As Integer, verticalId As Long, userId As Long) As List(Of PI.Entity.ObjectChecklistSettings)
            ' The inner joins drop settings whose ObjectID has no Establishment row. They also
            ' require the user to belong to the object's client, so a user of another client gets
            ' an empty list.
            Return DataHelper.Query(Of PI.Entity.ObjectChecklistSettings)("SELECT s.* FROM ObjectChecklistSettings s JOIN Establishment o ON o.establishmentId = s.ObjectID JOIN Users u ON u.UserId = ? AND u.clientId = o.clientId WHERE o.clientId = ? AND o.verticalId = ?", userId, clientId, verticalId)
        End Function

        Function DeleteObjectChecklistSetting(id As Long) As Boolean
            ' The affected-row count converts to Boolean: any deleted row gives True, none gives
            ' False.
            Return DataHelper.Execute("DELETE FROM ObjectChecklistSettings WHERE ID = ?", id)
        End Function

        Function GetEstablishmentEmailbyId(establishmentId As Long) As String
            Return DataHelper.Scalar("SELECT email FROM Establishment WHERE establishmentId = ?", establishmentId)
        End Function

        ''' The client's entities, objects or assets (by attributes family) of the ids, each as its column values.
        Function GetBulkObjectbyIds(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, attFamily As AttributeFamily, ids() As Long) As List(Of Dictionary(Of String, Object))
            ' One placeholder is built per id, for example ids {4, 9, 11} give "?, ?, ?".
            Dim idList = String.Join(", ", ids.Select(Function(id) "?"))
            ' AttributeFamily.Entity reads Entity and Asset reads AssetMaster. Any other family
            ' reads Establishment.
            Dim sql = If(attFamily = AttributeFamily.Entity, "SELECT * FROM Entity WHERE clientId = ? AND entityId IN (", If(attFamily = AttributeFamily.Asset, "SELECT * FROM AssetMaster WHERE ClientId = ? AND AssetMasterId IN (", "SELECT * FROM Establishment WHERE clientId = ? AND establishmentId IN ("))
            ' clientId comes first and the ids follow in order, matching the placeholders in the
            ' SQL.
            Return BLAssets.AsDictionaries(DataHelper.Table(sql & idList & ")", {CObj(clientId)}.Concat(ids.Cast(Of Object)).ToArray()))
        End Function

        ''' The object's type (its objectTypeId); Nothing for an unknown object.
        Function GetObjectTypebyId(establishmentId As Integer) As String
            Return DataHelper.Scalar("SELECT objectTypeId FROM Establishment WHERE establishmentId = ?", establishmentId)?.ToString()
        End Function

        ''' The client's object with that id; Nothing where none.
        Function GetObjectDetails(id As Long, clientId As Integer) As PI.Entity.Establishment
            Return DataHelper.QueryFirst(Of PI.Entity.Establishment)("SELECT * FROM Establishment WHERE establishmentId = ? AND clientId = ?", id, clientId)
        End Function

        ''' The client's object, else (id 0) the inspection's.
        Function GetObjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, scheduleId As Integer) As Dictionary(Of String, Object)
            ' With id 0 the object is taken from the schedule. For example, id 0 and scheduleId 77
            ' whose establishmentId is 12 reads object 12; a schedule that is not found gives 0.
            Return BLADOConnection.Record(AttributeFamily.Object, attFamily, clientId, If(id = 0, CLng(If(DataHelper.Scalar("SELECT establishmentId FROM Schedule WHERE scheduleId = ?", scheduleId), 0)), id))
        End Function

        ''' The entity's objects whose name contains the filter.
        Function GetAllLookupObject(entityId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Lookup)
            ' The Id and Name aliases fill the Lookup type, and pages are sorted by Name.
            Return DataHelper.Page(Of Lookup)("SELECT establishmentId AS Id, establishmentName AS Name FROM Establishment WHERE entityId = ? AND ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", entityId, DataHelper.Contains(filterCondition))
        End Function

        Function SaveObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary), attFamily As Integer, objectGroupId As Integer) As Long
            ' The object is saved through BLADOConnection as the Object attribute family, with the
            ' caller's attFamily and object group.
            Return BLADOConnection.SaveRecord(AttributeFamily.Object, attFamily, clientId, verticalId, userId, lstAttributeValues, 0, objectGroupId)
        End Function

        ''' The consents the object's contacts gave (table ConsentData), newest first unless sorted.
        Function GetConsentDataPaging(objectId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ConsentData)
            Dim count As Integer
            ' The return value is assigned through the function name so that the count can still
            ' be copied afterwards.
            GetConsentDataPaging = DataHelper.PageFrom(Of PI.Entity.ConsentData)("SELECT * FROM ConsentData WHERE ObjectId = ?", jtStartIndex, jtPageSize, count, If(jtSorting, "ConsentDate DESC"), objectId)
            ' PageFrom fills an Integer count, which is widened into the Long recordCount only
            ' after paging.
            recordCount = count
        End Function
    End Class
End Namespace
