Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        Function GetProjectIDByProjectObjectID(pProjectObjectID As Long) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT entityId FROM Establishment WHERE establishmentId = ?", pProjectObjectID), 0))
        End Function

        Shared Function GetProjectObjectForEdit(ProjectObjectId As Integer) As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE establishmentId = ?", ProjectObjectId)
        End Function
    End Class
End Namespace
