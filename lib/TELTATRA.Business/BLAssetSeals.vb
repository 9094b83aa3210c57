Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLAssetSeals
        Inherits IdRecord(Of AssetSeals)

        ''' The asset's seals whose number contains the search.
        Function GetAllAssetSealsPaging(AssetMasterId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of AssetSeals)
            ' The inner JOIN drops asset-seal rows whose seal no longer exists in Seals.
            ' GetAssetSealsbyID uses a LEFT JOIN, so it still finds such a row, just without a
            ' SealNumber.
            Return DataHelper.PageFrom(Of AssetSeals)("SELECT a.*, s.SealNumber FROM AssetSeals a JOIN Seals s ON s.SealsId = a.SealsId WHERE a.AssetMasterId = ? AND s.SealNumber LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, AssetMasterId, DataHelper.Contains(Search))
        End Function

        Function GetAllSeals() As List(Of Lookup)
            ' Every seal as an Id/Name pair ordered by number, not limited to any asset.
            Return DataHelper.Query(Of Lookup)("SELECT SealsId AS Id, SealNumber AS Name FROM Seals ORDER BY SealNumber")
        End Function

        Function GetAssetSealsbyID(ID As Integer) As AssetSeals
            Return DataHelper.QueryFirst(Of AssetSeals)("SELECT a.*, s.SealNumber FROM AssetSeals a LEFT JOIN Seals s ON s.SealsId = a.SealsId WHERE a.ID = ?", ID)
        End Function

        ''' A seal is on one asset only: 0 where another row has it (or no row has the id).
        Function SaveAssetSeals(objData As AssetSeals) As Integer
            ' The check leaves out the row's own ID, so saving a row again with its current seal
            ' passes. Rows comes from the IdRecord base.
            If Rows("SealsId = ? AND ID <> ?", objData.SealsId, objData.ID).Any() Then Return 0
            Return Save(objData)
        End Function

        Function DeleteAssetSeals(ID As Integer) As Boolean
            ' Delete is inherited from IdRecord.
            Return Delete(ID)
        End Function
    End Class
End Namespace
