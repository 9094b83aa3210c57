Namespace TELTATRA.Business
    ''' <summary>
    ''' Regions stored as PI.Entity.Region records, scoped by client.
    ''' </summary>
    Public Class BLRegion
        Inherits IdRecord(Of PI.Entity.Region)

        Function GetAllRegionsPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Region)
            ' The clientId after recordCount binds the single placeholder of the ClientId
            ' condition.
            Return JtPage("ClientId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId)
        End Function

        Function GetRegionbyID(regionId As Integer) As PI.Entity.Region
            Return ById(regionId)
        End Function

        ''' Returns the region's id; 0 where the client already has a region of that description.
        Function SaveRegion(region As PI.Entity.Region) As Integer
            ' ID <> region.ID leaves out the row being edited, so re-saving a region under its own
            ' description is not a duplicate.
            If Rows("Description = ? AND ClientId = ? AND ID <> ?", region.Description, region.ClientId, region.ID).Any() Then Return 0
            ' CInt narrows Save's result and throws an OverflowException above Integer.MaxValue.
            Return CInt(Save(region))
        End Function

        Function DeleteRegion(regionId As Integer) As Boolean
            Return Delete(regionId)
        End Function
    End Class
End Namespace
