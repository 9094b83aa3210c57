Imports PI.Data

Public Class ChecklistResultTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    Public Sub New()
        ' Two question nodes and one execution whose details carry Scale 3 and 4; the recalculated
        ' totals below rest on these rows.
        DataHelper.Execute("INSERT INTO CheckListConfig (ID, Description) VALUES (1, 'Floor'), (2, 'Walls'); INSERT INTO ChecklistExecution (ID) VALUES (1); " &
                           "INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale) VALUES (1, 1, 1, 3), (2, 1, 2, 4)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IChecklistProcess, T)) As T
        Return harness.Call(operation)
    End Function

    <Fact>
    Public Sub ExecutionImages()
        Dim image As New BLCheckListExeImages With {.dbID_PI_ChecklistExecutionDetails = 2, .dbImageName = "a.jpg"}
        Dim count = Run(Function(c) c.InsertChecklistImages(image))
        image.dbID = Run(Function(c) c.InsertChecklistImages(image))
        ' count starts as the id returned by the first insert and is then handed to the paging
        ' call; the assertion needs the row's dbID to equal the second id minus count plus 2, so
        ' with count at 2 the row is the second image itself.
        Assert.Equal(image.dbID, Run(Function(c) c.GetCheckListImagePagingData(1, 2, 1, count, ".jpg")).Single().dbID + count - 2)
        Assert.Equal(image.dbID, Run(Function(c) c.UpdateCheckListImage(image)))
        Assert.Equal(1L, Run(Function(c) c.DeleteChecklistExeImage(image.dbID)))
        ' After the delete the row is gone and the update returns 0.
        Assert.Equal(0L, Run(Function(c) c.UpdateCheckListImage(image)))
    End Sub

    <Fact>
    Public Sub Observations()
        DataHelper.Execute("INSERT INTO CheckListConfiqObser (ID, ID_PI_ChecklistConfiguration, ColumnName) VALUES (5, 1, 'Room'), (6, 1, 'Note')")
        Dim cells = Run(Function(c) c.GetObservationColumnsForExecution(1, Nothing))
        ' The cells come from the two columns seeded for node 1 and are read back in seed order.
        Assert.True(Run(Function(c) c.InsertCheckListExecutionObservationDetails(cells, 1)))
        Assert.Equal({"Room", "Note"}, Run(Function(c) c.GetCheckListExecutionObservationData(1, 0)).Select(Function(o) o.dbColumnName))
        Assert.True(Run(Function(c) c.DeleteCheckListExecutionObservation(1, 0)))
        Assert.True(Run(Function(c) c.InsertChecklistExecutionCompanyHistory({New BLCheckListExeCmpHistory With {.dbExecutionId = 1}}.ToList())))
        Dim history = Run(Function(c) c.GetCompanyhistoryInfo(1, 0))
        Assert.True(Run(Function(c) c.DeleteChecklistExecutionCompanyHistory(1, history.Single().dbID)))
        ' history still carries the dbID of the row just deleted, and inserting it again is
        ' expected to fail.
        Assert.False(Run(Function(c) c.InsertChecklistExecutionCompanyHistory(history)))
    End Sub

    <Fact>
    Public Sub DefectsWithImages()
        DataHelper.Execute("INSERT INTO Establishment (establishmentId, entityId) VALUES (4, 3)")
        Dim defect As New BLDefects With {.ProjectId = 3, .ProjectObjectId = 9, .Description = "Leak"}
        ' Object 9 is not seeded, so the entry is refused with 0; object 4 belongs to entity 3,
        ' the defect's project, and saves.
        Assert.Equal(0L, Run(Function(c) c.InsertDefectsEntry(defect)))
        defect.ProjectObjectId = 4
        defect.DefectsId = Run(Function(c) c.InsertDefectsEntry(defect))
        Assert.Equal(defect.DefectsId, Run(Function(c) c.UpdateDefectsEntry(defect)))
        Assert.Equal("Leak", Run(Function(c) c.GetDefectsPagingData(3, 0)).Single().Description)
        Assert.Equal(1L, Run(Function(c) c.DeleteDefects(defect.DefectsId)))
        Assert.Equal(0L, Run(Function(c) c.UpdateDefectsEntry(defect)))
    End Sub

    <Fact>
    Public Sub ExecutionResults()
        Dim result As New BLChecklistExecutionResult With {.ExecutionId = 9, .Observation = "Good"}
        ' Execution 9 does not exist, so nothing is stored.
        Assert.Equal(0L, Run(Function(c) c.InsertChecklistExecutionResult(result)))
        result.ExecutionId = 1
        Dim id = Run(Function(c) c.InsertChecklistExecutionResult(result))
        Assert.Equal("Good", Run(Function(c) c.GetChecklistExecutionResult(1)).Single().Observation)
        result = Run(Function(c) c.ReCalculateChecklistValues(1))
        ' Both details count as executed questions and their scales add up, 3 + 4 = 7, under the
        ' result id just inserted.
        Assert.Equal($"{id} 2 7", $"{result.ID} {result.ExecutedQuestionCount} {result.TotalScore}")
        Assert.Equal(1L, Run(Function(c) c.InsertAndUpdateResultview({New BLCheckListExeResult With {.dbDetailsId = 2, .dbResultText = "OK"}}.ToList())))
        Dim count As Integer, view = Run(Function(c) c.CheckListDAQExecutionDetailsReportGeneration(1, 2, 1, count, "l")).Single()
        ' count reports 2 rows while only the Walls row, which holds the OK result, is returned.
        Assert.Equal("Walls OK 2", $"{view.Description} {view.dbResultText} {count}")
        ' Both calls run inside one lambda: the saved observation's id goes straight to the
        ' delete.
        Assert.True(Run(Function(c) c.DeleteCheckListResultObservation(c.SaveCheckListResultObservation(New BLCheckListExeResultObser With {.dbResultId = id}))))
        Assert.True(Run(Function(c) c.DeleteChecklistExecutionResult(1)))
        ' Once the results of execution 1 are deleted, updating the recalculated result returns 0.
        Assert.Equal(0L, Run(Function(c) c.UpdateChecklistExecutionResult(result)))
    End Sub
End Class
