Imports Nodes = System.Collections.Generic.List(Of TELTATRA.Business.BLCheckListConfig)

Namespace TELTATRA.Business
    ''' <summary>
    ''' One node of a checklist's question tree. ParentId 0 marks the top, SortOrder orders
    ''' siblings, and TemplateConfigId points at the template node it was copied from.
    ''' </summary>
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

        ''' <summary>
        ''' Every node read goes through here, so lists always come ordered by parent, then sort
        ''' order, then id. values fill the placeholders of where in order.
        ''' </summary>
        Private Shared Function Rows(where As String, ParamArray values As Object()) As Nodes
            Return DataHelper.Query(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE " & where & " ORDER BY ParentId, SortOrder, ID", values)
        End Function

        Shared Function GetConfiqurationList(checklistId As Long, configurationId As Long) As Nodes
            ' configurationId 0 returns the whole checklist. Otherwise the same id is bound twice:
            ' once for the zero test and once inside Subtree.
            Return Rows("ID_PI_Checklist = ? AND (? = 0 OR " & Subtree & ")", checklistId, configurationId, configurationId)
        End Function

        Function GetChecklistConfiqurationsByID(checklistId As Long, configurationId As Long) As Nodes
            Return Rows("ID_PI_Checklist = ? AND ID = ?", checklistId, configurationId)
        End Function

        Function GetChecklistConfigurationData(configurationId As Long) As BLCheckListConfig
            Return Rows("ID = ?", configurationId).FirstOrDefault()
        End Function

        Shared Function GetConfiqurationListExist(checklistId As Long, configurationId As Long) As Boolean
            ' True when the node has children in the checklist.
            Return Rows("ID_PI_Checklist = ? AND ParentId = ?", checklistId, configurationId).Count > 0
        End Function

        Function GetConfiqurationParentSet(configurationId As Long, checklistId As Integer) As Nodes
            ' The children of the node's parent, so the node itself is included.
            Return Rows("ID_PI_Checklist = ? AND ParentId = (SELECT ParentId FROM CheckListConfig WHERE ID = ?)", checklistId, configurationId)
        End Function

        Function GetAllChildsForParent(parentId As Long) As Nodes
            Return Rows("ParentId = ?", parentId)
        End Function

        Shared Function GetMoveToConfigureationList(checklistId As Integer, moveToId As Integer) As Nodes
            ' Candidate move targets: the checklist without moveToId's subtree, so a node can't be
            ' moved under itself or its descendants.
            Return Rows("ID_PI_Checklist = ? AND NOT " & Subtree, checklistId, moveToId)
        End Function

        Shared Function GetTypesPositiveORNegativeAnswer(checklistId As Long, positive As Boolean, numeric As Boolean) As Nodes
            Return Rows("ID_PI_Checklist = ? AND IsPositive = ? AND IsNumeric = ?", checklistId, positive, numeric)
        End Function

        Shared Function GetDefaultAnswers(checklistId As Long) As Nodes
            Return Rows("ID_PI_Checklist = ? AND IsDefault = 1", checklistId)
        End Function

        Function CheckReportTemplate(checklistId As Long, questionId As Long) As String
            ' Nothing when the node isn't in that checklist.
            Return GetChecklistConfiqurationsByID(checklistId, questionId).Select(Function(c) c.BookMark).FirstOrDefault()
        End Function

        Function CheckReportTemplate(questionId As Long) As Long
            ' A NULL BookMark is not counted, since NULL <> '' is not true in SQL.
            Return Rows("ID = ? AND BookMark <> ''", questionId).Count
        End Function

        Function CheckFormulaConfigured(formulaHeaderId As Long) As Boolean
            Return Rows("ID_PI_FormulaHeader = ?", formulaHeaderId).Count > 0
        End Function

        Function InsertConfiqurationList(node As BLCheckListConfig) As Long
            ' A parent must be in the same checklist; ParentId 0 is the top and needs no check. A
            ' missing parent returns 0 without inserting.
            If node.ParentId <> 0 AndAlso Rows("ID_PI_Checklist = ? AND ID = ?", node.ID_PI_Checklist, node.ParentId).Count = 0 Then Return 0
            ' Appends the node at the end of its siblings: three siblings give SortOrder 4.
            node.SortOrder = Rows("ID_PI_Checklist = ? AND ParentId = ?", node.ID_PI_Checklist, node.ParentId).Count + 1
            Return DataHelper.Insert("CheckListConfig", node)
        End Function

        Function UpdateConfiqurationList(node As BLCheckListConfig) As Boolean
            Return DataHelper.Update("CheckListConfig", node) > 0
        End Function

        Function DeleteConfiqurationList(configurationId As Long, userName As String) As Boolean
            Return DataHelper.Execute("DELETE FROM CheckListConfig WHERE " & Subtree, configurationId) > 0
        End Function

        Function UpdateChecklistConfigAlterImage(node As BLCheckListConfig) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET AlterImage = ? WHERE ID = ?", node.AlterImage, node.ID) > 0
        End Function

        Function UpdateChecklistConfigPreAttachedImage(node As BLCheckListConfig) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = ? WHERE ID = ?", node.PreAttachedImage, node.ID) > 0
        End Function

        Function UpdateSortOrder(checklistId As Long, sourceId As Long, destinationId As Long, dropPosition As String) As Boolean
            ' The destination must belong to the checklist and lie outside the source's subtree,
            ' so a node can't be dropped into its own descendant. Otherwise the method returns
            ' False.
            Dim destinationNode = Rows("ID_PI_Checklist = ? AND ID = ? AND NOT " & Subtree, checklistId, destinationId, sourceId).FirstOrDefault()
            If destinationNode Is Nothing Then Return False
            ' Any dropPosition other than "before" or "after" means inside, making the destination
            ' the new parent.
            Dim inside = dropPosition <> "before" AndAlso dropPosition <> "after", parent = If(inside, destinationId, destinationNode.ParentId)
            ' For a destination with SortOrder 3: "before" gives 3, "after" gives 4, and inside
            ' gives 1.
            Dim order = If(inside, 1, destinationNode.SortOrder + If(dropPosition = "after", 1, 0))
            ' Siblings at or after the target slot move down by one to open the slot. This runs
            ' before the move, and the source's old slot stays empty.
            DataHelper.Execute("UPDATE CheckListConfig SET SortOrder = SortOrder + 1 WHERE ParentId = ? AND SortOrder >= ? AND ID_PI_Checklist = ?", parent, order, checklistId)
            Return DataHelper.Execute("UPDATE CheckListConfig SET ParentId = ?, SortOrder = ? WHERE ID = ? AND ID_PI_Checklist = ?", parent, order, sourceId, checklistId) > 0
        End Function

        ''' Copies nodes parents first, up to maxLevel levels, into the checklist (0: their own); a parent not among them: itself, its copy or the root.
        Private Shared Function CopyNodes(nodes As Nodes, checklistId As Long, Optional maxLevel As Integer = 99) As Integer
            ' Maps each source id to its copy's id. The {0, 0} seed keeps top-level nodes at
            ' ParentId 0.
            Dim copyIds As New Dictionary(Of Long, Long) From {{0, 0}}
            ' Each pass copies one more generation. A node qualifies once its parent is copied, or
            ' at once when its parent is not in nodes. maxLevel caps the passes: with A > B > C
            ' and maxLevel 2, only A and B are copied.
            For level = 1 To maxLevel
                ' ToList takes the qualifying nodes before the loop adds to copyIds, so a child is
                ' never copied in the same pass as its parent.
                For Each node In nodes.Where(Function(x) Not copyIds.ContainsKey(x.ID) AndAlso (copyIds.ContainsKey(x.ParentId) OrElse Not nodes.Any(Function(p) p.ID = x.ParentId))).ToList()
                    ' MemberwiseClone copies every property, Execution included. It is callable
                    ' here because this code is inside the class.
                    Dim copy As BLCheckListConfig = node.MemberwiseClone()
                    ' In a single-line If, both statements after Then are conditional. Only a copy
                    ' into another checklist records the source as TemplateConfigId; otherwise the
                    ' cloned value stays.
                    If checklistId <> 0 AndAlso checklistId <> node.ID_PI_Checklist Then copy.ID_PI_Checklist = checklistId : copy.TemplateConfigId = node.ID
                    ' A parent not in nodes is looked up in the target checklist, either as that
                    ' node itself or as a copy of it. When neither exists,
                    ' Convert.ToInt64(Nothing) gives 0, which is the root.
                    copy.ParentId = If(copyIds.ContainsKey(node.ParentId), copyIds(node.ParentId), Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ? IN (ID, TemplateConfigId)", copy.ID_PI_Checklist, node.ParentId)))
                    ' ID 0 makes Insert create a new row rather than reuse the source's id.
                    copy.ID = 0
                    copyIds(node.ID) = DataHelper.Insert("CheckListConfig", copy)
                Next
            Next
            ' The number of nodes copied, leaving out the seed entry.
            Return copyIds.Count - 1
        End Function

        Function InsertNewServiceCheckListNodes(sourceId As Long, checklistId As Long, selectMode As Boolean, nodes As Nodes) As Boolean
            ' Records the source as the checklist's template before copying. NotCopied later
            ' compares against this value.
            DataHelper.Execute("UPDATE Checklist SET TemplateChecklistId = ? WHERE checklistId = ?", sourceId, checklistId)
            Return CopyNodes(If(selectMode, nodes, GetConfiqurationList(sourceId, 0)), checklistId) > 0
        End Function

        Function ImportChecklistConfiguration(maxLevel As Integer, nodes As Nodes) As Boolean
            ' Copies each node within its own checklist. The result is True only when every node
            ' was copied, so a tree deeper than maxLevel gives False.
            Return CopyNodes(nodes, 0, maxLevel) = nodes.Count
        End Function

        Function GenerateDuplicateRecords(selectedId As Long, checklistId As Integer, duplicateBookMark As Boolean) As Boolean
            ' Takes the selected node and its subtree. The top copy finds the original's parent in
            ' the same checklist and lands beside the original.
            Dim nodes = GetConfiqurationList(checklistId, selectedId)
            ' Clearing BookMark on the loaded list affects the copies only; the stored rows are
            ' untouched.
            If Not duplicateBookMark Then nodes.ForEach(Sub(n) n.BookMark = Nothing)
            Return CopyNodes(nodes, checklistId) > 0
        End Function

        ''' The template's nodes that the checklist has no copy of.
        Private Const NotCopied = "ID_PI_Checklist = (SELECT TemplateChecklistId FROM Checklist WHERE checklistId = ?) AND ID NOT IN (SELECT TemplateConfigId FROM CheckListConfig WHERE ID_PI_Checklist = ? AND TemplateConfigId > 0)"

        Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes
            ' Returns the template's own Checklist row with an IsUpdateAvailable flag. checklistId
            ' is bound three times: twice for NotCopied and once for the outer lookup.
            Return DataHelper.QueryFirst(Of BLServiceTypes)("SELECT *, EXISTS (SELECT 1 FROM CheckListConfig WHERE " & NotCopied & ") AS IsUpdateAvailable FROM Checklist WHERE checklistId = (SELECT TemplateChecklistId FROM Checklist WHERE checklistId = ?)", checklistId, checklistId, checklistId)
        End Function

        Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, templateConfigurationIds As List(Of Long)) As Boolean
            ' Only template nodes that are still missing and were picked by the caller get copied.
            ' A picked node's parent, if copied earlier, is found through TemplateConfigId.
            Return CopyNodes(Rows(NotCopied, checklistId, checklistId).Where(Function(n) templateConfigurationIds.Contains(n.ID)).ToList(), checklistId) > 0
        End Function

        ''' The nodes below the node.
        Function GetChildConfiqurationList(serviceConfigurationId As Long) As Nodes
            ' Subtree includes the node itself, so ID <> ? removes it.
            Return Rows(Subtree & " AND ID <> ?", serviceConfigurationId, serviceConfigurationId)
        End Function

        ''' Points the checklist's copied nodes from their template parents to those parents' copies; True when no node's parent is outside the checklist.
        Function ParentNodeReMappingForNewServiceConfiquraion(pNewserviceConfiqId As Integer) As Boolean
            ' Correlated subquery: for each node whose ParentId is a template node that the
            ' checklist holds a copy of, ParentId becomes that copy's id.
            DataHelper.Execute("UPDATE CheckListConfig SET ParentId = (SELECT c.ID FROM CheckListConfig c WHERE c.ID_PI_Checklist = CheckListConfig.ID_PI_Checklist AND c.TemplateConfigId = CheckListConfig.ParentId) " &
                "WHERE ID_PI_Checklist = ? AND ParentId IN (SELECT TemplateConfigId FROM CheckListConfig WHERE ID_PI_Checklist = ? AND TemplateConfigId > 0)", pNewserviceConfiqId, pNewserviceConfiqId)
            ' Any row found means a parent outside the checklist; finding none gives True.
            Return DataHelper.Scalar("SELECT 1 FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ParentId <> 0 AND ParentId NOT IN (SELECT ID FROM CheckListConfig WHERE ID_PI_Checklist = ?)", pNewserviceConfiqId, pNewserviceConfiqId) Is Nothing
        End Function

        ''' The top node above the child (the child where it is at the top); 0 where there is no such node.
        Function GetInitalParent(childId As Long) As Long
            ' Walks up from the child through ParentId, and UNION stops rows from repeating. The
            ' row without a parent (0 or NULL) is the top. A chain that ends at a missing parent
            ' has no such row and gives 0.
            Return CLng(If(DataHelper.Scalar("WITH RECURSIVE up(ID, ParentId) AS (SELECT ID, ParentId FROM CheckListConfig WHERE ID = ? UNION SELECT c.ID, c.ParentId FROM CheckListConfig c JOIN up ON c.ID = up.ParentId) SELECT ID FROM up WHERE ifnull(ParentId, 0) = 0", childId), 0))
        End Function

        ''' Another node of the checklist (not the question or the node edited) has the bookmark.
        Function CheckListConfigurationBookMarkExistChecking(checkListId As Long, questionId As Long, checkListConfigId As Long, bookmark As String) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM CheckListConfig WHERE ID_PI_Checklist = ? AND BookMark = ? AND ID NOT IN (?, ?)", checkListId, bookmark, questionId, checkListConfigId) IsNot Nothing
        End Function

        ''' As the Lite list, each node with the inspection's answer to it.
        Function GetChecklistConfigurations(checklistId As Integer, scheduleId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
            ' Pages first, so answers are fetched only for the nodes on the page.
            Return Answers(GetChecklistConfigurationsLite(checklistId, scheduleId, pageSize, startIndex, recordCount), scheduleId)
        End Function

        ''' The active nodes of the checklist (0: the inspection's), from row startIndex (from 0); recordCount gets them all.
        Function GetChecklistConfigurationsLite(checklistId As Integer, scheduleId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
            Dim count As Integer
            ' coalesce(nullif(?, 0), ...) falls back to the inspection's checklist when
            ' checklistId is 0. Inactive nodes are left out of both the page and the count, which
            ' is widened from the Integer local into the Long ByRef.
            GetChecklistConfigurationsLite = DataHelper.PageFrom(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE ID_PI_Checklist = coalesce(nullif(?, 0), (SELECT checklistId FROM Schedule WHERE scheduleId = ?)) AND IsActive ORDER BY ParentId, SortOrder, ID",
                startIndex, pageSize, count, Nothing, checklistId, scheduleId)
            recordCount = count
        End Function
    End Class
End Namespace
