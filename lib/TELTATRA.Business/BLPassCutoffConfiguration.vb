Namespace TELTATRA.Business
    ''' <summary>
    ''' A client's named cut-off for a product; apart from the detail listing, every member is
    ''' Shared.
    ''' </summary>
    Public Class BLPassCutoffConfiguration
        Inherits ConfigRecord(Of BLPassCutoffConfiguration)
        Property PassCutoffConfigurationId As Long
        Property ClientId As Long
        Property id_product As Long
        Property Description As String
        Property Cutoff As Decimal

        Shared Function GetAllPassCutoffConfiguration(id_product As Long) As List(Of BLPassCutoffConfiguration)
            ' The ORDER BY travels with the condition, so the lowest Cutoff comes first.
            Return Rows("id_product = ? ORDER BY Cutoff", id_product)
        End Function

        Shared Function GetPagingPassCutoffConfiguration(userid As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfiguration)
            ' Rows are limited to the clients of the given user through the Users subquery, so a
            ' user with no row there gets an empty page; the filter matches anywhere in
            ' Description, and no sort column is passed.
            Return DataHelper.Page(Of BLPassCutoffConfiguration)("SELECT * FROM PassCutoffConfiguration WHERE ClientId IN (SELECT clientId FROM Users WHERE UserId = ?) AND Description LIKE ?", pageIndex, pageSize, recordCount, Nothing, userid, DataHelper.Contains(filterCondition))
        End Function

        Shared Function GetPassCutoffConfiguration(pID As Long) As List(Of BLPassCutoffConfiguration)
            Return ById(pID)
        End Function

        Shared Function FilterPassCutoffConfiguration(pDescription As String) As List(Of BLPassCutoffConfiguration)
            Return Rows("Description LIKE ?", DataHelper.Contains(pDescription))
        End Function

        Shared Function InsertPassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long
            ' A clash is another configuration of the same product with the same Description;
            ' ClientId plays no part in the test.
            Dim duplicates = CountOthers(pEntity.PassCutoffConfigurationId, "id_product = ? AND Description = ?", pEntity.id_product, pEntity.Description)
            ' fieldKey is set only on a clash; otherwise it keeps the caller's value.
            If duplicates > 0 Then fieldKey = "Description"
            Return SaveRecord(pEntity, duplicates, messageKey)
        End Function

        Shared Function UpdatePassCutoffConfiguration(pEntity As BLPassCutoffConfiguration, ByRef messageKey As String, ByRef fieldKey As String) As Long
            ' Update runs the insert path unchanged, so only the id in pEntity tells the two
            ' apart.
            Return InsertPassCutoffConfiguration(pEntity, messageKey, fieldKey)
        End Function

        Shared Function DeletePassCutoffConfiguration(pId As Long) As String
            Return DeleteRecord(pId)
        End Function

        ''' The lines of the configurations of the technician's client whose description contains the filter.
        Function GetAllPagingPassCutoffConfigurationDetails(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfigurationDetails)
            ' The join copies the configuration's Description into each line's
            ' ConfigurationDescription; the filter applies to the line's own Description, and
            ' technicianId is matched as a UserId.
            Return DataHelper.Page(Of BLPassCutoffConfigurationDetails)("SELECT d.*, c.Description AS ConfigurationDescription FROM PassCutoffConfigurationDetails d JOIN PassCutoffConfiguration c USING (PassCutoffConfigurationId) " &
                "WHERE c.ClientId IN (SELECT clientId FROM Users WHERE UserId = ?) AND d.Description LIKE ? ORDER BY d.PassCutoffConfigurationDetailsId", pageIndex, pageSize, recordCount, Nothing, technicianId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
