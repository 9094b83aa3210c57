Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        Property address As String
        Property naturezaId As Long
        Property typologiaId As Long
        Property idade As String
        Property area As String
        Property relatorioTypeId As Long

        ''' An object's code is unique within its project.
        Private Shared Function Duplicate(o As BLProjectObjects) As Boolean
            Return Find("establishmentCode = ? AND establishmentId <> ?", o.entityId, o.establishmentCode, o.establishmentId).Any()
        End Function

        Shared Function GetProjectGO(project As Integer, parent As Integer) As List(Of BLProjectObjects)
            Return Find("coalesce(parentId, 0) = ?", project, parent)
        End Function

        Shared Function InsertProjectObjects(l As List(Of BLProjectObjects), values As List(Of BLProjectObjectAttributes)) As Long
            Dim id = 0L
            For Each o In l.Where(Function(x) Not Duplicate(x))
                id = DataHelper.Insert("Establishment", o)
                BLProjectObjectAttributes.SaveValues(id, values)
            Next
            Return id
        End Function

        Shared Function InsertProjectObjectsEstablishment(l As List(Of BLProjectObjects)) As Boolean
            Return InsertProjectObjects(l, Nothing) > 0
        End Function

        Shared Function GetProjectObjectForBulkcreate(id As Long) As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE ? IN (establishmentId, parentId)", id)
        End Function

        Shared Function UpdateProjectObject(o As BLProjectObjects, Optional values As List(Of BLProjectObjectAttributes) = Nothing) As Integer
            Dim n = If(Duplicate(o), 0, DataHelper.Update("Establishment", o))
            If n > 0 Then BLProjectObjectAttributes.SaveValues(o.establishmentId, values)
            Return n
        End Function

        ''' 0, "" or Nothing keeps the stored value.
        Shared Function UpdateProjectObjectAtrributes(id As Integer, name As String, natureza As Integer, typologia As Integer, idade As String, area As String, relatorio As Integer) As Integer
            Dim sets = From c In {"establishmentName", "naturezaId", "typologiaId", "idade", "area", "relatorioTypeId"} Select c & " = coalesce(nullif(nullif(?, 0), ''), " & c & ")"
            Return DataHelper.Execute("UPDATE Establishment SET " & String.Join(", ", sets) & " WHERE establishmentId = ?", name, natureza, typologia, idade, area, relatorio, id)
        End Function

        Shared Function UpdateProjectObjectGlobalEdit(l As List(Of BLProjectObjects), services As List(Of BLProjectServices)) As Boolean
            services.ForEach(Sub(s) BLProjectServices.Add(s.ProjectObjectId, s.ServiceId, s.IsRelatorio))
            Return l.Sum(Function(o) UpdateProjectObjectAtrributes(o.establishmentId, o.establishmentName, o.naturezaId, o.typologiaId, o.idade, o.area, o.relatorioTypeId)) = l.Count
        End Function

        Shared Function GetProjectObjectIdByParentId(id As Long) As Long
            Return If(DataHelper.Scalar("SELECT min(establishmentId) FROM Establishment WHERE parentId = ?", id), 0)
        End Function

        Shared Function GetContactsProjectObjects(id As Integer) As List(Of BLContacts)
            Return DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ?", id, "ProjectObject")
        End Function
    End Class

    Public Class BLProjectObjectParent
        Inherits BLProjectObjects

        Shared Function GetParentAddress(id As Integer) As List(Of BLProjectObjectParent)
            Return DataHelper.Query(Of BLProjectObjectParent)("SELECT p.* FROM Establishment o JOIN Establishment p ON p.establishmentId = o.parentId WHERE o.establishmentId = ?", id)
        End Function
    End Class

    Public Class BLProjectObjectPropagate
        ''' Copies a group object's edits onto the objects under it; returns how many.
        Shared Function SavePropagate(ids As List(Of Integer), values As List(Of String), parent As Integer, relatorio As Boolean, services As List(Of Integer), dropIds As List(Of Integer), dropServices As List(Of Integer), idade As String, area As String, typologia As String) As Integer
            Dim l = DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE parentId = ?", parent)
            For Each id In l.Select(Function(o) o.establishmentId)
                BLProjectObjects.UpdateProjectObjectAtrributes(id, Nothing, 0, Val(typologia), idade, area, 0)
                BLProjectObjectAttributes.SaveValues(id, ids.Zip(values, Function(a, v) New BLProjectObjectAttributes With {.ObjectAttributeId = a, .Value = v}))
                dropIds.ForEach(Sub(a) BLProjectObjectAttributes.Remove(id, a))
                services.ForEach(Sub(s) BLProjectServices.Add(id, s, relatorio))
                dropServices.ForEach(Sub(s) BLProjectServices.Remove(id, s))
            Next
            Return l.Count
        End Function
    End Class
End Namespace
