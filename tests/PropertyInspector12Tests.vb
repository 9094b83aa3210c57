Imports PI.Data
Imports PI.Entity

Public Class PropertyInspector12Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Long

    ''' <summary>
    ''' An empty setup string skips the SQL step.
    ''' </summary>
    Private Sub Run(setup As String, test As Action(Of IPropertyInspector))
        If setup <> "" Then DataHelper.Execute(setup)
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    ''' <summary>
    ''' Joins any mix of values with single spaces, writing Nothing as empty text.
    ''' </summary>
    Private Shared Function Join(ParamArray values As Object()) As String
        Return String.Join(" ", values)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub Lookups()
        ' Of the two seeded rows, only Open, the one with ParentId 5, is expected back, with count
        ' 1.
        Run("INSERT INTO Lookup (LookupType, ClientId, VerticalId, LanguageId, Description, ParentId) VALUES (1, 1, 1, 1, 'Open', 5), (1, 1, 1, 1, 'Done', 6);",
            Sub(service) Assert.Equal("Open 1", Join(service.GetAllLookUpItems(1, 1, 1, 1, 1, 0, 0, "o", 9, 1, count, "3,5").Single().Description, count)))
    End Sub

    <Fact>
    Sub GroupResults()
        ' key and pages are locals captured by the lambda, so the ByRef arguments inside it update
        ' them.
        Dim key = "", pages = 0, result As New BLGroupInspectionResult With {.ProductId = 3, .Description = "Good"}
        ' & evaluates left to right, so key is read after the second save. The 0 therefore runs
        ' straight into RecordAlreadyExists with no space between them.
        Run("", Sub(service) Assert.Equal("1 0RecordAlreadyExists Good 1 Good 1", Join(service.SaveGroupInspectionResult(result, key), service.SaveGroupInspectionResult(result, key) & key,
            service.GetGroupInspectionResult(0, 9, pages, 3, Nothing).Single().Description, pages, service.GetGroupInspectionResult(1).Description, service.DeleteGroupInspectionResult(1))))
    End Sub

    <Fact>
    Sub CommissionPlans()
        Dim plan As New BudgetPlans With {.CommissionPlan = "S", .Year = 2026, .Month = 3, .Quarter = "Q1"}
        ' Both seeded values belong to plan 1. The lookup for user 7 gives one row, and the
        ' monthly query gives two.
        Run("INSERT INTO BudgetPlanValues (ID_PI_BudgetPlan, UserId) VALUES (1, 7), (1, 8)", Sub(service)
            With service
                ' Trace: the plan saves once, then 0 for the repeat. The monthly plan reads back
                ' S, and plan 1 reads back Q1. The ERP status, report count and export delete each
                ' give 1, and the plan delete gives True.
                Assert.Equal("1 0 1 2 S Q1 1 1 1 True", Join(.SaveBudgetPlanDetails(plan), .SaveBudgetPlanDetails(plan), .GetPIBudgetPlanValuesByID(7, 1).Rows.Count, .GetMonthlyCommissionPIBudgetPlanValues(2026, 3).Rows.Count,
                .GetMonthlyCommissionPlanDetails(2026, 3).Single().CommissionPlan, .GetBudgetPlanDetails(1).Quarter, .UpdateERPIntegrateStatus(1, "a"), .GetMonthlyCommissionReportCount(2026, 3, 0), .DeleteMonthlyExportedRecord(2026, 3), .DeleteCommissionPlan(1)))
            End With
        End Sub)
    End Sub

    <Fact>
    Sub Cascading()
        Run("", Sub(service)
            ' Each value call saves description PT under master 1 with the given parent.
            Dim value = Function(parentId As Long) service.SaveCascadingDropDownValue(New CascadingDropdown With {.CascadingMasterID = 1, .ParentID = parentId, .Description = "PT"})
            ' Both level calls use LevelID 1, so Land replaces A, as the level lookup then shows.
            Dim level = Function(name As String) service.SaveOrUpdateCascadingLevel(New CascadingLevelDetails With {.CascadingMasterID = 1, .LevelID = 1, .LevelName = name})
            With service
                ' Trace: value(0) and value(1) give 1 and 2, and a repeat value(0) gives 0. The
                ' parent 1 lookup returns PT, and DeleteCascadingDropdownValues is expected to
                ' report 2.
                Assert.Equal("1 1 1 1 2 0 Land PT P 1 P P 2 True", Join(.SaveCascadingMaster(New CascadingDropdownMaster With {.Description = "P"}), level("A"), level("Land"), value(0), value(1), value(0), .GetCascadingLevelDetailsByLevelID(1, 0).Single().LevelName,
                .GetCascadingDropdownValuesByParentID(1, 1).Single().Description, .GetCascadingMasterPaging("p", 0, 9, Nothing, count).Single().Description, count, .GetCascadingMasterDescriptions().Single().Description, .GetCascadingDropdownMasterByID(1).Description,
                .DeleteCascadingDropdownValues(1, 1, 0), .DeleteCascadingMaster(1)))
            End With
        End Sub)
    End Sub

    <Fact>
    Sub ClientPortal()
        ' contactId is filled ByRef by GetEntityOrEstablishmentIDByEmail and read by the next
        ' argument.
        Dim contactId As Long, mail = "a@x"
        Run("INSERT INTO Entity (clientId) VALUES (1)", Sub(service)
            With service
                ' Saved with the password change flag set, so the login with pw succeeds.
                .SaveExternalUserDetailsForEntityAndObject(New ExternalUser With {.Name = "Ana", .EmailId = mail, .Password = "pw", .UserType = "E"}, Nothing, 1, 4, True)
                ' A wrong password yields Nothing, which ?. turns into an empty slot.
                ' GetExternalUserbyId finds the user by 4, the value passed in the save, and
                ' contactId comes back as 4.
                Assert.Equal("E Ana  a@x Ana True True True 1 1 4 True", Join(.GetUserTypeByEmail(mail, 1), .ValidateExternalUserLogin(mail, "pw", "E", 1).Name, .ValidateExternalUserLogin(mail, "bad", "E", 1)?.Name,
                .GetExternalUserbyId(Nothing, Nothing, 4).EmailId, .GetExternalUserDetails(mail, "E", 1).Name, .CheckExistingPasswordForClientPortal(mail, "pw", 1), .ValidateClientPortalAccess(1, 1, 0, 0, mail),
                .GetPasswordExpiry(1, True, False), .ValidateClientPortalUserEmailId(1, 2, 0, 0, 0, mail).Count, .GetEntityOrEstablishmentIDByEmail(mail, 1, contactId), contactId, .GetPortalLink(1, 2).EndsWith("=1&verticalId=2")))
            End With
        End Sub)
    End Sub

    <Fact>
    Sub Inspections()
        ' GetEmailContacts fills these locals ByRef, and toEmail is checked after Run returns.
        Dim toEmail = "", ccEmail = ""
        Run("INSERT INTO Entity (clientId) VALUES (1); INSERT INTO Establishment (clientId, entityId, establishmentName) VALUES (1, 1, 'Shop'); INSERT INTO Schedule (clientId, verticalId, establishmentId, inspectorId, scheduleCode) VALUES (1, 1, 1, 9, 'S1'); INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, StartDate) VALUES (1, '2026-03-01'); INSERT INTO Contacts (dbParentId, dbType, dbEmail, dbIsMainContact) VALUES (1, 'E', 'm@x', 1), (1, 'E', 'o@x', 0)", Sub(service)
            With service
                ' Cloning for the seeded schedule gives text ending in the code S1. An id with no
                ' schedule gives text starting with Erro.
                Assert.Equal("True True True", Join(.CloneInspectionDetails(9, 1, 0, "2026-04-01", "", "", 1D, 0D, True, 0).EndsWith(": S1"),
                .CloneInspectionDetails(9, 99, 0, "", "", "", 0D, 0D, False, 0).StartsWith("Erro"), .IsExecutionStarted(2)))
                ' The inspection list is expected to contain scheduleId 2, a second schedule next
                ' to the single seeded one, after the first clone call. count is read after each
                ' list call.
                Assert.Equal("True 1 True 1 True 1", Join(.GetAllInspectionsListNew(1, 1, 1, 9, 0, 0, 0, 0, "2026-03-15", "", False, "", 9, 1, False, count).Contains("""scheduleId"":2,"), count,
                .GetAllProjectObjectNew(1, 1, 1, 9, 1, 2, "", "", "sho", 9, 1, count).Contains("Shop"), count, .GetAllProjectNew(1, 1, 1, 9, 2, "", "", "", 9, 1, count).StartsWith("[{"), count))
                .GetEmailContacts(1, 1, toEmail, ccEmail, "E")
            End With
        End Sub)
        ' Only m@x is flagged as main contact in the setup, so it becomes the To address.
        Assert.Equal("m@x", toEmail)
    End Sub
End Class
