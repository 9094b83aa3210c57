Namespace TELTATRA.Business
    Public Class BLEstablishment
        Property establishmentId As Long
        Property entityId As Long
        Property clientId As Integer
        Property establishmentCode As String
        Property establishmentName As String
        Property address As String
        Property postalCode As String
        Property email As String
        ''' <summary>
        ''' Cleared by a failed inspection result; set again with nextDate when an inspection's
        ''' validity is recorded.
        ''' </summary>
        Property validityDate As Date?
        Property nextDate As Date?

        ''' An object's code is its asset number.
        Shared Function GetPagingAssetNumberPopUp(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLEstablishment)
            ' The page is sorted by establishmentCode, and the filter matches anywhere in the code
            ' through DataHelper.Contains.
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentCode LIKE ?", page, size, count, "establishmentCode", DataHelper.Contains(filter))
        End Function

        ''' <summary>
        ''' The condition is appended verbatim after WHERE, so callers may put ORDER BY inside it.
        ''' Values fill the ? placeholders in order, and a condition of 1 returns every row.
        ''' </summary>
        Private Shared Function Rows(condition As String, ParamArray values As Object()) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE " & condition, values)
        End Function

        ''' The object whose code (asset number) it is; Nothing where none.
        Function GetEstablishmentByCode(code As String) As BLEstablishment
            Return Rows("establishmentCode = ?", code).FirstOrDefault()
        End Function

        ''' A failed result (F) takes away the inspected object's validity date.
        Function RemoveValidityDate(technicianId As Integer, scheduleId As Integer, resultStatus As String) As Boolean
            ' AndAlso stops at the status test, so for any status other than "F" nothing is
            ' updated and False is returned. When the schedule does not exist, the subquery yields
            ' NULL, no row matches, and the result is also False.
            Return resultStatus = "F" AndAlso DataHelper.Execute("UPDATE Establishment SET validityDate = NULL WHERE establishmentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ?)", scheduleId) > 0
        End Function

        Function GetAllEstablishment() As List(Of BLEstablishment)
            Return Rows("1 ORDER BY establishmentName")
        End Function

        Function GetEstablishment(establishmentId As Long) As List(Of BLEstablishment)
            Return Rows("establishmentId = ?", establishmentId)
        End Function

        Function GetAllEstablishmentProjects(projectId As Long) As List(Of BLEstablishment)
            ' The project id is matched against entityId, so projects are looked up as entities.
            Return Rows("entityId = ? ORDER BY establishmentName", projectId)
        End Function

        Function InsertEstablishment(establishment As BLEstablishment) As Long
            Return DataHelper.Insert("Establishment", establishment)
        End Function

        Function UpdateEstablishment(establishment As BLEstablishment) As Long
            Return DataHelper.Update("Establishment", establishment)
        End Function

        ''' <summary>
        ''' Returns the number of rows deleted; 0 when the id is unknown.
        ''' </summary>
        Function DeleteEstablishment(establishmentId As Long) As Long
            Return DataHelper.Execute("DELETE FROM Establishment WHERE establishmentId = ?", establishmentId)
        End Function

        ''' Ids of 0 take any value; the flags choose the columns searched.
        Function FilteredEstablishment(projectId As Integer, byName As Boolean, byAddress As Boolean, byPostalCode As Boolean, entityId As Integer, searchText As String) As List(Of BLEstablishment)
            Dim pattern = DataHelper.Contains(searchText)
            ' Both projectId and entityId filter the same entityId column, so two different
            ' non-zero ids match nothing. Each "flag AND column LIKE pattern" branch is false when
            ' its flag is False, so with every flag off no row is returned. For example, projectId
            ' 0, entityId 12 and byName alone give entity 12's objects whose name contains the
            ' text.
            Return Rows("? IN (0, entityId) AND ? IN (0, entityId) AND (? AND establishmentName LIKE ? OR ? AND address LIKE ? OR ? AND postalCode LIKE ?)", projectId, entityId, byName, pattern, byAddress, pattern, byPostalCode, pattern)
        End Function

        Function CheckDuplicationForEstalishmentEntity(establishmentName As String, entityId As Integer, establishmentId As Integer) As Integer
            ' Counts the same-named objects of the entity other than establishmentId; callers
            ' treat above 0 as a clash.
            Return Rows("establishmentName = ? AND entityId = ? AND establishmentId <> ?", establishmentName, entityId, establishmentId).Count
        End Function

        ''' True while no other object has the asset number.
        Function CheckUniqueValidationForAssetNumber(establishmentId As Integer, assetNumber As String) As Boolean
            Return Rows("establishmentCode = ? AND establishmentId <> ?", assetNumber, establishmentId).Count = 0
        End Function

        Function GetEstablishmentForEntity(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
            ' Passing Nothing as isValidateDateRange turns the date-range test off, leaving the
            ' entity and name filters.
            Return GetEstablishmentPagingData(pageIndex, pageSize, recordCount, filterCondition, entityId, "", "", "", Nothing, Nothing, Nothing)
        End Function

        ''' With isValidateDateRange set, the validity (True) or next (False) date lies in the range.
        Function GetEstablishmentPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, entityId As Long, addressFilter As String, validityDateFilter As String, nextDateFilter As String, isValidateDateRange As Boolean?, fromDate As String, toDate As String) As List(Of BLEstablishment)
            ' A Nothing isValidateDateRange makes "? IS NULL" true and skips the range test.
            ' Otherwise CASE picks validityDate for True (1) and nextDate for False. date()
            ' compares day only, so times are ignored. IFNULL turns missing dates and addresses
            ' into empty text, so the LIKE tests still run on rows that lack them.
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentName LIKE ? AND ? IN (0, entityId) AND IFNULL(address, '') LIKE ? AND IFNULL(validityDate, '') LIKE ? AND IFNULL(nextDate, '') LIKE ? " &
                "AND (? IS NULL OR date(CASE ? WHEN 1 THEN validityDate ELSE nextDate END) BETWEEN date(?) AND date(?))", pageIndex, pageSize, recordCount, "establishmentName",
                DataHelper.Contains(filterCondition), entityId, DataHelper.Contains(addressFilter), DataHelper.Contains(validityDateFilter), DataHelper.Contains(nextDateFilter), isValidateDateRange, isValidateDateRange, fromDate, toDate)
        End Function

        Function GetPagingEstablishmentByProjectID(pProjectID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
            ' Code and name are joined without a separator, so the text can match either one or
            ' run across the join.
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE entityId = ? AND ifnull(establishmentCode, '') || ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "establishmentName", pProjectID, DataHelper.Contains(filterCondition))
        End Function

        ''' The inspection's object is valid until the date, due again the interval (D days, M months, else years) after it; returns the rows changed.
        Function UpdateEstablishmentValidityDate(userId As Integer, scheduleId As Long, validityDate As DateTime, validityIntervalType As String, validityInterval As Integer) As Long
            ' nextDate is the validity date plus the interval. With interval 6 and type "m", upper
            ' gives 'M' and the modifier '+6 months'. Any type other than D or M adds years. The
            ' object is found through the schedule, so an unknown schedule changes 0 rows.
            Return DataHelper.Execute("UPDATE Establishment SET validityDate = ?, nextDate = datetime(?, '+' || ? || CASE upper(?) WHEN 'D' THEN ' days' WHEN 'M' THEN ' months' ELSE ' years' END) WHERE establishmentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ?)",
                validityDate, validityDate, validityInterval, validityIntervalType, scheduleId)
        End Function

        ''' The name and address the NIF lookup service has for the tax number; Nothing (strMessage RecordNotFound) where it has none.
        Function GetEstablishmentFromNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService
            ' The lookup's result is read by position: name, address, postal code and town at
            ' indexes 0 to 3, so it must hold at least four entries when not empty.
            Dim registered = New PI.Business.BLNIFService().CheckNifExists(pCountryCode, pNIFNumber)
            strMessage = If(registered.Count = 0, "RecordNotFound", String.Empty)
            If registered.Count = 0 Then Return Nothing
            Return New EstablishmentService With {.EstablishmentId = pEstablishmentId, .TitleId = pTitleId, .CountryCode = pCountryCode, .NIF = pNIFNumber, .Name = registered(0), .Address = registered(1), .PostalCode = registered(2), .Town = registered(3)}
        End Function

        Function GetEstablishmentByEntity(pEntityId As Integer) As List(Of BLEstablishment)
            ' Same filter and order as GetAllEstablishmentProjects, taking an Integer id.
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE entityId = ? ORDER BY establishmentName", pEntityId)
        End Function

        Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentId = ?", pProjectObjectID)
        End Function

        ''' Objects whose name or their entity's NIF contains the text.
        Function GetAllEstablishmentByNameAndNIF(searchText As String) As List(Of BLEstablishment)
            ' LEFT JOIN keeps objects without an entity. ifnull stops a missing NIF from nulling
            ' the whole text, and the space keeps a match from running across name and NIF unless
            ' the search contains it.
            Return DataHelper.Query(Of BLEstablishment)("SELECT o.* FROM Establishment o LEFT JOIN Entity e USING (entityId) WHERE ifnull(establishmentName, '') || ' ' || ifnull(e.NIF, '') LIKE ? ORDER BY establishmentName", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
