Namespace TELTATRA.Business
    Partial Public Class BLEmployeeServices
        Function GetEmployeeIdsForServices(serviceIds As List(Of Integer)) As List(Of Integer)
            ' Returns the distinct employees holding any of the services, in ascending order; an
            ' empty list gives "[]" and so no ids.
            Return DataHelper.Table("SELECT DISTINCT EmployeeId FROM EmployeeServices WHERE ServiceId IN (SELECT value FROM json_each(?)) ORDER BY EmployeeId", BLEmployeeBasics.Ids(serviceIds)).
                Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(0))).ToList()
        End Function
    End Class
End Namespace
