Namespace TELTATRA.Business
    Partial Public Class BLCheckListConfig
        ''' Shows or hides question id of the checklist with the questions under it; returns their ids.
        Function SaveShowHideConfiguration(id As Long, isActive As Boolean, checklistId As Integer) As List(Of Long)
            Const Tree = "WITH RECURSIVE tree(ID) AS (SELECT ID FROM CheckListConfig WHERE ID = ? AND ID_PI_Checklist = ? UNION SELECT c.ID FROM CheckListConfig c JOIN tree ON c.ParentId = tree.ID) "
            DataHelper.Execute(Tree & "UPDATE CheckListConfig SET IsActive = ? WHERE ID IN tree", id, checklistId, isActive)
            Return DataHelper.Query(Of BLCheckListConfig)(Tree & "SELECT ID FROM tree", id, checklistId).Select(Function(config) config.ID).ToList()
        End Function
    End Class
End Namespace
