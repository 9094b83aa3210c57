Imports PI.Data
Imports PI.Entity

''' <summary>
''' Tests for IPropertyInspector covering rigs, inspection report text, file imports, countries,
''' regions, designations, clusters and object groups. They chain several harness calls and compare
''' concatenated results.
''' </summary>
Public Class PropertyInspector8bTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' recordCount is written by reference by the paging calls. message receives the import calls'
    ''' messages.
    ''' </summary>
    Private recordCount As Long, message As String

    ''' <summary>
    ''' Each Run is a separate harness call that returns its result. Ids from one Run, such as
    ''' rigId, can feed the next.
    ''' </summary>
    Private Function Run(Of T)(operation As Func(Of IPropertyInspector, T)) As T
        Return harness.Call(operation)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub Rigs()
        Dim rig As New Rig With {.ID_LocationMaster = 3, .Description = "North"}
        Dim rigId = Run(Function(c) c.SaveRigMaster(rig))
        ' The & chain converts each result to text left to right. A duplicate save gives 0, the
        ' "nor" filter finds North with recordCount 1, and the second delete returns False.
        Assert.Equal("0North1TrueFalse", Run(Function(c) c.SaveRigMaster(rig) & c.GetAllRigPaging("nor", 0, 9, Nothing, 3, recordCount).Single().Description & recordCount & c.DeleteRigMaster(rigId) & c.DeleteRigMaster(rigId)))
    End Sub

    <Fact>
    Sub InspectionReports()
        DataHelper.Execute("INSERT INTO Entity (entityId) VALUES (5); INSERT INTO Establishment (establishmentId, entityId, establishmentCode, objectTypeId) VALUES (7, 5, 'T1', 2);
            INSERT INTO Checklist (checklistId, checklistName) VALUES (3, 'BHA'); INSERT INTO Schedule (scheduleId, establishmentId, checklistId, status) VALUES (4, 7, 3, 'Opened');
            INSERT INTO CheckListConfig (ID, Description) VALUES (10, 'Wear'); INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (1, 4);
            INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration) VALUES (1, 10)")
        ' The reports return text containing quoted values. And does not short-circuit, so both
        ' report calls always run.
        Assert.True(Run(Function(c) c.InspectionMaster(5, 7).Contains("""Opened""") And c.BHAInspectionReportDetail(5, "T1").Contains("""Wear""")))
        ' Each call returns "[]": the BHA report for unknown code T2, and the other report kinds
        ' for T1.
        Assert.Equal("[][][][][]", Run(Function(c) c.BHAInspectionReportDetail(5, "T2") & c.DrillInspectionReportDetail(5, "T1") & c.DrillToolDetail(5, "T1") & c.HeavyWeightDetail(5, "T1") & c.TestReportSetsco(5, "T1")))
        Assert.Equal("Opened", Run(Function(c) c.ObjectStatusReport(5, 2)).Rows(0)("LastStatus"))
    End Sub

    <Fact>
    Sub FileImports()
        Dim folder = harness.DataDirectory, answers = Path.Combine(folder, "answers")
        ' Lines are separated by vbLf, and each line of this file should yield one schedule.
        File.WriteAllText(Path.Combine(folder, "shops"), "A;x" & vbLf & "B")
        File.WriteAllText(answers, "10;2" & vbLf & "11;1")
        ' The Schedule count is read after the import, so "True2" means success plus two rows.
        Assert.Equal("True2", Run(Function(c) c.SaveImportInspection(1, 1, 1, 2, 3, folder, "", "", "shops", 5, "", Now, True, 1, message)) & DataHelper.Scalar("SELECT count(*) FROM Schedule"))
        ' Of the two answer lines, exactly one detail row is expected after the import.
        Assert.Equal("True1", Run(Function(c) c.ImportInspections(1, 1, 1, 1, 2, 3, 1, 0, "10", "", "", answers, message)) & DataHelper.Scalar("SELECT count(*) FROM ChecklistExecutionDetails"))
        ' Delete succeeds once and then returns False. The second quarterly import returns False.
        ' message is read at the end of the chain, after both quarterly calls.
        Assert.Equal("TrueFalseTrueFalseRecordAlreadyExists", Run(Function(c) c.DeleteImportInspectionRecords(1, 1, 1, 1, 1) & c.DeleteImportInspectionRecords(1, 1, 1, 1, 1) &
            c.SaveImportQuarterlyPoints(1, 1, 1, "2024", "Q1", 1, folder, "", "", "answers", 1, message) & c.SaveImportQuarterlyPoints(1, 1, 1, "2024", "Q1", 1, folder, "", "", "answers", 1, message) & message))
    End Sub

    <Fact>
    Sub CountriesAndRegions()
        Dim region As New Region With {.ClientId = 1, .Description = "North"}
        Dim regionId = Run(Function(c) c.SaveRegion(region))
        ' String.Concat enumerates the Select right away, so the three saves finish before the
        ' paging call. They return 1, 2 and 0 for the repeated "Spain". The descending one-row
        ' page shows Spain with recordCount 2.
        Assert.Equal("120Spain2Spain", Run(Function(c) String.Concat({"Portugal", "Spain", "Spain"}.Select(Function(name) c.SaveCountry(New Country With {.ClientId = 1, .CountryName = name}))) &
            c.GetAllCountriesPaging(1, "", 0, 1, "CountryName DESC", recordCount).Single().CountryName & recordCount & c.GetCountrybyID(2).CountryName))
        ' Each delete returns True once and False when repeated.
        Assert.Equal("0North1TrueFalseTrueFalse", Run(Function(c) c.SaveRegion(region) & c.GetRegionbyID(regionId).Description & c.GetAllRegionsPaging(1, "nor", 0, 9, Nothing, recordCount).Count &
            c.V3DeleteCountry(1) & c.V3DeleteCountry(1) & c.DeleteRegion(regionId) & c.DeleteRegion(regionId)))
    End Sub

    <Fact>
    Sub Designations()
        Dim designation As New Designation With {.ClientId = 1, .Description = "Chief", .ShowIn = "Web"}
        Dim designationId = Run(Function(c) c.SaveDesignation(designation))
        Assert.Equal("0Chief1TrueFalse", Run(Function(c) c.SaveDesignation(designation) & c.GetDesignationID(designationId).Description & c.GetAllDesignationPaging(1, "web", "chi", 0, 9, Nothing, recordCount).Count &
            c.DeleteDesignation(designationId, 9) & c.DeleteDesignation(designationId, 9)))
    End Sub

    <Fact>
    Sub ClustersAndRendas()
        Dim cluster As New Cluster With {.Description = "Lx"}
        Dim clusterId = Run(Function(c) c.SaveCluster(cluster))
        Dim rendaId = Run(Function(c) c.SaveClusterRendas(New ClusterRendas With {.ClusterId = clusterId, .Description = "T2", .Renda = 750}))
        ' DeleteCluster returns False while the renda row exists and True after
        ' DeleteClusterRendas removes it. "11" is recordCount 1 followed by a cluster list of 1.
        Assert.Equal("0Lx750T211FalseTrueTrue", Run(Function(c) c.SaveCluster(cluster) & c.GetClusterbyID(clusterId).Description & c.GetClusterRendasbyID(rendaId).Renda & c.GetAllClusterRendasPaging("", clusterId, 0, 9, Nothing, recordCount).Single().Description &
            recordCount & c.GetAllClusterPaging("lx", 0, 9, Nothing, recordCount).Count & c.DeleteCluster(clusterId) & c.DeleteClusterRendas(rendaId) & c.DeleteCluster(clusterId)))
    End Sub

    <Fact>
    Sub ObjectGroups()
        ' The attribute link has a NULL description and the object-type link has its own
        ' description. The lookups must therefore return "Speed" from the attribute row and "Lift"
        ' from the link row.
        DataHelper.Execute("INSERT INTO ObjectGroup (ID, ClientId, Description) VALUES (4, 1, 'Lifts'); INSERT INTO ObjectAttribute (ObjectAttributeId, Description) VALUES (6, 'Speed');
            INSERT INTO ObjectGroupAttributes (ObjectGroupId, ObjectAttributeId, ObjectTypeId, Description) VALUES (4, 6, 0, NULL), (4, 0, 2, 'Lift')")
        Assert.Equal("Lifts1LiftsSpeedLift", Run(Function(c) c.GetAllObjectGroupPaging(1, "lif", 0, 9, Nothing, recordCount).Single().Description & recordCount & c.GetObjectGroupbyID(4).Description &
            c.GetAttributesObjectGroupbyID(4).Single().Description & c.GetObjectTypeObjectGroupbyID(1, 4).Single().Description))
    End Sub
End Class
