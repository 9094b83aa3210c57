Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        ''' The technicians, of the listed regions where a list is given.
        Function GetTechincos(regionIds As List(Of Integer)) As List(Of BLEmployeeBasics)
            Dim regions = If(regionIds Is Nothing, Nothing, Ids(regionIds))
            Return Rows("IsTecnico = 1 AND (? IS NULL OR UserId IN (SELECT EmployeeId FROM EmployeeRegions WHERE RegionId IN (SELECT value FROM json_each(?))))", regions, regions)
        End Function
    End Class
End Namespace
