Namespace TELTATRA.Business
    Partial Public Class BLVersionManagement
        ''' Version or description holding the filter; deviceType empty: any.
        Friend Const Listing = "SELECT * FROM VersionManagement WHERE ifnull(Version, '') || ifnull(Description, '') LIKE ? AND ifnull(?, '') IN ('', DeviceType)"

        Function GetVersionManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, deviceType As String) As List(Of BLVersionManagement)
            Return DataHelper.Page(Of BLVersionManagement)(Listing, pageIndex, pageSize, recordCount, "ReleaseDate DESC", DataHelper.Contains(filterContition), deviceType)
        End Function
    End Class
End Namespace
