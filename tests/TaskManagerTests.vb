Imports PI.Business
Imports PI.Entity
Imports TaskManager

''' <summary>
''' Exercises the task manager service through a shared Harness, with every call made via Run so
''' that the current harness token applies. The constructor logs in and seeds one inspection chain,
''' then tests call service operations and check the returned objects, JSON text or the row totals
''' written back into count, and Dispose releases the harness. The NewTask and Note helpers tie
''' every task to the seeded answer 10 and schedule 6, so saves, reads, deletes and listings all
''' work on the same seeded records. Tests later clear harness.Token to check that calls are
''' refused.
''' </summary>
Public Class TaskManagerTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Listing calls write their total rows into count through the argument, and
    ''' SaveTaskManagerList writes its failure text into errorMessage, so read either right after
    ''' the call that set it.
    ''' </summary>
    Private count As Integer, errorMessage As String

    ''' Inspection 6 (product 5) of object 4 of entity 3; answer 10 is a non-conformity.
    Public Sub New()
        ' Login gives the harness a valid token; tests that later set Token to Nothing rely on
        ' this to check the refused path.
        harness.Login()
        ' Beyond the chain described above, this adds question 8 'Door', execution 9 and a
        ' notification setting for product 5. It also adds a lookup mapping status 'O' to 'Open'
        ' and a dynamic attribute 'Cost' of 40, which are the exact values the read tests assert.
        PI.Data.DataHelper.Execute("UPDATE Users SET Email = 'i@x.y'; INSERT INTO Establishment (establishmentId, entityId) VALUES (4, 3);
            INSERT INTO Schedule (scheduleId, clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, productId) VALUES (6, 1, 1, 4, 7, 1, 'INS-6', 5);
            INSERT INTO CheckListConfig (ID, Description) VALUES (8, 'Door'); INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, ID_PI_Checklist) VALUES (9, 6, 7); INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, NonConfirmation) VALUES (10, 9, 8, 'Broken');
            INSERT INTO NotificationSetting VALUES (1, 5, 0, 0, 1); INSERT INTO Lookup (Id, LookupType, ClientId, VerticalId, LanguageId, Name, Description, SubDescription) VALUES (1, 1, 1, 1, 1, '', 'Open', 'O');
            INSERT INTO DynamicAttributeConfig (ObjectTypeId, AttributeName) VALUES (2, 'Cost'); INSERT INTO DynamicAttributes (ClientId, ObjectId, AttributeName, AttributeValue) VALUES (1, 1, 'Cost', '40')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    ''' <summary>
    ''' Forwards the operation to harness.Call, which supplies the ITaskManager client for the test.
    ''' </summary>
    Private Function Run(Of T)(operation As Func(Of ITaskManager, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Status "O" matches the seeded lookup SubDescription, so listings show "Open"; a ParentId of
    ''' 0 makes a top-level task, while a task id here makes a subtask.
    ''' </summary>
    Private Function NewTask(title As String, Optional parentId As Long = 0, Optional status As String = "O") As Global.TaskManager.Task
        Return Run(Function(c) c.SaveTask(1, New Global.TaskManager.Task With {.Title = title, .ParentId = parentId, .StatusType = status, .ID_PI_ChecklistExecutionDetails = 10, .AgendamentorId_CH_tblAgendamentor = 6}))
    End Function

    ''' <summary>
    ''' Returns the new note's id; an empty image means no picture, while a non-empty string is sent
    ''' as image data.
    ''' </summary>
    Private Function Note(taskId As Long, text As String, Optional image As String = "") As Long
        Return Run(Function(c) c.SaveTaskDetail(1, New TaskDetails With {.ID_TM_Task = taskId, .Description = text}, image))
    End Function

    ''' <summary>
    ''' Runs a JSON-returning listing, asserts the text appears (an empty text always matches) and
    ''' returns the count the call wrote, e.g. 0 for an unknown schedule.
    ''' </summary>
    Private Function Listed(text As String, operation As Func(Of ITaskManager, String)) As Integer
        Dim json = Run(operation)
        Assert.True(json.Contains(text), json)
        Return count
    End Function

    <Fact>
    Sub CreateAndUpdateTasks()
        ' Sent mail shows up as files in this directory, so the file count is taken before an
        ' action and compared after it.
        Dim mails = Directory.CreateDirectory("/tmp/teltatra-test-mail"), mailCount = mails.GetFiles().Length
        ' Saving with image data stores a file named by ImageId under Files/TaskManager and, with
        ' the seeded notification setting, sends exactly one mail.
        Dim task = Run(Function(c) c.SaveTaskManager(1, New Global.TaskManager.Task With {.Title = "Fix", .StatusType = "O", .AgendamentorId_CH_tblAgendamentor = 6}, New TaskDetails With {.Description = "Seen"}, "AQID"))
        Assert.True(File.Exists(harness.DataDirectory & "/Files/TaskManager/" & task.TaskDetails.ImageId))
        Assert.Equal(mailCount + 1, mails.GetFiles().Length)
        task.Title = "Paint"
        ' Two details come back: "Seen" from the first save plus the new "Done".
        Assert.Equal(2, Run(Function(c) c.SaveTaskList(1, task, New List(Of TaskDetails) From {New TaskDetails With {.Description = "Done"}})).lstTaskDetails.Count)
        Assert.Equal("Paint", Run(Function(c) c.SaveTask(1, task)).Title)
        ' With Inspector set to 3, the two saves below together add one mail: the save keeping
        ' status "O" and the save closing the task with "C".
        PI.Data.DataHelper.Execute("UPDATE NotificationSetting SET Inspector = 3")
        mailCount = mails.GetFiles().Length
        Run(Function(c) c.SaveTaskManager(1, task, New TaskDetails With {.Description = "Again"}, ""))
        task.StatusType = "C"
        Run(Function(c) c.SaveTaskManager(1, task, New TaskDetails With {.Description = "Shut"}, ""))
        Assert.Equal(mailCount + 1, mails.GetFiles().Length)
        ' An unknown id makes SaveTask return Nothing instead of inserting a new task.
        task.ID = 99
        Assert.Null(Run(Function(c) c.SaveTask(1, task)))
        ' Fields arrive as key/value pairs; "dueDate" is parsed into DueDate, so month 2 comes
        ' back, while an unknown key makes the call return Nothing and name the key in
        ' errorMessage.
        Dim pairs As New List(Of CustomDictionary) From {New CustomDictionary With {.Key = "dueDate", .Value = "2026-02-01"}}
        Assert.Equal(2, Run(Function(c) c.SaveTaskManagerList(1, 1, 1, 1, 10, 6, pairs, Nothing, errorMessage)).DueDate.Value.Month)
        pairs(0).Key = "Hue"
        Assert.Null(Run(Function(c) c.SaveTaskManagerList(1, 1, 1, 1, 10, 6, pairs, Nothing, errorMessage)))
        Assert.Equal("Unknown task fields: Hue", errorMessage)
        ' Without a token the service throws a FaultException whose message is "Authentication
        ' Failed".
        harness.Token = Nothing
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.SaveTask(1, task))).Message)
    End Sub

    <Fact>
    Sub WriteTaskDetails()
        Dim taskId = NewTask("Fix").ID, noteId = Note(taskId, "Note")
        Assert.True(Run(Function(c) c.SaveTaskDetailList(1, New List(Of TaskDetails) From {New TaskDetails With {.ID_TM_Task = taskId, .Description = "Two"}})))
        ' Updating an existing note returns its own id.
        Assert.Equal(CInt(noteId), Run(Function(c) c.SaveOrUpdateTaskManagerDetails(New TaskDetails With {.ID = noteId, .ID_TM_Task = taskId, .Description = "Edit"}, "")))
        ' A detail with ParentId and image data is attached to that note as an image, which is why
        ' notes(0).lstImages has one entry.
        Assert.True(Run(Function(c) c.SaveTaskDetails(New TaskDetails With {.ID_TM_Task = taskId, .ParentId = noteId, .imageData = "AQID"})))
        Dim notes = Run(Function(c) c.GetAllTaskDetails(CInt(taskId)))
        Assert.Equal({"Edit", "Two", "1"}, {notes(0).Description, notes(1).Description, notes(0).lstImages.Count & ""})
        ' An update for the unknown id 99 returns 0.
        Assert.Equal(0, Run(Function(c) c.SaveOrUpdateTaskManagerDetails(New TaskDetails With {.ID = 99, .Description = "?"}, "")))
    End Sub

    <Fact>
    Sub ReadOneTask()
        Dim taskId = NewTask("Fix").ID
        Note(taskId, "Note", "AQID")
        ' Looks the task up through answer 10, the only answer tasks here are linked to.
        Assert.Equal("Fix", Run(Function(c) c.GetTaskManager(1, 1, 10)).Title)
        Assert.StartsWith("file://", Run(Function(c) c.GetTaskById(0, taskId, 0)).TaskDetails.ImagePath)
        ' Gathers the lookup status, the task's note, the checklist question and the seeded 'Cost'
        ' attribute into one result.
        Dim info = Run(Function(c) c.GetTaskInfoByID(1, 1, 1, 2, taskId, 0, 0, 1))
        Assert.Equal({"Open", "Note", "Door", "40"}, {info.StatusDescription, info.TaskDetails.Description, info.Question, info.lstAttributes.Single().Value})
        ' Gives one header row per question, with the number of tasks on it.
        Dim header = Run(Function(c) c.GetTaskManagerHeader(1, 1, 0, 10)).Single()
        Assert.Equal({"Door", "1"}, {header.Question, header.TaskCount & ""})
        harness.Token = Nothing
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.GetTaskById(0, taskId, 0))).Message)
    End Sub

    <Fact>
    Sub ReadTaskDetails()
        Dim taskId = NewTask("Fix").ID, noteId = Note(taskId, "Note")
        Assert.Equal("Note", Run(Function(c) c.GetTaskDetailsById(noteId)).Description)
        Assert.Null(Run(Function(c) c.GetTaskDetailsById(99)))
        ' Returns the note with its task title and the schedule code joined in.
        Dim projectNote = Run(Function(c) c.GetProjectTaskDetailsById(3)).Single()
        Assert.Equal({"Fix", "INS-6"}, {projectNote.TaskTitle, projectNote.ScheduleCode})
    End Sub

    <Fact>
    Sub DeleteTasksAndDetails()
        Dim taskId = NewTask("Fix").ID, subTaskId = NewTask("Step", taskId).ID, noteId = Note(taskId, "Note")
        ' Runs the same delete twice: the first call removes something and returns True, the
        ' second finds nothing and returns False.
        Dim twice = Function(delete As Func(Of ITaskManager, Boolean)) {Run(delete), Run(delete)}
        Assert.Equal({True, False}, twice(Function(c) c.DeleteTaskDetailById(1, noteId)))
        Note(taskId, "Again")
        ' Deletes every note of the task, so the second call finds none.
        Assert.Equal({True, False}, twice(Function(c) c.DeleteTaskDetail(1, taskId)))
        ' Removing the parent also removes its subtask, so reading the subtask gives Nothing.
        Assert.True(Run(Function(c) c.DeleteTaskById(taskId)))
        Assert.Null(Run(Function(c) c.GetTaskById(0, subTaskId, 0)))
        NewTask("Other")
        ' Deletes the tasks on answer 10 ("Fix" and "Other").
        Assert.Equal({True, False}, twice(Function(c) c.DeleteTaskManager(1, 10)))
    End Sub

    <Fact>
    Sub TaskListsBySchedule()
        NewTask("Fix") : NewTask("Paint")
        Assert.Equal(2, Run(Function(c) c.GetListTaskManager(1, 1, 6)).Count)
        ' The search "paint" matches "Paint" regardless of case.
        Assert.Equal("Open", Run(Function(c) c.GetTaskListByScheduleId(1, 1, 1, 6, 0, "paint", 10, 1, count)).Single().StatusDescription)
        ' With page size 1 sorted by Title, page 1 holds "Fix" while count is 2, giving "Fix2".
        Assert.Equal("Fix2", Run(Function(c) c.GetAllTaskManagerListPaging(1, 1, 6, "", 1, 1, "Title", count)).Single().Title & count)
        ' Expected {1, 1, 2, 0}: "pa" matches only Paint, the multi-schedule list finds both tasks
        ' on 6 and none on 99, and schedule 99 alone is empty.
        Assert.Equal({1, 1, 2, 0}, {Listed("Paint", Function(c) c.GetAllTaskManagerListByScheduleId(1, 1, 6, "pa", 1, 10, Nothing, count)),
            Listed("Paint", Function(c) c.GetAllTaskManagerListPagingIPAD(1, 1, 6, "pa", 1, 10, Nothing, count)),
            Listed("Fix", Function(c) c.GetAllScheduleTaskManagerListPagingIPAD(1, 1, New List(Of Integer) From {6, 99}, "", 1, 10, Nothing, count)),
            Listed("", Function(c) c.GetAllTaskManagerListByScheduleId(1, 1, 99, "", 1, 10, Nothing, count))})
    End Sub

    <Fact>
    Sub SubTaskLists()
        Dim parentId = NewTask("Fix").ID
        NewTask("Buy", parentId) : NewTask("Fit", parentId)
        Assert.Equal("Fit", Run(Function(c) c.GetAllSubTasksListPaging(1, 1, parentId, "fit", 1, 10, Nothing, count)).Single().Title)
        ' Unsorted page 2 of size 1 holds "Fit"; sorting by "Title DESC" puts "Fit" on page 1;
        ' count is 2 both times.
        Assert.Equal(2, Listed("Fit", Function(c) c.GetAllSubTasksListPagingFO(1, 1, parentId, "", 2, 1, Nothing, count)))
        Assert.Equal(2, Listed("Fit", Function(c) c.GetAllSubTasksListPagingFO(1, 1, parentId, "", 1, 1, "Title DESC", count)))
    End Sub

    <Fact>
    Sub FilteredTaskListings()
        NewTask("Fix") : NewTask("Paint", status:="C")
        ' Expected {2, 0, 1, 1, 0, 2}: filter taskStatus "C" keeps only Paint, search "fi" keeps
        ' only Fix, and adding the date "2020-01-01" leaves none.
        Assert.Equal({2, 0, 1, 1, 0, 2}, {Listed("Fix", Function(c) c.GetAllTaskManagerList(1, 1, 1, 1, 3, 4, 6, "", "", "", 10, 1, Nothing, count)),
            Listed("", Function(c) c.GetAllTaskManagerList(1, 1, 1, 2, 0, 0, 0, "", "", "", 10, 1, Nothing, count)),
            Listed("Paint", Function(c) c.GetAllTaskManagerLists(1, 1, 1, 1, 0, 0, 0, 10, 1, Nothing, count, New BaseFilters With {.taskStatus = "C"})),
            Listed("Fix", Function(c) c.GetAllTaskManagerListBO(1, 1, 1, 2, 3, 0, 0, "fi", "", "", 10, 1, Nothing, count)),
            Listed("", Function(c) c.GetAllTaskManagerListBO(1, 1, 1, 2, 3, 0, 0, "fi", "", "2020-01-01", 10, 1, Nothing, count)),
            Listed("Paint", Function(c) c.GetAllTaskManagerListCP(1, 1, 1, 1, "3,8", "4", 0, "", "", "", 10, 1, Nothing, count))})
    End Sub

    <Fact>
    Sub EntityAndProjectTaskLists()
        NewTask("Fix")
        ' This task has no answer or schedule and is attached directly to entity 3 and product 5.
        Run(Function(c) c.SaveTask(1, New Global.TaskManager.Task With {.Title = "Audit", .EntityId = 3, .ProductId = 5}))
        ' Entity 3 with product 5 lists both Fix, reached through schedule 6, and Audit, while
        ' product 8 lists none.
        Assert.Equal({2, 0, 1}, {Listed("Audit", Function(c) c.GetEntityTaskManagerList(1, 1, 3, 5, "", 1, 10, Nothing, count, 0)),
            Listed("", Function(c) c.GetEntityTaskManagerList(1, 1, 3, 8, "", 1, 10, Nothing, count, 0)),
            Listed("Fix", Function(c) c.GetTaskListbyProjectId(1, 1, 1, 1, 3, 10, 1, New BaseFilters With {.commonFilter = "fi"}, count))})
    End Sub

    <Fact>
    Sub OpenNonConformities()
        Dim filters As New BaseFilters With {.commonFilter = "broken"}
        ' The seeded 'Broken' answer is listed as an open non-conformity under "Door" while no
        ' task is attached to it.
        Assert.Equal(1, Listed("Door", Function(c) c.GetAllOpenNCLists(1, 1, 1, 1, 7, 4, 5, 10, 1, Nothing, count, filters)))
        NewTask("Fix", status:="C")
        ' Once a closed task is attached to answer 10, the non-conformity is no longer listed.
        Assert.Equal(0, Listed("", Function(c) c.GetAllOpenNCLists(1, 1, 1, 1, 7, 4, 5, 10, 1, Nothing, count, filters)))
    End Sub
End Class
