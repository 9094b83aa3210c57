Namespace TELTATRA.Business
    ''' Description is unique within the service type; Insert and Update both save.
    Public Class BLCorrectiveActionsGroup
        Inherits ConfigRecord(Of BLCorrectiveActionsGroup)
        Property CorrectiveActionsGroupId As Long
        Property PIServiceTypesId As Long
        Property TechnicianId As Long
        Property GroupType As String
        Property Description As String

        Function GetAllCorrectiveActionsGroup() As List(Of BLCorrectiveActionsGroup)
            ' "1" selects every group, and ORDER BY Description sorts them.
            Return Rows("1 ORDER BY Description")
        End Function

        Function InsertCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
            ' This uniqueness check uses description plus service type. SaveCorrectiveActionGroup
            ' uses description plus GroupType instead, so a group can pass one rule and fail the
            ' other.
            Return SaveRecord(poCorrectiveActionsGroup, CountOthers(poCorrectiveActionsGroup.CorrectiveActionsGroupId, "Description = ? AND PIServiceTypesId = ?", poCorrectiveActionsGroup.Description, poCorrectiveActionsGroup.PIServiceTypesId), messageKey)
        End Function

        Function GetPagingCorrectiveActionsGroup(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCorrectiveActionsGroup)
            ' technicianID 0 lists every group, and any other value lists only that technician's
            ' groups. Pages are sorted by Description, and the filter applies to Description.
            Return DataHelper.Page(Of BLCorrectiveActionsGroup)("SELECT * FROM CorrectiveActionsGroup WHERE ? IN (0, TechnicianId) AND Description LIKE ?", pageIndex, pageSize, recordCount, "Description", technicianID, DataHelper.Contains(filterCondition))
        End Function

        Function UpdateCorrectiveActionsGroup(poCorrectiveActionsGroup As BLCorrectiveActionsGroup, ByRef messageKey As String) As Long
            ' Same path as insert, with messageKey passed through so the caller still receives the
            ' key.
            Return InsertCorrectiveActionsGroup(poCorrectiveActionsGroup, messageKey)
        End Function

        ''' A group its corrective actions still use is kept (0 deleted).
        Function DeleteCorrectiveActionsGroup(CorrectiveActionsGroupID As Long) As Long
            ' The id is bound twice, once for each placeholder. While any action references the
            ' group, NOT EXISTS makes the delete affect 0 rows, and a missing id also returns 0.
            Return DataHelper.Execute("DELETE FROM CorrectiveActionsGroup WHERE CorrectiveActionsGroupId = ? AND NOT EXISTS (SELECT 1 FROM CorrectiveActions a WHERE a.CorrectiveActionsGroupId = ?)", CorrectiveActionsGroupID, CorrectiveActionsGroupID)
        End Function

        Function GetCorrectiveActionsGroup(CorrectiveActionsGroupId As Long) As BLCorrectiveActionsGroup
            ' FirstOrDefault gives Nothing when ById returns an empty list.
            Return ById(CorrectiveActionsGroupId).FirstOrDefault()
        End Function

        Function GetCorrectiveActionsGroupByServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActionsGroup)
            ' Only the service type's groups are returned, sorted by Description like the full
            ' list.
            Return Rows("PIServiceTypesId = ? ORDER BY Description", intPIServiceTypeId)
        End Function

        ''' 0 where another group of the type has the description.
        Function SaveCorrectiveActionGroup(groupData As PI.Entity.CorrectiveActionsGroup) As Long
            ' A match on another group with the same GroupType and Description refuses the save
            ' with 0; otherwise DataHelper.Save's result is returned.
            Return If(CountOthers(groupData.CorrectiveActionsGroupId, "GroupType = ? AND Description = ?", groupData.GroupType, groupData.Description) > 0, 0, DataHelper.Save("CorrectiveActionsGroup", groupData))
        End Function

        Function GetCorrectiveActionGroup(id As Integer) As PI.Entity.CorrectiveActionsGroup
            Return DataHelper.QueryFirst(Of PI.Entity.CorrectiveActionsGroup)("SELECT * FROM CorrectiveActionsGroup WHERE CorrectiveActionsGroupId = ?", id)
        End Function

        ''' False while corrective actions are in the group.
        Function DeleteCorrectiveActionGroup(id As Integer) As Boolean
            ' AndAlso short-circuits, so DeleteRows runs only when the Scalar probe finds no
            ' action in the group; otherwise the result is False without deleting.
            Return DataHelper.Scalar("SELECT 1 FROM CorrectiveActions WHERE CorrectiveActionsGroupId = ?", id) Is Nothing AndAlso DeleteRows(id) > 0
        End Function
    End Class
End Namespace
