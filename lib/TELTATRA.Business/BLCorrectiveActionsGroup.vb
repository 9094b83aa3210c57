Namespace TELTATRA.Business
    Public Class BLCorrectiveActionsGroup
        Inherits ConfigRecord(Of BLCorrectiveActionsGroup)
        Property CorrectiveActionsGroupId As Long
        Property GroupType As String
        Property Description As String

        ''' 0 where another group of the type has the description.
        Function SaveCorrectiveActionGroup(groupData As PI.Entity.CorrectiveActionsGroup) As Long
            Return If(CountOthers(groupData.CorrectiveActionsGroupId, "GroupType = ? AND Description = ?", groupData.GroupType, groupData.Description) > 0, 0, DataHelper.Save("CorrectiveActionsGroup", groupData))
        End Function

        Function GetCorrectiveActionGroup(id As Integer) As PI.Entity.CorrectiveActionsGroup
            Return DataHelper.QueryFirst(Of PI.Entity.CorrectiveActionsGroup)("SELECT * FROM CorrectiveActionsGroup WHERE CorrectiveActionsGroupId = ?", id)
        End Function

        ''' False while corrective actions are in the group.
        Function DeleteCorrectiveActionGroup(id As Integer) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM CorrectiveActions WHERE CorrectiveActionsGroupId = ?", id) Is Nothing AndAlso DeleteRows(id) > 0
        End Function
    End Class
End Namespace
