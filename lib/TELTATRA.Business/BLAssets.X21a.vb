Imports PI.Entity

Namespace TELTATRA.Business
    Partial Public Class BLAssets
        Function GetAssetDetailsbyId(id As Long) As AssetMaster
            Return DataHelper.QueryFirst(Of AssetMaster)("SELECT * FROM AssetMaster WHERE AssetMasterId = ?", id)
        End Function

        ''' The assets of the entity of the inspection's object.
        Function GetAllAssetsbyAgendamentor(AgendamentorId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT AssetMasterId AS Id, Description AS Name FROM AssetMaster WHERE EntityId = (SELECT o.entityId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.scheduleId = ?) ORDER BY Description", AgendamentorId)
        End Function

        ''' The brand, its EntityId the producer; Nothing where there is no such brand.
        Function GetProducerByBrandId(brandId As Long) As Brand
            Return DataHelper.QueryFirst(Of Brand)("SELECT * FROM Brand WHERE ID = ?", brandId)
        End Function
    End Class
End Namespace
