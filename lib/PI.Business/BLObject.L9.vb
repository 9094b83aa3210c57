Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLObject
        ''' The client's entities, objects or assets (by attributes family) of the ids, each as its column values.
        Function GetBulkObjectbyIds(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, attFamily As AttributeFamily, ids() As Long) As List(Of Dictionary(Of String, Object))
            Dim idList = String.Join(", ", ids.Select(Function(id) "?"))
            Dim sql = If(attFamily = AttributeFamily.Entity, "SELECT * FROM Entity WHERE clientId = ? AND entityId IN (", If(attFamily = AttributeFamily.Asset, "SELECT * FROM AssetMaster WHERE ClientId = ? AND AssetMasterId IN (", "SELECT * FROM Establishment WHERE clientId = ? AND establishmentId IN ("))
            Return BLAssets.AsDictionaries(DataHelper.Table(sql & idList & ")", {CObj(clientId)}.Concat(ids.Cast(Of Object)).ToArray()))
        End Function
    End Class
End Namespace
