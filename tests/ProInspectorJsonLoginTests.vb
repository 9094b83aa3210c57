Imports PI.Data

''' <summary>
''' Each test gets a fresh login and the fixed-ID seed below, so the tests can refer to rows by the
''' IDs given in the constructor comment.
''' </summary>
Public Class ProInspectorJsonLoginTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Shared ByRef targets for the service's output parameters; message and errorCode hold
    ''' whatever the last call wrote.
    ''' </summary>
    Private count As Integer, total As Long, errorCode As Long, executionId As Long, message As String

    ''' Inspection 6 of object 4, checklist 7: question 8, answers 9 (given: row 13, execution 5; table column 11) and 10.
    Public Sub New()
        harness.Login()
        ' Schedule 12 has no inspector and an empty code, which makes it the only unscheduled
        ' project; schedule 6 is the assigned inspection INS-6.
        DataHelper.Execute("INSERT INTO Establishment (establishmentId, establishmentCode) VALUES (4, 'OBJ-4');
            INSERT INTO Schedule (scheduleId, clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, productId) VALUES (6, 1, 1, 4, 7, 1, 'INS-6', 5), (12, 1, 1, 4, 7, NULL, '', 5);
            INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId, Description) VALUES (8, 7, 0, 'Door'), (9, 7, 8, 'Yes'), (10, 7, 8, 'No'); INSERT INTO CheckListConfiqObser VALUES (11, 9, 'Width', 1);
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (5, 6); INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale) VALUES (13, 5, 9, 3);
            INSERT INTO Scale (ScaleValue) VALUES (5); INSERT INTO CascadingDropdown (ID, Description) VALUES (1, 'Red'), (2, 'Big'); INSERT INTO Documents (ProductId) VALUES (5); INSERT INTO ReportTemplate (ProductId) VALUES (5)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Saves an answer on schedule 6 for user 1 and returns the execution-detail ID. executionId
    ''' and errorCode receive the call's outputs.
    ''' </summary>
    Private Function Answer(questionId As Long, observations As String) As Long
        Return Run(Function(c) c.SaveExecution(6, 1, questionId, observations, 0, "", 0, "", "", 1, executionId, errorCode))
    End Function

    <Fact>
    Public Sub Login()
        ' The device ID carries a push identifier after "#", which the assertion below expects to
        ' find stored for the device.
        Dim employee = Run(Function(c) c.GetValidEmployeeDetail("admin", "admin", "pad#push", "iPad", "1.0", "0")).Single()
        ' The expected value is "admin", then a token length of 36, then IsLoggedIn 1 concatenated
        ' with the stored notification ID "push".
        Assert.Equal("admin361push", employee.dbUserName & employee.UserToken.Length & DataHelper.Scalar("SELECT IsLoggedIn || NotificationDeviceId FROM Device, Users"))
        ' A wrong password returns Nothing rather than an empty list.
        Assert.Null(Run(Function(c) c.GetValidEmployeeDetail("admin", "wrong", "pad", "iPad", "1.0", "0")))
        ' With "-1" as the last argument, valid credentials give an empty list rather than
        ' Nothing.
        Assert.Empty(Run(Function(c) c.GetValidEmployeeDetail("admin", "admin", "pad", "iPad", "1.0", "-1")))
    End Sub

    <Fact>
    Public Sub AgendaInspectionAndStatus()
        ' The search text "INS" matches schedule code INS-6, which sits on object OBJ-4.
        Assert.Equal("OBJ-4", Run(Function(c) c.GetScheduledProjectsWithPaging(1, "", Nothing, Nothing, 0, 5, count, "INS", 5, 0)).Single().ObjectCode)
        Assert.Single(Run(Function(c) c.GetScheduledProjectsUsingObjectCode(1, "OBJ-4", 0, "", Nothing, Nothing, 0, 5, count, 0)))
        Assert.Single(Run(Function(c) c.GetGroupUsersScheduledListWithPaging(1, "", Nothing, Nothing, 0, 5, "", 0, 0, 0, count, 0, 0)))
        Assert.True(Run(Function(c) c.GetProjectListPagingData(1, 1, 1, 1, "", Nothing, Nothing, 0, 0, 0, 0, 1, 5, count)).Contains("INS-6"))
        ' After schedule 6 is completed, the status-filtered agenda below is expected to be empty.
        DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE scheduleId = 6")
        Assert.Empty(Run(Function(c) c.GetScheduledProjectsWithPagingOnStatus(1, "", Nothing, Nothing, 0, 5, count, "", 0, 0, 0, 0, 0)))
        ' Only schedule 12 has no inspector, so it is the single unscheduled project.
        Assert.Equal(12L, Run(Function(c) c.GetUnScheduledProjectsWithPaging(1, "", Nothing, Nothing, 0, 5, count, "")).Single().ScheduleId)
        Assert.Equal("INS-6 4", Run(Function(c) c.GetInspectionDetails(6)).Select(Function(row) row.dbScheduleCode & " " & row.dbObjectID).Single())
        Assert.Empty(Run(Function(c) c.GetInspectionDetails(99)))
        ' The same status update succeeds when the last argument is 1 and fails when it is 2.
        Assert.Equal({True, False}, {Run(Function(c) c.UpdateStatusInformation(6, 2, 1, 1)), Run(Function(c) c.UpdateStatusInformation(6, 2, 1, 2))})
    End Sub

    <Fact>
    Public Sub ChecklistConfiguration()
        ' The first configuration returned for schedule 6 carries the seeded answer 9 as its
        ' execution; total comes back as 3.
        Assert.Equal(9L, Run(Function(c) c.GetChecklistConfigurations(7, 6, 2, 1, total)).First().Execution.ID_PI_ChecklistConfiguration)
        Assert.Equal({"Yes"}, Run(Function(c) c.GetQuestionAnswers_Paging(7, 6, 5, 0)).Select(Function(row) row.Answer))
        Dim configured = 0L, executed = 0L
        ' Fills configured and executed through ByRef; the expected values are 10 and 3.
        Run(Function(c) c.GetScaleValues(0, 6, configured, executed))
        Assert.Equal({3L, 10L, 3L}, {total, configured, executed})
    End Sub

    <Fact>
    Public Sub Answers()
        ' Answering 9 again returns the existing detail row 13 instead of inserting a new one.
        Assert.Equal(13L, Answer(9, "a %26 b"))
        ' The percent-encoded "%26" is stored and read back as "&".
        Assert.Equal("a & b", Run(Function(c) c.GetExecutionDetailsdata(13)).Observations)
        ' Repeat order 2 produces a separate detail row for answer 10; the cascading IDs "1,2" map
        ' to the seeded descriptions.
        Dim tagCount = 0, repeated = Run(Function(c) c.SaveExecutionV3(6, 1, 10, "", 0, "", 0, "", "", tagCount, executionId, errorCode, ID_CascadingDropDownValues:="1,2", RepeatOrder:=2))
        Assert.Equal("Red,Big", Run(Function(c) c.GetCascadingValuesByExecutionID(repeated)))
        Dim answers = {New ExecutionDetailsList With {.ScheduleId = 6, .AnswerId = 10, .RepeatOrder = 2}}.ToList()
        ' Saving the same schedule, answer and repeat order through the list call returns the ID
        ' already created above.
        Assert.Equal(repeated, Run(Function(c) c.SaveExecutionList(1, answers)).Single().ExecutionDetailsId)
        Run(Function(c) c.SaveExecutionDetailsList(1, answers))
        ' Schedule 6 now has row 13 and the repeated row.
        Assert.Equal(2, Run(Function(c) c.GetExecutionDetailsByScheduleID(6)).Count)
        ' Array elements are evaluated in order, so errorCode is read after the call: unknown
        ' question 99 returns 0 and sets error code 1.
        Assert.Equal({0L, 1L}, {Answer(99, ""), errorCode})
    End Sub

    <Fact>
    Public Sub ObservationTable()
        Assert.Equal("Width", Run(Function(c) c.GetTableColumns(9)).Single().dbColumnName)
        ' Two cells in column 11, on rows 1 and 2, with texts "w1" and "w2".
        Dim cells = {1, 2}.Select(Function(row) New BLCheckListExeObservation With {.dbColumnId = 11, .dbRowNumber = row, .dbObservationText = "w" & row}).ToList()
        Assert.True(Run(Function(c) c.InsertTableData(cells, 13)))
        Assert.True(Run(Function(c) c.DeleteTableData_row(13, 1)))
        ' Deleting row 1 moves the remaining cell "w2" up to row 1.
        Assert.Equal(1L, Run(Function(c) c.GetTableData(13)).Single(Function(cell) cell.dbObservationText = "w2").dbRowNumber)
        Assert.True(Run(Function(c) c.DeleteTableDataByRow(13, 1)))
        ' The second delete of row 1 finds nothing and returns False.
        Assert.False(Run(Function(c) c.DeleteTableDataByRow(13, 1)))
    End Sub

    <Fact>
    Public Sub ReportRecordsAndMail()
        Run(Function(c) c.SaveReportAndDocumentDetails(1, 9, 13))
        Run(Function(c) c.SaveReportAndDocumentDetails(1, 9, 13))
        ' Adds the ExecDocumentPresent count to the ExecReportTemplate count; after two identical
        ' saves the combined total is 2.
        Assert.Equal(2L, DataHelper.Scalar("SELECT (SELECT count(*) FROM ExecDocumentPresent) + count(*) FROM ExecReportTemplate"))
        Assert.True(Run(Function(c) c.DeleteReportAndDocumentDetails(13)))
        ' A unique value, so the written mail can be found by searching file contents.
        Dim url = Guid.NewGuid().ToString()
        Assert.True(Run(Function(c) c.EmailReport(1, "Ann", "to@x.y", "", url, 5, message)))
        ' Mail is expected to be written as files under this directory rather than sent.
        Assert.True(Directory.GetFiles("/tmp/teltatra-test-mail").Any(Function(mail) File.ReadAllText(mail).Contains(url)))
        ' With product 99 the call returns False and sets message to "4".
        Assert.Equal("False4", Run(Function(c) c.EmailReport(1, "Ann", "to@x.y", "", url, 99, message)) & message)
    End Sub

    <Fact>
    Public Sub PostalCodes()
        DataHelper.Execute("INSERT INTO PostalCode (Code) VALUES ('1000'), ('1001'), ('2000')")
        ' The prefix "10" matches 1000 and 1001, so count is 2, while the page returned holds only
        ' 1001.
        Assert.Equal("1001 2", Run(Function(c) c.GetAllPostalCode("10", 1, 5, count)).Single().Code & " " & count)
    End Sub
End Class
