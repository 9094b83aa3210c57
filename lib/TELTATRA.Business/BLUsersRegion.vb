Namespace TELTATRA.Business
    Public Class BLUsersRegion
        Function GetRegionsbyUserID(userId As Integer) As List(Of Integer)
            Return Regions(userId).Keys.ToList()
        End Function

        ''' Each region of the user with its designation (0 where none).
        Function GetRegionsAndDesignationsByUserID(userId As Integer) As Dictionary(Of Integer, Integer)
            Return Regions(userId)
        End Function

        Private Shared Function Regions(userId As Integer) As Dictionary(Of Integer, Integer)
            ' Grouping by RegionId gives one entry per region; MAX picks the highest designation
            ' when rows repeat, and IFNULL gives 0 where all are null, so rows (5, null) and (5,
            ' 3) yield 5 → 3.
            Return DataHelper.Table("SELECT RegionId, IFNULL(MAX(DesignationId), 0) AS DesignationId FROM EmployeeRegions WHERE EmployeeId = ? GROUP BY RegionId ORDER BY RegionId", userId).Rows.Cast(Of DataRow)().ToDictionary(Function(row) CInt(row("RegionId")), Function(row) CInt(row("DesignationId")))
        End Function

        ''' The regions replace the user's; designationIDs(i) is the designation in regionIDs(i).
        Function SaveUsersRegion(userId As Integer, regionIds As List(Of Integer), desingationIds As List(Of Integer?)) As Boolean
            ' The delete's result is ignored, so a user with no regions yet still goes on to the
            ' inserts.
            DeleteAllUsersRegion(userId)
            For index = 0 To If(regionIds, New List(Of Integer)).Count - 1
                ' A designation missing because the list is Nothing or shorter is stored as null
                ' and read back as 0: regions [4, 6] with designations [2] give (4, 2) and (6,
                ' null).
                DataHelper.Execute("INSERT INTO EmployeeRegions (EmployeeId, RegionId, DesignationId) VALUES (?, ?, ?)", userId, regionIds(index), If(desingationIds IsNot Nothing AndAlso index < desingationIds.Count, desingationIds(index), Nothing))
            Next
            ' True is returned whatever was inserted.
            Return True
        End Function

        Function DeleteAllUsersRegion(userId As Integer) As Boolean
            ' True only when at least one row was removed.
            Return DataHelper.Execute("DELETE FROM EmployeeRegions WHERE EmployeeId = ?", userId) > 0
        End Function
    End Class
End Namespace
