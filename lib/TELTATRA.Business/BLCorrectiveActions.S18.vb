Namespace TELTATRA.Business
    Partial Public Class BLCorrectiveActions
        Private Const WithGroup = "SELECT a.*, g.GroupType, g.Description AS GroupDescription FROM CorrectiveActions a LEFT JOIN CorrectiveActionsGroup g USING (CorrectiveActionsGroupId) WHERE "

        ''' The product's actions (of the group and group type; 0, "": any) whose description contains the search.
        Function GetAllCorrectiveActionsPaging(productId As Integer, correctiveActionGroupId As Integer, groupType As String, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.CorrectiveActions)
            Dim count As Integer
            GetAllCorrectiveActionsPaging = DataHelper.PageFrom(Of PI.Entity.CorrectiveActions)(WithGroup & "? IN (0, a.PIServiceTypesId) AND ? IN (0, a.CorrectiveActionsGroupId) AND ? IN ('', g.GroupType) AND a.Description LIKE ?",
                jtStartIndex, jtPageSize, count, jtSorting, productId, correctiveActionGroupId, If(groupType, ""), DataHelper.Contains(search))
            recordCount = count
        End Function

        Function GetCorrectiveActions(id As Integer) As PI.Entity.CorrectiveActions
            Return DataHelper.QueryFirst(Of PI.Entity.CorrectiveActions)(WithGroup & "a.CorrectiveActionsId = ?", id)
        End Function

        ''' Saves the product's action into its group, which must be of the group type; 0 where it is not, or the group has the description already.
        Function SaveCorrectiveActions(actionData As PI.Entity.CorrectiveActions, groupType As String, productId As Integer) As Long
            actionData.PIServiceTypesId = productId
            If DataHelper.Scalar("SELECT 1 FROM CorrectiveActionsGroup WHERE CorrectiveActionsGroupId = ? AND GroupType = ?", actionData.CorrectiveActionsGroupId, groupType) Is Nothing Then Return 0
            Return If(CheckDuplicationForCorrectiveActionsPI(actionData.Description, actionData.CorrectiveActionsGroupId, actionData.CorrectiveActionsId) > 0, 0, DataHelper.Save("CorrectiveActions", actionData))
        End Function

        Function DeleteCorrectiveActions(id As Integer) As Boolean
            Return DeleteRows(id) > 0
        End Function
    End Class
End Namespace
