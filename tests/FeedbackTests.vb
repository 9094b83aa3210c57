Imports PI.Entity.Transactions
Imports Newtonsoft.Json.Linq

Public Class FeedbackTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    ''' An inspection INS-1 of checklist 7 ("Hygiene"), scheduled through Transactions, with the admin logged in.
    Public Sub New()
        harness.Login()
        PI.Data.DataHelper.Execute("INSERT INTO Checklist (checklistId, clientId, checklistName) VALUES (7, 1, 'Hygiene')")
        ' The client's logo becomes the imageURL that GenerateFeedback reports.
        PI.Data.DataHelper.Execute("UPDATE Client SET imageURL = 'logo.png'")
        Dim entityId = harness.Call(Of ITransactions, ServiceResult)(Function(c) c.SaveEntity(1, 1, 1, 1, New Entity With {.entityCode = "E1"})).id
        Dim objectId = harness.Call(Of ITransactions, ServiceResult)(Function(c) c.SaveObject(1, 1, 1, 1, New Establishment With {.entityId = entityId, .establishmentCode = "O1"})).id
        ' The inspection code INS-1 is what CreateFeedback and FeedbackDetails look up.
        harness.Call(Of ITransactions, ServiceResult)(Function(c) c.SaveQuickInspection(1, 1, 1, 1, New InspectionDetails With {.establishmentId = objectId, .checklistId = 7, .scheduleCode = "INS-1"}))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    ''' <summary>
    ''' Lambdas cannot capture ByRef parameters in Visual Basic, so the outputs land in locals first
    ''' and are copied to the caller's parameters afterwards; the Boolean result is dropped.
    ''' </summary>
    Private Function CreateFeedback(code As String, ByRef checklistName As String, ByRef url As String) As String
        Dim agendamentorGuid As String = Nothing, checklistId As Integer, name As String = Nothing, link As String = Nothing
        harness.Call(Of IFeedback, Boolean)(Function(c) c.CreateFeedback(code, 1, 1, agendamentorGuid, checklistId, name, link))
        checklistName = name
        url = link
        Return agendamentorGuid
    End Function

    <Fact>
    Public Sub CreateFeedback_ForInspection_GivesLinkAndChecklist()
        Dim checklistName As String = Nothing, url As String = Nothing
        Dim agendamentorGuid = CreateFeedback("INS-1", checklistName, url)
        Assert.True(Guid.TryParse(agendamentorGuid, Nothing))
        Assert.Equal("Hygiene", checklistName)
        ' The link is the feedback page with the new guid as its id query value.
        Assert.Equal("http://localhost/Feedback/?id=" & agendamentorGuid, url)
    End Sub

    <Fact>
    Public Sub CreateFeedback_ForUnknownInspection_Faults()
        ' An unknown inspection code surfaces as a FaultException carrying the message.
        Dim fault = Assert.ThrowsAny(Of FaultException)(Sub() CreateFeedback("NOPE", Nothing, Nothing))
        Assert.Equal("Inspection NOPE not found", fault.Message)
    End Sub

    <Fact>
    Public Sub SaveFeedback_ThenFeedbackDetailsListTheAnswer()
        Dim agendamentorGuid = CreateFeedback("INS-1", Nothing, Nothing)
        ' Answering through the link returns the answer id.
        Dim answerId = harness.Call(Of IFeedback, Long?)(Function(c) c.SaveFeedback(agendamentorGuid, 3, 4, 1, 7, "clean"))
        Assert.True(answerId.HasValue)
        ' FeedbackDetails for the inspection code returns a JSON array, one entry per answer.
        Dim details = JArray.Parse(harness.Call(Of IFeedback, String)(Function(c) c.FeedbackDetails("INS-1")))
        Assert.Equal(1, details.Count)
        ' Each entry carries the link guid, question id, answer id and free text as passed to
        ' SaveFeedback.
        Assert.Equal(agendamentorGuid, CStr(details(0)("agendamentorGuid")))
        Assert.Equal(3, CInt(details(0)("questionId")))
        Assert.Equal(4, CInt(details(0)("answerId")))
        Assert.Equal("clean", CStr(details(0)("freeTextValue")))
    End Sub

    <Fact>
    Public Sub SaveFeedback_ForUnknownLink_GivesNothing()
        ' A guid no link was created with gives Nothing, not a fault.
        Assert.Null(harness.Call(Of IFeedback, Long?)(Function(c) c.SaveFeedback("no-such-guid", 3, 4, 1, 7, "")))
    End Sub

    <Fact>
    Public Sub GenerateFeedback_FromPublicLink_GivesPrivateLinkWithItsOwnToken()
        Dim publicGuid = CreateFeedback("INS-1", Nothing, Nothing)
        ' Clearing the token shows GenerateFeedback runs without a login; it hands back its own
        ' token.
        harness.Token = Nothing
        Dim privateGuid As String = Nothing, checklistId As Integer, token As String = Nothing, checklistName As String = Nothing, imageURL As String = Nothing
        Dim details = JArray.Parse(harness.Call(Of IFeedback, String)(Function(c) c.GenerateFeedback(publicGuid, 0, privateGuid, checklistId, token, checklistName, imageURL)))
        Assert.NotEqual(publicGuid, privateGuid)
        Assert.Equal(7, checklistId)
        Assert.Equal("Hygiene", checklistName)
        Assert.Equal("logo.png", imageURL)
        ' The details list the public link first, then the private one.
        Assert.Equal({publicGuid, privateGuid}, details.Select(Function(d) CStr(d("agendamentorGuid"))).ToArray())
        ' The returned token is what lets SaveFeedback on the private link succeed.
        harness.Token = token
        Assert.True(harness.Call(Of IFeedback, Long?)(Function(c) c.SaveFeedback(privateGuid, 1, 2, 0, 7, "")).HasValue)
    End Sub

    <Fact>
    Public Sub GenerateFeedback_FromUnknownLink_Faults()
        Dim privateGuid As String = Nothing, checklistId As Integer, token As String = Nothing, checklistName As String = Nothing, imageURL As String = Nothing
        ' An unknown link faults here, whereas SaveFeedback with an unknown guid returns Nothing.
        Dim fault = Assert.ThrowsAny(Of FaultException)(Sub() harness.Call(Of IFeedback, String)(Function(c) c.GenerateFeedback("no-such-guid", 0, privateGuid, checklistId, token, checklistName, imageURL)))
        Assert.Equal("Feedback link not found", fault.Message)
    End Sub

    <Fact>
    Public Sub WithoutValidToken_OperationsFault()
        harness.Token = "not-a-token"
        ' With a bad token CreateFeedback fails with a token-saving key, while SaveFeedback and
        ' FeedbackDetails fail authentication.
        Assert.Equal("Common_TokenSaveFailed_Error", Assert.ThrowsAny(Of FaultException)(Sub() CreateFeedback("INS-1", Nothing, Nothing)).Message)
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() harness.Call(Of IFeedback, Long?)(Function(c) c.SaveFeedback("x", 1, 1, 1, 1, ""))).Message)
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() harness.Call(Of IFeedback, String)(Function(c) c.FeedbackDetails("INS-1"))).Message)
    End Sub
End Class
