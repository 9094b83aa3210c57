Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' The client's users given the object whose name contains the filter.
        Function GetUsersByObjectId(clientId As Integer, objectId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ObjectUsers)
            Dim count As Integer
            GetUsersByObjectId = DataHelper.Page(Of ObjectUsers)("SELECT u.UserId, u.UserName, u.EmployeeName, u.Email, a.EstablishmentId, a.AccessStatus FROM UserEstablishment a JOIN Users u ON u.UserId = a.UserId " &
                "WHERE a.EstablishmentId = ? AND u.clientId = ? AND ifnull(u.EmployeeName, '') || ' ' || u.UserName LIKE ?", pageIndex, pageSize, count, "UserName", objectId, clientId, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function

        ''' The task types with a workflow for the product (or every product) in the user's client.
        Function GetAllProductTaskTypes(userId As Integer, productId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT TaskTypeId AS Id, min(Description) AS Name FROM TaskWorkflowExecution WHERE ClientId = (SELECT clientId FROM Users WHERE UserId = ?) AND ProductId IN (0, ?) GROUP BY TaskTypeId ORDER BY TaskTypeId", userId, productId)
        End Function

        ''' The item's text; isActive gets its state (0 where there is no such item).
        Function GetLookUpItemDescription(clientId As Integer, languageId As Integer, verticalId As Integer, lookUpType As Lookup.LookupTypes, id As Long, ByRef isActive As Integer) As String
            Dim item = DataHelper.QueryFirst(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? AND Id = ?", CInt(lookUpType), clientId, verticalId, languageId, id)
            isActive = If(item?.IsActive, 0)
            Return item?.Description
        End Function
    End Class
End Namespace
