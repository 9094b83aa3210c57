''' <summary>
''' Tests of the checklist question tree: nodes are created through InsertConfiqurationList, where a
''' ParentId of 0 makes a root, and read back through list, child and existence queries. The tree
''' tests build a root with one child and then drive updates, observation columns, sort moves,
''' duplication and deletion through IChecklistProcess. A template test copies checklist 1 into
''' checklist 2, adds a node to the template and checks that the update flag and the update call
''' bring the copy in line once.
''' </summary>
Public Class ChecklistProcessTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IChecklistProcess, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Returns the new node id; a ParentId that names no node gives 0, as the last step of the
    ''' second test expects.
    ''' </summary>
    Private Function Add(checklistId As Long, parentId As Long, text As String) As Long
        Return Run(Function(c) c.InsertConfiqurationList(New BLCheckListConfig With {.ID_PI_Checklist = checklistId, .ParentId = parentId, .Description = text}))
    End Function

    <Fact>
    Public Sub QuestionTree_InsertRootAndChild_ThenRead()
        Dim root = Add(7, 0, "Floor"), child = Add(7, root, "Clean?")
        Assert.Equal({"Floor", "Clean?"}, Run(Function(c) c.GetConfiqurationList(7, 0)).Select(Function(n) n.Description))
        Assert.Equal(child, Run(Function(c) c.GetAllChildsForParent(root)).Single().ID)
        ' True for the root, which has a child, and False for the leaf.
        Assert.True(Run(Function(c) c.GetConfiqurationListExist(7, root)))
        Assert.False(Run(Function(c) c.GetConfiqurationListExist(7, child)))
        Assert.Empty(Run(Function(c) c.GetMoveToConfigureationList(7, root)))
        Assert.Null(Run(Function(c) c.GetQuestionConfigForId(99)))
    End Sub

    <Fact>
    Public Sub QuestionTree_UpdateMoveDuplicateDelete()
        Dim root = Add(7, 0, "Floor"), child = Add(7, root, "Clean?")
        Dim node = Run(Function(c) c.GetQuestionConfigForId(child))
        node.Description = "Dry?"
        Assert.True(Run(Function(c) c.UpdateConfiqurationList(node)))
        Assert.Equal("Dry?", Run(Function(c) c.GetChecklistConfiquration(7, child)).Single().Description)
        Dim columns As New List(Of BLCheckListConfiqObser) From {New BLCheckListConfiqObser With {.ColumnName = "Note"}}
        Assert.Equal(1L, Run(Function(c) c.InsertServiceConfiqObsColumns(child, columns)))
        Assert.Equal("Note", Run(Function(c) c.GetServiceConfiqObsColumns(child)).Single().ColumnName)
        Assert.Equal(0L, Run(Function(c) c.InsertServiceConfiqObsColumns(99, columns)))
        Assert.False(Run(Function(c) c.UpdateSortOrder(7, root, child, "inside")))
        ' Moving child before root also takes it to root's level, so the top-level order becomes
        ' child then root; the inside move onto the leaf is expected to fail.
        Assert.True(Run(Function(c) c.UpdateSortOrder(7, child, root, "before")))
        Assert.Equal({child, root}, Run(Function(c) c.GetAllChildsForParent(0)).Select(Function(n) n.ID))
        Assert.True(Run(Function(c) c.GenerateDuplicateRecords(child, 7, False)))
        Assert.True(Run(Function(c) c.DeleteConfiqurationList(child, "admin")))
        ' The duplicate received the next id, child + 1, and keeps child's place ahead of root
        ' after the original is deleted.
        Assert.Equal({child + 1, root}, Run(Function(c) c.GetConfiqurationList(7, 0)).Select(Function(n) n.ID))
        Assert.False(Run(Function(c) c.DeleteConfiqurationList(child, "admin")))
        Assert.Equal(0L, Add(7, 99, "Orphan"))
    End Sub

    <Fact>
    Public Sub TemplateChecklist_CopiedThenUpdated()
        PI.Data.DataHelper.Execute("INSERT INTO Checklist (checklistId) VALUES (1), (2)")
        Dim root = Add(1, 0, "Floor")
        Add(1, root, "Clean?")
        Assert.True(Run(Function(c) c.InsertNewServiceCheckListNodes(1, 2, False, Nothing)))
        Assert.False(Run(Function(c) c.IsUpdateAvailableTemplateChecklist(2)).IsUpdateAvailable)
        Dim added As New List(Of Long) From {Add(1, root, "Dry?")}
        Assert.True(Run(Function(c) c.IsUpdateAvailableTemplateChecklist(2)).IsUpdateAvailable)
        Assert.True(Run(Function(c) c.UpdateCheckListFromTemplateChecklist(1, 2, added)))
        Dim copy = Run(Function(c) c.GetConfiqurationList(2, 0))
        ' The node added to the template reappears in the copy under the copy's first node, the
        ' copied root.
        Assert.Equal(copy(0).ID, copy.Single(Function(n) n.Description = "Dry?").ParentId)
        ' Nothing new is left to bring over, so the repeated update returns False.
        Assert.False(Run(Function(c) c.UpdateCheckListFromTemplateChecklist(1, 2, added)))
        Assert.Null(Run(Function(c) c.IsUpdateAvailableTemplateChecklist(1)))
    End Sub

    <Fact>
    Public Sub DoWork_IsCallable()
        ' DoWork is a Sub, so a multi-line lambda calls it and returns True to give Run a value.
        Assert.True(Run(Function(c)
                            c.DoWork()
                            Return True
                        End Function))
    End Sub
End Class
