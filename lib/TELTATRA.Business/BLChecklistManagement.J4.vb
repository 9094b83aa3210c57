Namespace TELTATRA.Business
    Partial Public Class BLChecklistManagement
        Property TagName As String
        Property CurrowNo As Integer
        Property RowCount As Integer
        Property lstIntro As List(Of BLCheckListConfig)

        ''' The intro checklist of the technician's product: its name, first-level questions each with the technician's latest answer, and how many are answered (CurrowNo); Nothing where the product has none.
        Function GetChecklistManagementInfo(technicianId As Integer) As BLChecklistManagement
            Dim checklist = DataHelper.Table("SELECT k.checklistId, checklistName FROM ChecklistManagement m JOIN UserSettingsDetails s ON s.ProductId = m.ProductId JOIN Checklist k ON k.checklistId = m.ChecklistId WHERE s.UserId = ?", technicianId).Rows.Cast(Of DataRow)().FirstOrDefault()
            If checklist Is Nothing Then Return Nothing
            Dim questions = BLCheckListConfig.GetConfiqurationList(checklist!checklistId, 0).FindAll(Function(question) question.ParentId = 0)
            questions.ForEach(Sub(question) question.Execution = DataHelper.QueryFirst(Of BLCheckListExecutionDetails)("SELECT * FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistConfiguration = ? AND UserID = ? ORDER BY ID DESC", question.ID, technicianId))
            Return New BLChecklistManagement With {.TagName = checklist!checklistName.ToString(), .lstIntro = questions, .RowCount = questions.Count, .CurrowNo = questions.Where(Function(question) question.Execution IsNot Nothing).Count()}
        End Function
    End Class
End Namespace
