Namespace TELTATRA.Business
    Public Class BLCompanyAddressRegions
        Inherits ConfigRecord(Of BLCompanyAddressRegions)
        Property CompanyAddressRegionsId As Long
        Property ClientId As Integer
        Property ClientAddressId As Long
        Property RegionId As Integer

        Function GetAllCompanyAddressRegionsByClientAddressId(pClientAddressId As Long) As List(Of BLCompanyAddressRegions)
            Return Rows("ClientAddressId = ?", pClientAddressId)
        End Function

        Function GetAllCompanyRegionsByClientID(client As Integer, pClientAddressId As Long) As List(Of Integer)
            ' The regions held by the client's other branches, leaving out this branch's own.
            Return Rows("ClientId = ? AND ClientAddressId <> ?", client, pClientAddressId).Select(Function(x) x.RegionId).ToList()
        End Function

        ''' Replaces the branch's regions, less those another branch covers; False where none was added.
        Function InsertCompanyAddressRegionsByclientAddressId(pClientAddressId As Long, regions As List(Of BLCompanyAddressRegions)) As Boolean
            ' The branch's old rows are removed first, so the check on the next line can only
            ' match a row of another branch of the same client.
            DeleteCompanyAddressRegionsByclientAddressId(pClientAddressId)
            ' Each region is inserted unless the client already has it, with the client taken from
            ' the item and the branch from the parameter. An empty list still deletes the old
            ' regions and then returns False.
            Return regions.Sum(Function(x) InsertUnless(New BLCompanyAddressRegions With {.ClientId = x.ClientId, .ClientAddressId = pClientAddressId, .RegionId = x.RegionId}, "ClientId = ? AND RegionId = ?", x.ClientId, x.RegionId)) > 0
        End Function

        Function DeleteCompanyAddressRegionsByclientAddressId(pClientAddressId As Long) As Boolean
            ' True where at least one row was removed.
            Return DataHelper.Execute("DELETE FROM CompanyAddressRegions WHERE ClientAddressId = ?", pClientAddressId) > 0
        End Function
    End Class
End Namespace
