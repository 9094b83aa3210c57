Namespace TELTATRA.Business
    Public Class BLDefects
        Property DefectsId As Long
        Property ProjectId As Integer
        Property ProjectObjectId As Integer
        Property Description As String

        Function InsertDefectsEntry(item As BLDefects) As Long
            ' The object (Establishment row) must belong to the project (entityId); otherwise
            ' nothing is written and 0 is returned.
            If DataHelper.Scalar("SELECT 1 FROM Establishment WHERE establishmentId = ? AND entityId = ?", item.ProjectObjectId, item.ProjectId) Is Nothing Then Return 0
            Return DataHelper.Insert("Defects", item)
        End Function

        Function UpdateDefectsEntry(item As BLDefects) As Long
            ' The defect's id when a row changed, 0 when none did.
            Return If(DataHelper.Update("Defects", item) = 0, 0, item.DefectsId)
        End Function

        Function GetDefectsPagingData(projectId As Integer, objectId As Integer) As List(Of BLDefects)
            ' objectId 0 lists all the project's defects, any other value only that object's.
            Return DataHelper.Query(Of BLDefects)("SELECT * FROM Defects WHERE ProjectId = ? AND ? IN (0, ProjectObjectId)", projectId, objectId)
        End Function

        Function DeleteDefects(defectId As Long) As Long
            ' Images are removed first; the result counts only the defect rows deleted.
            DataHelper.Execute("DELETE FROM DefectsImages WHERE DefectsId = ?", defectId)
            Return DataHelper.Execute("DELETE FROM Defects WHERE DefectsId = ?", defectId)
        End Function
    End Class
End Namespace
