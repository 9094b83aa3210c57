Namespace TELTATRA.Business
    Public Class BLCorrectiveActions
        Inherits ConfigRecord(Of BLCorrectiveActions)
        Property CorrectiveActionsId As Long
        Property CorrectiveActionsGroupId As Long
        Property PIServiceTypesId As Long
        Property TechnicianId As Long
        Property Description As String

        Function GetCorrectiveActions() As List(Of BLCorrectiveActions)
            Return Rows("1")
        End Function

        Function InsertCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
            Return SaveMessage(poCorrectiveActions, CheckDuplicationForCorrectiveActionsPI(poCorrectiveActions.Description, poCorrectiveActions.CorrectiveActionsGroupId, poCorrectiveActions.CorrectiveActionsId))
        End Function

        Function UpdateCorrectiveActions(poCorrectiveActions As BLCorrectiveActions) As String
            Return InsertCorrectiveActions(poCorrectiveActions)
        End Function

        Function DeleteCorrectiveActions(CorrectiveActionsStatusID As Long) As String
            Return DeleteRecord(CorrectiveActionsStatusID)
        End Function

        Function CheckDuplicationForCorrectiveActions(description As String, CorrectiveActionsId As Integer) As Integer
            Return CountOthers(CorrectiveActionsId, "Description = ?", description)
        End Function

        Function CheckDuplicationForCorrectiveActionsPI(description As String, Id_PI_CorrectiveActionsGroup As Integer, CorrectiveActionsId As Integer) As Integer
            Return CountOthers(CorrectiveActionsId, "Description = ? AND CorrectiveActionsGroupId = ?", description, Id_PI_CorrectiveActionsGroup)
        End Function

        ''' technicianID 0: all.
        Function GetPagingCorrectiveActions(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCorrectiveActions)
            Return DataHelper.Page(Of BLCorrectiveActions)("SELECT * FROM CorrectiveActions WHERE ? IN (0, TechnicianId) AND Description LIKE ?", pageIndex, pageSize, recordCount, Nothing, technicianID, DataHelper.Contains(filterCondition))
        End Function

        Function GetCorrectiveActionsByPIServiceTypeId(intPIServiceTypeId As Long) As List(Of BLCorrectiveActions)
            Return Rows("PIServiceTypesId = ?", intPIServiceTypeId)
        End Function

        Function GetCorrectiveActions(CorrectiveActionsId As Long) As List(Of BLCorrectiveActions)
            Return ById(CorrectiveActionsId)
        End Function
    End Class
End Namespace
