Namespace TELTATRA.Business
    ''' The calendar's inspections of a month (and of technician TechnicoId, 0: any): per object or per service (checklist).
    Public Class BLGetAgendamentor
        Inherits BLAgendamentor
        ''' <summary>
        ''' Shared filter with two placeholders, bound in order as the period text and the
        ''' technician id; with technician 0 the test "0 IN (0, inspectorId)" holds on every row,
        ''' while technician 7 keeps only rows whose inspectorId is 7.
        ''' </summary>
        Private Const InMonth = "month = ? AND ? IN (0, inspectorId)"

        Private Shared Function Period(month As Integer, year As Integer) As String
            ' The Date constructor checks the pair, so a month outside 1 to 12 throws; month 3
            ' comes out zero-padded as "03" after the four-digit year and a hyphen, the text the
            ' month column is compared with.
            Return New Date(year, month, 1).ToString("yyyy-MM")
        End Function

        Shared Function GetAgendamentorObjects(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of BLGetAgendamentor)
            ' GROUP BY establishmentId folds an object's inspections into one row, so the list is
            ' per object.
            Return Find(Of BLGetAgendamentor)(InMonth & " GROUP BY establishmentId ORDER BY establishmentName", Period(Month, Year), TechnicoId)
        End Function

        Shared Function GetAgendamentorObjectsPagingData(Month As Integer, Year As Integer, TechnicoId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLGetAgendamentor)
            ' ifnull lets objects with no name still be tested by the LIKE pattern instead of
            ' failing on NULL; placeholders bind as period, technician, then filter text.
            Return DataHelper.Page(Of BLGetAgendamentor)(Listing & InMonth & " AND ifnull(establishmentName, '') LIKE ? GROUP BY establishmentId", pageIndex, pageSize, recordCount, "establishmentName", Period(Month, Year), TechnicoId, DataHelper.Contains(filterContition))
        End Function

        Shared Function GetAgendamentorServices(Month As Integer, Year As Integer, TechnicoId As Integer) As List(Of BLGetAgendamentor)
            ' No grouping, so each inspection of the month is its own row, in date order.
            Return Find(Of BLGetAgendamentor)(InMonth & " ORDER BY scheduleDate", Period(Month, Year), TechnicoId)
        End Function

        ''' The completed inspections, to be verified.
        Shared Function GetAllAgendamentorForVerification() As List(Of BLGetAgendamentor)
            Return Find(Of BLGetAgendamentor)("status = 'Completed' ORDER BY scheduleDate")
        End Function

        Shared Function getServiceDetails(ProjectObjectId As Integer, TechnicoId As Integer) As List(Of BLServiceTypes)
            ' The IN subquery returns each checklist once, however many of the object's
            ' inspections use it.
            Return DataHelper.Query(Of BLServiceTypes)("SELECT * FROM Checklist WHERE checklistId IN (SELECT checklistId FROM Schedule WHERE establishmentId = ? AND ? IN (0, inspectorId)) ORDER BY checklistName", ProjectObjectId, TechnicoId)
        End Function

        ''' The inspections' project, object and checklist, for their reports: objects whose name contains SearchText, of technician TechnicoId (0: any).
        Shared Function GetAllProjectObjectWithCheckList(SearchText As String, TechnicoId As Integer) As List(Of BLGerarRelatorio)
            ' DISTINCT keeps one row per project, object and checklist even where several
            ' inspections share them.
            Return DataHelper.Query(Of BLGerarRelatorio)("SELECT DISTINCT v.entityId AS ProjectId, entityName AS ProjectName, establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, checklistId, checklistName" & Joins &
                "ifnull(establishmentName, '') LIKE ? AND ? IN (0, inspectorId) ORDER BY entityName, establishmentName", DataHelper.Contains(SearchText), TechnicoId)
        End Function
    End Class
End Namespace
