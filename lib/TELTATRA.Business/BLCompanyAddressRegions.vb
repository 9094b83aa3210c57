Namespace TELTATRA.Business
    Public Class BLCompanyAddressRegions
        Inherits ConfigRecord(Of BLCompanyAddressRegions)
        Property CompanyAddressRegionsId As Long
        Property ClientId As Integer
        Property ClientAddressId As Long
        Property RegionId As Integer

        Function GetAllCompanyAddressRegionsByClientAddressId(id As Long) As List(Of BLCompanyAddressRegions)
            Return Rows("ClientAddressId = ?", id)
        End Function

        Function GetAllCompanyRegionsByClientID(client As Integer, id As Long) As List(Of Integer)
            Return Rows("ClientId = ? AND ClientAddressId <> ?", client, id).Select(Function(x) x.RegionId).ToList()
        End Function

        ''' Replaces the branch's regions, less those another branch covers; False where none was added.
        Function InsertCompanyAddressRegionsByclientAddressId(id As Long, list As List(Of BLCompanyAddressRegions)) As Boolean
            DeleteCompanyAddressRegionsByclientAddressId(id)
            Return list.Sum(Function(x) InsertUnless(New BLCompanyAddressRegions With {.ClientId = x.ClientId, .ClientAddressId = id, .RegionId = x.RegionId}, "ClientId = ? AND RegionId = ?", x.ClientId, x.RegionId)) > 0
        End Function

        Function DeleteCompanyAddressRegionsByclientAddressId(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM CompanyAddressRegions WHERE ClientAddressId = ?", id) > 0
        End Function
    End Class
End Namespace
