Namespace PI.Business
    ''' The products of one client.
    Public Class BLPIServiceTypes
        Inherits TELTATRA.Business.ConfigRecord(Of PI.Entity.BLPIServiceTypes)

        ''' Unless IsMenuImageUpdate, the stored menu image stays.
        Function InsertPIServiceTypes(item As PI.Entity.BLPIServiceTypes, IsMenuImageUpdate As Boolean) As String
            If Not IsMenuImageUpdate Then item.MenuImage = DataHelper.Scalar("SELECT MenuImage FROM PIServiceTypes WHERE PIServiceTypesId = ?", item.PIServiceTypesId)
            Return SaveRecord(item, CheckDuplicationForPIServiceType(item.ClientId, item.Description, item.PIServiceTypesId, Nothing).Item1, Nothing)
        End Function

        ''' The first result type (boolean, verification, decision ...) of the checklist's product.
        Function GetInspectionResultType(checklistId As Integer) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Description FROM ChecklistResultType WHERE ServiceTypeId = (SELECT PIServiceTypeId FROM Checklist WHERE checklistId = ?) ORDER BY ID", checklistId))
        End Function

        Function GetPIServiceType(clientId As Integer, PIServiceTypeId As Long) As List(Of PI.Entity.BLPIServiceTypes)
            Return Rows("ClientId = ? AND PIServiceTypesId = ?", clientId, PIServiceTypeId)
        End Function

        ''' The client's other products with the description: their count and "RecordAlreadyExists" (if any); pCode gets the first one's code.
        Function CheckDuplicationForPIServiceType(clientID As Integer, description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Tuple(Of Integer, String)
            Dim others = Rows("ClientId = ? AND Description = ? AND PIServiceTypesId <> ?", clientID, description, PIServiceTypeId)
            pCode = others.Select(Function(p) p.Code).FirstOrDefault()
            Return Tuple.Create(others.Count, If(others.Any(), "RecordAlreadyExists", Nothing))
        End Function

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

        ''' The client's products; only those in the user's settings where the user has any.
        Function GetAllEnterpriceProduct(clientId As Integer, loginUserId As Integer) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT PIServiceTypesId AS Id, Description AS Name FROM PIServiceTypes WHERE ClientId = ? AND (NOT EXISTS (SELECT 1 FROM UserSettingsDetails WHERE UserId = ?) OR PIServiceTypesId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?)) ORDER BY Description", clientId, loginUserId, loginUserId)
        End Function

        ''' Not while a checklist or an inspection is of the product; its internal table records go with it.
        Function DeleteProduct(clientId As Integer, verticalId As Integer, languageId As Integer, id As Long) As Boolean
            If DataHelper.Scalar("SELECT (SELECT count(*) FROM Checklist WHERE PIServiceTypeId = ?) + (SELECT count(*) FROM Schedule WHERE productId = ?)", id, id) > 0 Then Return False
            If DataHelper.Execute("DELETE FROM PIServiceTypes WHERE PIServiceTypesId = ? AND ClientId = ?", id, clientId) = 0 Then Return False
            Call New BaseAttributes.BLDeleteInteranlTableRecords().DeleteProductRecords(id, "")
            Return True
        End Function

        ''' Saves the product (new where PIServiceTypeId is 0) as a menu with the code and image (none given: the stored one stays); description and code are unique within the client.
        Function CheckProductAsMenus(userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsID As Long, attributeFamilyId As Long?, PIServiceTypeId As Integer, description As String, menuCode As String, menuImagePath As String) As String
            Dim menuImage = If(String.IsNullOrEmpty(menuImagePath), DataHelper.Scalar("SELECT MenuImage FROM PIServiceTypes WHERE PIServiceTypesId = ?", PIServiceTypeId), menuImagePath)
            Dim product As New PI.Entity.BLPIServiceTypes With {.PIServiceTypesId = PIServiceTypeId, .ClientId = clientId, .Code = menuCode, .Description = description, .MenuImage = menuImage}
            Return SaveMessage(product, CountOthers(PIServiceTypeId, "ClientId = ? AND (Description = ? OR Code = ?)", clientId, description, menuCode))
        End Function
    End Class
End Namespace
