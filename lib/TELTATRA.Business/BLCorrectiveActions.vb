Namespace TELTATRA.Business
    ''' <summary>
    ''' Corrective actions, reached both through the base's record helpers and through direct
    ''' DataHelper queries that return PI.Entity.CorrectiveActions with group columns.
    ''' </summary>
    Public Class BLCorrectiveActions
        Inherits ConfigRecord(Of BLCorrectiveActions)
        Property CorrectiveActionsId As Long
        Property CorrectiveActionsGroupId As Long
        Property PIServiceTypesId As Long
        Property TechnicianId As Long
        Property Description As String

        Function GetCorrectiveActions() As List(Of BLCorrectiveActions)
            ' The condition "1" is always true, so every action comes back, with no ORDER BY.
            Return Rows("1")
        End Function

        Function InsertCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
            ' The duplicate rule is scoped to the group, so the same description may be used in
            ' another group. The action's own id goes into the check with the description and
            ' group.
            Return SaveMessage(poCorrectiveActions, CheckDuplicationForCorrectiveActionsPI(poCorrectiveActions.Description, poCorrectiveActions.CorrectiveActionsGroupId, poCorrectiveActions.CorrectiveActionsId))
        End Function

        Function UpdateCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
            ' Update takes the same path as insert, so the same group-scoped duplicate rule
            ' applies.
            Return InsertCorrectiveActions(poCorrectiveActions)
        End Function

        Function DeleteCorrectiveActions(CorrectiveActionsStatusID As Long) As String
            Return DeleteRecord(CorrectiveActionsStatusID)
        End Function

        Function CheckDuplicationForCorrectiveActions(description As String, CorrectiveActionsId As Integer) As Integer
            ' Matches the description across all groups, unlike the PI variant below, which also
            ' requires the same group.
            Return CountOthers(CorrectiveActionsId, "Description = ?", description)
        End Function

        Function CheckDuplicationForCorrectiveActionsPI(description As String, Id_PI_CorrectiveActionsGroup As Integer, CorrectiveActionsId As Integer) As Integer
            Return CountOthers(CorrectiveActionsId, "Description = ? AND CorrectiveActionsGroupId = ?", description, Id_PI_CorrectiveActionsGroup)
        End Function

        ''' technicianID 0: all.
        Function GetPagingCorrectiveActions(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCorrectiveActions)
            ' "? IN (0, TechnicianId)" lets technicianID 0 match every row; any other value
            ' matches only that technician's rows. No sort column is passed.
            Return DataHelper.Page(Of BLCorrectiveActions)("SELECT * FROM CorrectiveActions WHERE ? IN (0, TechnicianId) AND Description LIKE ?", pageIndex, pageSize, recordCount, Nothing, technicianID, DataHelper.Contains(filterCondition))
        End Function

        Function GetCorrectiveActionsByPIServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActions)
            Return Rows("PIServiceTypesId = ?", intPIServiceTypeId)
        End Function

        Function GetCorrectiveActions(CorrectiveActionsId As Long) As List(Of BLCorrectiveActions)
            ' This Long overload returns the list from ById. The Integer overload below returns
            ' one entity with its group's columns.
            Return ById(CorrectiveActionsId)
        End Function

        ''' <summary>
        ''' The LEFT JOIN keeps actions whose group is missing, with GroupType and GroupDescription
        ''' then null. The trailing WHERE means every caller must append a condition.
        ''' </summary>
        Private Const WithGroup = "SELECT a.*, g.GroupType, g.Description AS GroupDescription FROM CorrectiveActions a LEFT JOIN CorrectiveActionsGroup g USING (CorrectiveActionsGroupId) WHERE "

        ''' The product's actions (of the group and group type; 0, "": any) whose description contains the search.
        Function GetAllCorrectiveActionsPaging(productId As Integer, correctiveActionGroupId As Integer, groupType As String, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.CorrectiveActions)
            ' The total is read into this Integer local and then widened into the Long recordCount
            ' once the query has run.
            Dim count As Integer
            ' 0 switches off the product and group filters, and "" switches off the group-type
            ' filter; Nothing for groupType becomes "" and also means any. For example, product 0,
            ' group 5 and type "" give every product's actions in group 5. The type "X" drops
            ' actions whose group is missing, because 'X' IN ('', NULL) is not true.
            GetAllCorrectiveActionsPaging = DataHelper.PageFrom(Of PI.Entity.CorrectiveActions)(WithGroup & "? IN (0, a.PIServiceTypesId) AND ? IN (0, a.CorrectiveActionsGroupId) AND ? IN ('', g.GroupType) AND a.Description LIKE ?",
                jtStartIndex, jtPageSize, count, jtSorting, productId, correctiveActionGroupId, If(groupType, ""), DataHelper.Contains(search))
            recordCount = count
        End Function

        Function GetCorrectiveActions(id As Integer) As PI.Entity.CorrectiveActions
            ' The id is compared on the action's own column, so the join adds only the group
            ' fields.
            Return DataHelper.QueryFirst(Of PI.Entity.CorrectiveActions)(WithGroup & "a.CorrectiveActionsId = ?", id)
        End Function

        ''' Saves the product's action into its group, which must be of the group type; 0 where it is not, or the group has the description already.
        Function SaveCorrectiveActions(actionData As PI.Entity.CorrectiveActions, groupType As String, productId As Integer) As Long
            ' The product is written onto the caller's object before any check, so the object
            ' keeps it even when the save is refused.
            actionData.PIServiceTypesId = productId
            ' Scalar gives Nothing when no row matches, either because the group id does not exist
            ' or because the group belongs to another type. Both cases return 0.
            If DataHelper.Scalar("SELECT 1 FROM CorrectiveActionsGroup WHERE CorrectiveActionsGroupId = ? AND GroupType = ?", actionData.CorrectiveActionsGroupId, groupType) Is Nothing Then Return 0
            ' The description must be new within the group, with the action's own id left out.
            ' Otherwise DataHelper.Save's result is returned.
            Return If(CheckDuplicationForCorrectiveActionsPI(actionData.Description, actionData.CorrectiveActionsGroupId, actionData.CorrectiveActionsId) > 0, 0, DataHelper.Save("CorrectiveActions", actionData))
        End Function

        Function DeleteCorrectiveActions(id As Integer) As Boolean
            ' True only when DeleteRows reports at least one row.
            Return DeleteRows(id) > 0
        End Function
    End Class
End Namespace
