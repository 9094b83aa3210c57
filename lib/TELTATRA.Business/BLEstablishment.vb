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
        Property validityDate As Date?
        Property nextDate As Date?

        ''' An object's code is its asset number.
        Shared Function GetPagingAssetNumberPopUp(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLEstablishment)
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentCode LIKE ?", page, size, count, "establishmentCode", DataHelper.Contains(filter))
        End Function

        Private Shared Function Rows(condition As String, ParamArray values As Object()) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE " & condition, values)
        End Function

        ''' The object whose code (asset number) it is; Nothing where none.
        Function GetEstablishmentByCode(code As String) As BLEstablishment
            Return Rows("establishmentCode = ?", code).FirstOrDefault()
        End Function

        ''' A failed result (F) takes away the inspected object's validity date.
        Function RemoveValidityDate(technicianId As Integer, scheduleId As Integer, resultStatus As String) As Boolean
            Return resultStatus = "F" AndAlso DataHelper.Execute("UPDATE Establishment SET validityDate = NULL WHERE establishmentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ?)", scheduleId) > 0
        End Function

        Function GetAllEstablishment() As List(Of BLEstablishment)
            Return Rows("1 ORDER BY establishmentName")
        End Function

        Function GetEstablishment(establishmentId As Long) As List(Of BLEstablishment)
            Return Rows("establishmentId = ?", establishmentId)
        End Function

        Function GetAllEstablishmentProjects(projectId As Long) As List(Of BLEstablishment)
            Return Rows("entityId = ? ORDER BY establishmentName", projectId)
        End Function

        Function InsertEstablishment(establishment As BLEstablishment) As Long
            Return DataHelper.Insert("Establishment", establishment)
        End Function

        Function UpdateEstablishment(establishment As BLEstablishment) As Long
            Return DataHelper.Update("Establishment", establishment)
        End Function

        Function DeleteEstablishment(establishmentId As Long) As Long
            Return DataHelper.Execute("DELETE FROM Establishment WHERE establishmentId = ?", establishmentId)
        End Function

        ''' Ids of 0 take any value; the flags choose the columns searched.
        Function FilteredEstablishment(projectId As Integer, byName As Boolean, byAddress As Boolean, byPostalCode As Boolean, entityId As Integer, searchText As String) As List(Of BLEstablishment)
            Dim pattern = DataHelper.Contains(searchText)
            Return Rows("? IN (0, entityId) AND ? IN (0, entityId) AND (? AND establishmentName LIKE ? OR ? AND address LIKE ? OR ? AND postalCode LIKE ?)", projectId, entityId, byName, pattern, byAddress, pattern, byPostalCode, pattern)
        End Function

        Function CheckDuplicationForEstalishmentEntity(establishmentName As String, entityId As Integer, establishmentId As Integer) As Integer
            Return Rows("establishmentName = ? AND entityId = ? AND establishmentId <> ?", establishmentName, entityId, establishmentId).Count
        End Function

        ''' True while no other object has the asset number.
        Function CheckUniqueValidationForAssetNumber(establishmentId As Integer, assetNumber As String) As Boolean
            Return Rows("establishmentCode = ? AND establishmentId <> ?", assetNumber, establishmentId).Count = 0
        End Function

        Function GetEstablishmentForEntity(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
            Return GetEstablishmentPagingData(pageIndex, pageSize, recordCount, filterCondition, entityId, "", "", "", Nothing, Nothing, Nothing)
        End Function

        ''' With isValidateDateRange set, the validity (True) or next (False) date lies in the range.
        Function GetEstablishmentPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, entityId As Long, addressFilter As String, validityDateFilter As String, nextDateFilter As String, isValidateDateRange As Boolean?, fromDate As String, toDate As String) As List(Of BLEstablishment)
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentName LIKE ? AND ? IN (0, entityId) AND IFNULL(address, '') LIKE ? AND IFNULL(validityDate, '') LIKE ? AND IFNULL(nextDate, '') LIKE ? " &
                "AND (? IS NULL OR date(CASE ? WHEN 1 THEN validityDate ELSE nextDate END) BETWEEN date(?) AND date(?))", pageIndex, pageSize, recordCount, "establishmentName",
                DataHelper.Contains(filterCondition), entityId, DataHelper.Contains(addressFilter), DataHelper.Contains(validityDateFilter), DataHelper.Contains(nextDateFilter), isValidateDateRange, isValidateDateRange, fromDate, toDate)
        End Function
    End Class
End Namespace
