Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        Property address As String
        Property naturezaId As Long
        Property typologiaId As Long
        Property idade As String
        Property area As String
        Property relatorioTypeId As Long

        ''' An object's code is unique within its project.
        Private Shared Function Duplicate(projectObject As BLProjectObjects) As Boolean
            ' Find binds entityId first, then the code, then the id. A new object has id 0, so any
            ' object already in the project with the same code counts as a duplicate.
            Return Find("establishmentCode = ? AND establishmentId <> ?", projectObject.entityId, projectObject.establishmentCode, projectObject.establishmentId).Any()
        End Function

        Shared Function GetProjectGO(projectId As Integer, pParentId As Integer) As List(Of BLProjectObjects)
            ' pParentId 0 selects the objects directly under the project, since a null parentId is
            ' read as 0.
            Return Find("coalesce(parentId, 0) = ?", projectId, pParentId)
        End Function

        Shared Function InsertProjectObjects(projectObjects As List(Of BLProjectObjects), values As List(Of BLProjectObjectAttributes)) As Long
            Dim lastInsertedId = 0L
            ' Where is evaluated lazily, one item at a time, after the previous insert. So two
            ' items with the same code insert only the first, and the second is silently skipped.
            For Each projectObject In projectObjects.Where(Function(x) Not Duplicate(x))
                lastInsertedId = DataHelper.Insert("Establishment", projectObject)
                BLProjectObjectAttributes.SaveValues(lastInsertedId, values)
            Next
            ' Returns only the last new id, or 0 when every item was a duplicate or the list was
            ' empty.
            Return lastInsertedId
        End Function

        Shared Function InsertProjectObjectsEstablishment(projectObjects As List(Of BLProjectObjects)) As Boolean
            Return InsertProjectObjects(projectObjects, Nothing) > 0
        End Function

        Shared Function GetProjectObjectForBulkcreate(id As Long) As List(Of BLProjectObjects)
            ' Returns the object itself and its direct children, one level only.
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE ? IN (establishmentId, parentId)", id)
        End Function

        Shared Function UpdateProjectObject(projectObject As BLProjectObjects, Optional values As List(Of BLProjectObjectAttributes) = Nothing) As Integer
            Dim rowsUpdated = If(Duplicate(projectObject), 0, DataHelper.Update("Establishment", projectObject))
            ' Attributes are saved only when the row was updated; a duplicate code leaves both
            ' unchanged.
            If rowsUpdated > 0 Then BLProjectObjectAttributes.SaveValues(projectObject.establishmentId, values)
            Return rowsUpdated
        End Function

        ''' 0, "" or Nothing keeps the stored value.
        Shared Function UpdateProjectObjectAtrributes(projectObjectId As Integer, objectName As String, pNaturezaId As Integer, pTypologiaId As Integer, pIdade As String, pArea As String, pRelatorioTypeId As Integer) As Integer
            ' The column order must match the order of the arguments below. For example,
            ' pNaturezaId 0 gives nullif(0, 0) = NULL, so coalesce keeps the stored naturezaId.
            Dim sets = From c In {"establishmentName", "naturezaId", "typologiaId", "idade", "area", "relatorioTypeId"} Select c & " = coalesce(nullif(nullif(?, 0), ''), " & c & ")"
            Return DataHelper.Execute("UPDATE Establishment SET " & String.Join(", ", sets) & " WHERE establishmentId = ?", objectName, pNaturezaId, pTypologiaId, pIdade, pArea, pRelatorioTypeId, projectObjectId)
        End Function

        Shared Function UpdateProjectObjectGlobalEdit(projectObjects As List(Of BLProjectObjects), projectServices As List(Of BLProjectServices)) As Boolean
            projectServices.ForEach(Sub(s) BLProjectServices.Add(s.ProjectObjectId, s.ServiceId, s.IsRelatorio))
            ' True only when each object updated exactly one row: with 3 objects of which 1 id is
            ' missing, the sum is 2, not 3, so the result is False. A False result does not undo
            ' the services added or the other updates.
            Return projectObjects.Sum(Function(o) UpdateProjectObjectAtrributes(o.establishmentId, o.establishmentName, o.naturezaId, o.typologiaId, o.idade, o.area, o.relatorioTypeId)) = projectObjects.Count
        End Function

        Shared Function GetProjectObjectIdByParentId(id As Long) As Long
            ' Gives the lowest-numbered object under the group, or 0 when Scalar returns Nothing.
            Return If(DataHelper.Scalar("SELECT min(establishmentId) FROM Establishment WHERE parentId = ?", id), 0)
        End Function

        Shared Function GetContactsProjectObjects(id As Integer) As List(Of BLContacts)
            Return DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ?", id, "ProjectObject")
        End Function
    End Class

    Public Class BLProjectObjectParent
        Inherits BLProjectObjects

        Shared Function GetParentAddress(id As Integer) As List(Of BLProjectObjectParent)
            ' The self-join returns the parent row of object id, and an empty list when it has
            ' none.
            Return DataHelper.Query(Of BLProjectObjectParent)("SELECT p.* FROM Establishment o JOIN Establishment p ON p.establishmentId = o.parentId WHERE o.establishmentId = ?", id)
        End Function
    End Class

    Public Class BLProjectObjectPropagate
        ''' Copies a group object's edits onto the objects under it; returns how many.
        Shared Function SavePropagate(objectAttributeIds As List(Of Integer), objectAttributeValues As List(Of String), parentId As Integer, isRelatorio As Boolean, serviceIds As List(Of Integer), dropAttributeIds As List(Of Integer), dropServiceIds As List(Of Integer), idade As String, area As String, typologiaId As String) As Integer
            ' Only direct children are affected; the returned count is of the children found, not
            ' of successful saves.
            Dim projectObjects = DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE parentId = ?", parentId)
            For Each id In projectObjects.Select(Function(o) o.establishmentId)
                ' A Nothing name and 0 natureza and relatorio keep the stored values. Val turns a
                ' non-numeric typologiaId into 0, so that column is kept too.
                BLProjectObjects.UpdateProjectObjectAtrributes(id, Nothing, 0, Val(typologiaId), idade, area, 0)
                ' Zip stops at the shorter list and creates new items on each pass, so each child
                ' gets its own objects.
                BLProjectObjectAttributes.SaveValues(id, objectAttributeIds.Zip(objectAttributeValues, Function(a, v) New BLProjectObjectAttributes With {.ObjectAttributeId = a, .Value = v}))
                ' Drops run after the saves, so an attribute or service listed in both is removed
                ' in the end.
                dropAttributeIds.ForEach(Sub(a) BLProjectObjectAttributes.Remove(id, a))
                serviceIds.ForEach(Sub(s) BLProjectServices.Add(id, s, isRelatorio))
                dropServiceIds.ForEach(Sub(s) BLProjectServices.Remove(id, s))
            Next
            Return projectObjects.Count
        End Function
    End Class
End Namespace
