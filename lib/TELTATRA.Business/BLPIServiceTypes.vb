Namespace TELTATRA.Business
    ''' A product (service type) of a client (enterprise); Schedule.productId names it.
    Public Class BLPIServiceTypes
        Inherits ConfigRecord(Of BLPIServiceTypes)
        Property PIServiceTypesId As Long
        Property ClientId As Integer
        Property Code As String
        Property Description As String
        Property MenuImage As String

        Shared Function GetAllPIServiceTypes(enterpriseId As Integer) As List(Of BLPIServiceTypes)
            ' Lists one client's products, ordered by description.
            Return Rows("ClientId = ? ORDER BY Description", enterpriseId)
        End Function

        Shared Function InsertPIServiceTypes(item As BLPIServiceTypes) As String
            ' The duplicate check's condition has no ClientId, so descriptions are compared across
            ' the products of every client; the code it reports is discarded.
            Return SaveRecord(item, CheckDuplicationForPIServiceType(item.Description, item.PIServiceTypesId, Nothing), Nothing)
        End Function

        Shared Function UpdatePIServiceTypes(entity As BLPIServiceTypes) As String
            ' Updates share the insert path.
            Return InsertPIServiceTypes(entity)
        End Function

        Shared Function GetPIServiceType(PIServiceTypeId As Long) As List(Of BLPIServiceTypes)
            Return ById(PIServiceTypeId)
        End Function

        Function GetPIServiceTypeByID(productId As Long) As BLPIServiceTypes
            ' Nothing when no product has the id.
            Return ById(productId).FirstOrDefault()
        End Function

        Shared Function DeletePIServiceTypes(PIServiceTypeId As Long) As String
            Return DeleteRecord(PIServiceTypeId)
        End Function

        Shared Function FilterPIServiceType(description As String) As List(Of BLPIServiceTypes)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        ''' The other products with the description; pCode gets the code of the first of them.
        Shared Function CheckDuplicationForPIServiceType(description As String, PIServiceTypeId As Integer, ByRef pCode As String) As Integer
            ' Loads the matching rows themselves so the count and a code both come from one query;
            ' the product's own id is excluded, so saving an unchanged row finds none.
            Dim others = Rows("PIServiceTypesId <> ? AND Description = ?", PIServiceTypeId, description)
            ' Nothing when there are no others.
            pCode = others.Select(Function(p) p.Code).FirstOrDefault()
            Return others.Count
        End Function

        Shared Function GetPagingPIServiceType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPIServiceTypes)
            ' Pages are always sorted by Description.
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function

        Shared Function GetAllPIDepartment() As List(Of BLPIDepartment)
            Return GetDepartmentByDesc("")
        End Function

        Shared Function GetDepartmentByDesc(description As String) As List(Of BLPIDepartment)
            ' ifnull makes a null description compare as empty text instead of failing every LIKE.
            Return DataHelper.Query(Of BLPIDepartment)("SELECT * FROM PIDepartment WHERE ifnull(Description, '') LIKE ? ORDER BY Description", DataHelper.Contains(description))
        End Function

        Function GetProductsLookupData() As List(Of LookupData)
            ' Columns are aliased to Id and Name to fill LookupData.
            Return DataHelper.Query(Of LookupData)("SELECT PIServiceTypesId AS Id, Description AS Name FROM PIServiceTypes ORDER BY Description")
        End Function

        ''' The product flagged IsDefault, else the first one.
        Function GetDefaultProduct() As BLPIServiceTypes
            ' IsDefault DESC puts flagged products first; among several flagged ones the lowest id
            ' wins, and with no products the result is Nothing.
            Return Rows("1 ORDER BY IsDefault DESC, PIServiceTypesId LIMIT 1").FirstOrDefault()
        End Function
    End Class
End Namespace
