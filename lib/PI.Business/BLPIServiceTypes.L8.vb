Namespace PI.Business
    Partial Public Class BLPIServiceTypes
        Private Const UserProducts As String = "SELECT * FROM PIServiceTypes WHERE ? IN (0, ClientId) AND (? = 0 OR PIServiceTypesId IN (SELECT ServiceId FROM EmployeeServices WHERE EmployeeId = ?)) AND ifnull(Description, '') LIKE ?"

        Function GetPagingPIServiceType(clientId As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes)
            Return DataHelper.Page(Of PI.Entity.BLPIServiceTypes)("SELECT * FROM PIServiceTypes WHERE ClientId = ? AND ifnull(Description, '') LIKE ?", pageIndex, pageSize, recordCount, If(jtSorting, "Description"), clientId, DataHelper.Contains(filterCondition))
        End Function

        ''' The technician's products.
        Function GetProductDataPaging(technicianId As Integer, filterWhere As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
            Return GetAllProductByUserPaging(0, technicianId, filterWhere, pageIndex, pageSize, recordCount)
        End Function

        ''' The client's products; a technician other than 0: only the technician's.
        Function GetAllProductByUserPaging(clientId As Integer, technicianId As Integer, filterWhere As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes)
            Return DataHelper.Page(Of PI.Entity.BLPIServiceTypes)(UserProducts, pageIndex, pageSize, recordCount, "Description", clientId, technicianId, technicianId, DataHelper.Contains(filterWhere))
        End Function
    End Class
End Namespace
