Namespace TELTATRA.Business
    Public Class BLUsersProduct
        Function GetProductsbyUserID(userId As Integer) As List(Of Integer)
            ' The products directly assigned to the user, each once, in ascending id order.
            Return ProductIds("UserId = ?", userId)
        End Function

        ''' The products of the employees the team's lead leads.
        Function GetProductsbyTeamID(teamId As Integer) As List(Of Integer)
            ' The team id is compared with LeadId, so a team is identified here by its lead's id.
            Return ProductIds("UserId IN (SELECT EmployeeId FROM TeamConfigurationEmployee WHERE LeadId = ?)", teamId)
        End Function

        Private Shared Function ProductIds(condition As String, ParamArray values As Object()) As List(Of Integer)
            ' The condition is concatenated into the SQL text, so callers pass only fixed text and
            ' put values in the parameters; DISTINCT keeps a product held twice to one entry.
            Return DataHelper.Table("SELECT DISTINCT ProductId FROM UserSettingsDetails WHERE " & condition & " ORDER BY ProductId", values).Rows.Cast(Of DataRow)().Select(Function(row) CInt(row("ProductId"))).ToList()
        End Function

        ''' Gives the user the product (PIServiceTypeId) once.
        Function ProvideProductAccessToUser(userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsId As Long, piServiceTypeId As Integer) As String
            ' Only user and product are compared, not client or vertical: a second grant of the
            ' same product returns "RecordAlreadyExists" and inserts nothing.
            If DataHelper.Scalar("SELECT count(*) FROM UserSettingsDetails WHERE UserId = ? AND ProductId = ?", userId, piServiceTypeId) > 0 Then Return "RecordAlreadyExists"
            ' The VerticalId column takes businessverticalsId; verticalId and languageId are not
            ' used.
            DataHelper.Execute("INSERT INTO UserSettingsDetails (ClientId, VerticalId, UserId, ProductId) VALUES (?, ?, ?, ?)", clientId, businessverticalsId, userId, piServiceTypeId)
            Return "RecordSavedSuccessfully"
        End Function

        Function GetUsersDefaultProductChecklist(userId As Integer) As List(Of PI.Entity.UserSettings)
            Return DataHelper.Query(Of PI.Entity.UserSettings)("SELECT * FROM UserSettings WHERE UserId = ?", userId)
        End Function

        ''' The product ids replace the user's products; productID and checklistID become the user's default product and checklist.
        Function SaveUsersProduct(userId As Integer, productIds As List(Of Integer), productId As Integer, checklistId As Integer) As Boolean
            Dim user = DataHelper.QueryFirst(Of PI.Entity.UserDetails)("SELECT * FROM Users WHERE UserId = ?", userId)
            ' An unknown user returns False before anything is deleted.
            If user Is Nothing Then Return False
            ' Both deletes come first, so a Nothing or empty product list leaves the user with no
            ' products, though the default row is still written.
            DataHelper.Execute("DELETE FROM UserSettingsDetails WHERE UserId = ?; DELETE FROM UserSettings WHERE UserId = ?", userId, userId)
            For Each userProductId In If(productIds, New List(Of Integer))
                ' Client and vertical come from the user's own record, not from the caller.
                DataHelper.Execute("INSERT INTO UserSettingsDetails (ClientId, VerticalId, UserId, ProductId) VALUES (?, ?, ?, ?)", user.clientId, user.verticalId, userId, userProductId)
            Next
            ' The default product is stored even when it is not among productIds.
            DataHelper.Insert("UserSettings", New PI.Entity.UserSettings With {.UserId = userId, .ProductId = productId, .ChecklistId = checklistId})
            Return True
        End Function
    End Class
End Namespace
