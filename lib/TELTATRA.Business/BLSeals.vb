Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLSeals
        ''' The search is matched against the seal number and the description.
        Function GetAllSealsPaging(search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of Seals)
            ' The same contains-pattern is passed twice, once for each LIKE.
            Return DataHelper.PageFrom(Of Seals)("SELECT * FROM Seals WHERE SealNumber LIKE ? OR Description LIKE ?", jtStartIndex, jtPageSize, recordCount, jtSorting, DataHelper.Contains(search), DataHelper.Contains(search))
        End Function

        Function GetSealsbyID(id As Integer) As Seals
            ' Nothing where no seal has that id, as QueryFirst gives for no row.
            Return DataHelper.QueryFirst(Of Seals)("SELECT * FROM Seals WHERE SealsId = ?", id)
        End Function

        ''' A seal number another seal has is not saved (0).
        Function SaveSeals(objData As Seals) As Integer
            ' Only other seals count: SealsId <> ? leaves the seal itself out, so an edit that
            ' keeps its number still saves.
            If DataHelper.Scalar("SELECT count(*) FROM Seals WHERE SealNumber = ? AND SealsId <> ?", objData.SealNumber, objData.SealsId) > 0 Then Return 0
            Return DataHelper.Save("Seals", objData)
        End Function

        Function DeleteSeals(id As Integer) As Boolean
            ' False where no row had that id.
            Return DataHelper.Execute("DELETE FROM Seals WHERE SealsId = ?", id) > 0
        End Function
    End Class
End Namespace
