Imports Nodes = System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListConfig)

Namespace TELTATRA.Business
    Public Class BLCheckListConfig
        Property ID As Long
        Property ID_PI_Checklist As Long
        Property ParentId As Long
        Property Description As String
        Property SortOrder As Integer
        Property BookMark As String
        Property ID_PI_FormulaHeader As Long
        Property IsPositive As Boolean
        Property IsNumeric As Boolean
        Property IsDefault As Boolean
        Property AlterImage As String
        Property PreAttachedImage As String
        Property TemplateConfigId As Long

        ''' The node with the id bound to ? and all nodes below it.
        Private Const Subtree = "ID IN (WITH RECURSIVE t(ID) AS (SELECT ID FROM CheckListConfig WHERE ID = ? UNION SELECT c.ID FROM CheckListConfig c JOIN t ON c.ParentId = t.ID) SELECT ID FROM t)"

        Private Shared Function Rows(where As String, ParamArray values As Object()) As Nodes
            Return DataHelper.Query(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE " & where & " ORDER BY ParentId, SortOrder, ID", values)
        End Function

        Shared Function GetConfiqurationList(checklistId As Long, id As Long) As Nodes
            Return Rows("ID_PI_Checklist = ? AND (? = 0 OR " & Subtree & ")", checklistId, id, id)
        End Function

        Function GetChecklistConfiqurationsByID(checklistId As Long, id As Long) As Nodes
            Return Rows("ID_PI_Checklist = ? AND ID = ?", checklistId, id)
        End Function

        Function GetChecklistConfigurationData(id As Long) As BLCheckListConfig
            Return Rows("ID = ?", id).FirstOrDefault()
        End Function

        Shared Function GetConfiqurationListExist(checklistId As Long, id As Long) As Boolean
            Return Rows("ID_PI_Checklist = ? AND ParentId = ?", checklistId, id).Count > 0
        End Function

        Function GetConfiqurationParentSet(id As Long, checklistId As Integer) As Nodes
            Return Rows("ID_PI_Checklist = ? AND ParentId = (SELECT ParentId FROM CheckListConfig WHERE ID = ?)", checklistId, id)
        End Function

        Function GetAllChildsForParent(parentId As Long) As Nodes
            Return Rows("ParentId = ?", parentId)
        End Function

        Shared Function GetMoveToConfigureationList(checklistId As Integer, id As Integer) As Nodes
            Return Rows("ID_PI_Checklist = ? AND NOT " & Subtree, checklistId, id)
        End Function

        Shared Function GetTypesPositiveORNegativeAnswer(checklistId As Long, positive As Boolean, numeric As Boolean) As Nodes
            Return Rows("ID_PI_Checklist = ? AND IsPositive = ? AND IsNumeric = ?", checklistId, positive, numeric)
        End Function

        Shared Function GetDefaultAnswers(checklistId As Long) As Nodes
            Return Rows("ID_PI_Checklist = ? AND IsDefault = 1", checklistId)
        End Function

        Function CheckReportTemplate(checklistId As Long, id As Long) As String
            Return GetChecklistConfiqurationsByID(checklistId, id).Select(Function(c) c.BookMark).FirstOrDefault()
        End Function

        Function CheckReportTemplate(id As Long) As Long
            Return Rows("ID = ? AND BookMark <> ''", id).Count
        End Function

        Function CheckFormulaConfigured(formulaHeaderId As Long) As Boolean
            Return Rows("ID_PI_FormulaHeader = ?", formulaHeaderId).Count > 0
        End Function

        Function InsertConfiqurationList(node As BLCheckListConfig) As Long
            If node.ParentId <> 0 AndAlso Rows("ID_PI_Checklist = ? AND ID = ?", node.ID_PI_Checklist, node.ParentId).Count = 0 Then Return 0
            node.SortOrder = Rows("ID_PI_Checklist = ? AND ParentId = ?", node.ID_PI_Checklist, node.ParentId).Count + 1
            Return DataHelper.Insert("CheckListConfig", node)
        End Function

        Function UpdateConfiqurationList(node As BLCheckListConfig) As Boolean
            Return DataHelper.Update("CheckListConfig", node) > 0
        End Function

        Function DeleteConfiqurationList(id As Long, userName As String) As Boolean
            Return DataHelper.Execute("DELETE FROM CheckListConfig WHERE " & Subtree, id) > 0
        End Function

        Function UpdateChecklistConfigAlterImage(node As BLCheckListConfig) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET AlterImage = ? WHERE ID = ?", node.AlterImage, node.ID) > 0
        End Function

        Function UpdateChecklistConfigPreAttachedImage(node As BLCheckListConfig) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = ? WHERE ID = ?", node.PreAttachedImage, node.ID) > 0
        End Function

        Function UpdateSortOrder(checklistId As Long, sourceId As Long, destId As Long, dropPosition As String) As Boolean
            Dim dest = Rows("ID_PI_Checklist = ? AND ID = ? AND NOT " & Subtree, checklistId, destId, sourceId).FirstOrDefault()
            If dest Is Nothing Then Return False
            Dim inside = dropPosition <> "before" AndAlso dropPosition <> "after", parent = If(inside, destId, dest.ParentId)
            Dim order = If(inside, 1, dest.SortOrder + If(dropPosition = "after", 1, 0))
            DataHelper.Execute("UPDATE CheckListConfig SET SortOrder = SortOrder + 1 WHERE ParentId = ? AND SortOrder >= ? AND ID_PI_Checklist = ?", parent, order, checklistId)
            Return DataHelper.Execute("UPDATE CheckListConfig SET ParentId = ?, SortOrder = ? WHERE ID = ? AND ID_PI_Checklist = ?", parent, order, sourceId, checklistId) > 0
        End Function

        ''' Copies nodes parents first, up to maxLevel levels, into the checklist (0: their own); a parent not among them: itself, its copy or the root.
        Private Shared Function CopyNodes(nodes As Nodes, checklistId As Long, Optional maxLevel As Integer = 99) As Integer
            Dim ids As New Dictionary(Of Long, Long) From {{0, 0}}
            For level = 1 To maxLevel
                For Each n In nodes.Where(Function(x) Not ids.ContainsKey(x.ID) AndAlso (ids.ContainsKey(x.ParentId) OrElse Not nodes.Any(Function(p) p.ID = x.ParentId))).ToList()
                    Dim copy As BLCheckListConfig = n.MemberwiseClone()
                    If checklistId <> 0 AndAlso checklistId <> n.ID_PI_Checklist Then copy.ID_PI_Checklist = checklistId : copy.TemplateConfigId = n.ID
                    copy.ParentId = If(ids.ContainsKey(n.ParentId), ids(n.ParentId), Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ? IN (ID, TemplateConfigId)", copy.ID_PI_Checklist, n.ParentId)))
                    copy.ID = 0
                    ids(n.ID) = DataHelper.Insert("CheckListConfig", copy)
                Next
            Next
            Return ids.Count - 1
        End Function

        Function InsertNewServiceCheckListNodes(sourceId As Long, checklistId As Long, selectMode As Boolean, nodes As Nodes) As Boolean
            DataHelper.Execute("UPDATE Checklist SET TemplateChecklistId = ? WHERE checklistId = ?", sourceId, checklistId)
            Return CopyNodes(If(selectMode, nodes, GetConfiqurationList(sourceId, 0)), checklistId) > 0
        End Function

        Function ImportChecklistConfiguration(maxLevel As Integer, nodes As Nodes) As Boolean
            Return CopyNodes(nodes, 0, maxLevel) = nodes.Count
        End Function

        Function GenerateDuplicateRecords(id As Long, checklistId As Integer, duplicateBookMark As Boolean) As Boolean
            Dim nodes = GetConfiqurationList(checklistId, id)
            If Not duplicateBookMark Then nodes.ForEach(Sub(n) n.BookMark = Nothing)
            Return CopyNodes(nodes, checklistId) > 0
        End Function

        ''' The template's nodes that the checklist has no copy of.
        Private Const NotCopied = "ID_PI_Checklist = (SELECT TemplateChecklistId FROM Checklist WHERE checklistId = ?) AND ID NOT IN (SELECT TemplateConfigId FROM CheckListConfig WHERE ID_PI_Checklist = ? AND TemplateConfigId > 0)"

        Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes
            Return DataHelper.QueryFirst(Of BLServiceTypes)("SELECT *, EXISTS (SELECT 1 FROM CheckListConfig WHERE " & NotCopied & ") AS IsUpdateAvailable FROM Checklist WHERE checklistId = (SELECT TemplateChecklistId FROM Checklist WHERE checklistId = ?)", checklistId, checklistId, checklistId)
        End Function

        Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, ids As List(Of Long)) As Boolean
            Return CopyNodes(Rows(NotCopied, checklistId, checklistId).Where(Function(n) ids.Contains(n.ID)).ToList(), checklistId) > 0
        End Function
    End Class
End Namespace
