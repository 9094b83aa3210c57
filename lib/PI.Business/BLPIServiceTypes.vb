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
    End Class
End Namespace
