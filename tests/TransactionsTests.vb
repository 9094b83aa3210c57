Imports PI.Entity.Transactions

''' <summary>
''' Exercises the transactions service through a Harness: most tests log in, create an entity, an
''' object under it and a quick inspection on that object, each step using the id from the previous
''' ServiceResult. Records are then read back through the service or, for invoices, straight from
''' the database. Refusals come back as a ServiceResult with status False and a message rather than
''' as exceptions, including a bad token, which also writes nothing.
''' </summary>
Public Class TransactionsTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    Private Function Run(Of T)(operation As Func(Of ITransactions, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' The entity name is derived from the code, so "E1" gives "Acme E1"; the email is fixed.
    ''' </summary>
    Private Function SaveEntity(code As String) As ServiceResult
        Return Run(Function(c) c.SaveEntity(1, 1, 1, 1, New Entity With {.entityCode = code, .entityName = "Acme " & code, .email = "a@b.c"}))
    End Function

    Private Function SaveObject(entityId As Long, code As String) As ServiceResult
        Return Run(Function(c) c.SaveObject(1, 1, 1, 1, New Establishment With {.entityId = entityId, .establishmentCode = code, .establishmentName = "Shop " & code}))
    End Function

    Private Function SaveInspection(establishmentId As Long) As ServiceResult
        ' Books checklist 7 for inspector 1 at a fixed time, which the read-back test compares
        ' exactly.
        Return Run(Function(c) c.SaveQuickInspection(1, 1, 1, 1, New InspectionDetails With {.establishmentId = establishmentId, .checklistId = 7, .inspectorId = 1, .scheduleCode = "INS-1", .scheduleDate = New DateTime(2026, 12, 20, 9, 30, 0)}))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub Login_GivesTokenOnlyForRightPassword()
        ' A wrong password, an unknown user and an empty password all return an empty string
        ' instead of a token.
        Assert.Equal(String.Empty, Run(Function(c) c.UserLoginGenerateToken("admin", "wrong")))
        Assert.Equal(String.Empty, Run(Function(c) c.UserLoginGenerateToken("nobody", "admin")))
        Assert.Equal(String.Empty, Run(Function(c) c.UserLoginGenerateToken("admin", "")))
        harness.Login()
        ' A successful login stores a token that parses as a GUID.
        Assert.True(Guid.TryParse(harness.Token, Nothing))
    End Sub

    <Fact>
    Public Sub SaveEntity_ThenReadBackById()
        harness.Login()
        Dim result = SaveEntity("E1")
        Assert.True(result.status, result.message)
        Dim entity = Run(Function(c) c.GetEntityDetailsById(result.id))
        Assert.Equal("Acme E1", entity.entityName)
        Assert.Equal("a@b.c", entity.email)
    End Sub

    <Fact>
    Public Sub SaveEntity_RefusesDuplicateCodeAndUpdatesById()
        harness.Login()
        Dim first = SaveEntity("E1")
        Assert.Equal("Entity code already exists", SaveEntity("E1").message)
        ' Passing an existing entityId updates that entity in place, even when the code repeats.
        Dim update = Run(Function(c) c.SaveEntity(1, 1, 1, 1, New Entity With {.entityId = first.id, .entityCode = "E1", .entityName = "Renamed"}))
        Assert.True(update.status, update.message)
        Assert.Equal("Renamed", Run(Function(c) c.GetEntityDetailsById(first.id)).entityName)
        ' An entityId that does not exist makes the save fail rather than insert.
        Assert.False(Run(Function(c) c.SaveEntity(1, 1, 1, 1, New Entity With {.entityId = 99, .entityCode = "E9"})).status)
    End Sub

    <Fact>
    Public Sub SaveObject_ThenReadBackById()
        harness.Login()
        Dim entityId = SaveEntity("E1").id
        Dim result = SaveObject(entityId, "O1")
        Assert.True(result.status, result.message)
        Dim establishment = Run(Function(c) c.GetObjectDetailsById(result.id, 1))
        Assert.Equal("Shop O1", establishment.establishmentName)
        Assert.Equal(entityId, establishment.entityId)
        ' The same object read with second argument 2 gives Nothing, so that argument limits the
        ' lookup.
        Assert.Null(Run(Function(c) c.GetObjectDetailsById(result.id, 2)))
    End Sub

    <Fact>
    Public Sub SaveObject_RefusesMissingEntityAndDuplicateCode()
        harness.Login()
        ' The entity is checked first: no entity 42 exists here, so the object is refused.
        Assert.Equal("Entity not found", SaveObject(42, "O1").message)
        Dim entityId = SaveEntity("E1").id
        SaveObject(entityId, "O1")
        Assert.Equal("Object code already exists", SaveObject(entityId, "O1").message)
    End Sub

    <Fact>
    Public Sub SaveQuickInspection_ThenReadScheduleById()
        harness.Login()
        Dim result = SaveInspection(SaveObject(SaveEntity("E1").id, "O1").id)
        Assert.True(result.status, result.message)
        Dim schedule = Run(Function(c) c.GetScheduleDetailsById(result.id, 1))
        Assert.Equal("INS-1", schedule.scheduleCode)
        Assert.Equal(7, schedule.checklistId)
        ' A new inspection starts with status "Scheduled".
        Assert.Equal("Scheduled", schedule.status)
        Assert.Equal(New DateTime(2026, 12, 20, 9, 30, 0), schedule.scheduleDate)
    End Sub

    <Fact>
    Public Sub SaveQuickInspection_RefusesMissingObject()
        harness.Login()
        Dim result = SaveInspection(5)
        Assert.False(result.status)
        Assert.Equal("Object not found", result.message)
    End Sub

    <Fact>
    Public Sub UpdateInvoiceData_WritesInvoiceOntoInspectionAndRefusesUnknownOne()
        harness.Login()
        Dim scheduleId = SaveInspection(SaveObject(SaveEntity("E1").id, "O1").id).id
        Dim response = Run(Function(c) c.UpdateInvoiceData(New List(Of InvoiceData) From {New InvoiceData With {.ScheduleId = scheduleId, .InvoiceNumber = "F-7", .InvoiceAmount = 12.5D, .InvoiceDate = New DateTime(2026, 12, 1)}}))
        Assert.True(response.Status, response.Message)
        ' The invoice is read straight from the Schedule row to show the update was written there.
        Dim stored = PI.Data.DataHelper.QueryFirst(Of InvoiceData)("SELECT scheduleId, InvoiceNumber, InvoiceAmount FROM Schedule WHERE scheduleId = ?", scheduleId)
        Assert.Equal("F-7", stored.InvoiceNumber)
        Assert.Equal(12.5D, stored.InvoiceAmount)
        ' An unknown schedule id fails the call with a message naming that id.
        response = Run(Function(c) c.UpdateInvoiceData(New List(Of InvoiceData) From {New InvoiceData With {.ScheduleId = 999, .InvoiceNumber = "F-8"}}))
        Assert.False(response.Status)
        Assert.Equal("Inspection 999 not found", response.Message)
    End Sub

    <Fact>
    Public Sub WithoutValidToken_OperationsAnswerAuthenticationFailed()
        ' A token that is not valid makes saves answer "Authentication Failed!" as a message; the
        ' read returns an entity with no name.
        harness.Token = "not-a-token"
        Assert.Equal("Authentication Failed!", SaveEntity("E1").message)
        Assert.Equal("Authentication Failed!", SaveObject(1, "O1").message)
        Assert.Equal("Authentication Failed!", SaveInspection(1).message)
        Assert.Equal("Authentication Failed!", Run(Function(c) c.UpdateInvoiceData(New List(Of InvoiceData))).Message)
        Assert.Null(Run(Function(c) c.GetEntityDetailsById(1)).entityName)
        ' No Entity row is written when authentication fails.
        Assert.Equal(0, Convert.ToInt32(PI.Data.DataHelper.Scalar("SELECT count(*) FROM Entity")))
    End Sub
End Class
