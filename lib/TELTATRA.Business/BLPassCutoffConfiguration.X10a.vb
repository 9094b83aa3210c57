Namespace TELTATRA.Business
    Partial Public Class BLPassCutoffConfiguration
        ''' The lines of the configurations of the technician's client whose description contains the filter.
        Function GetAllPagingPassCutoffConfigurationDetails(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLPassCutoffConfigurationDetails)
            Return DataHelper.Page(Of BLPassCutoffConfigurationDetails)("SELECT d.*, c.Description AS ConfigurationDescription FROM PassCutoffConfigurationDetails d JOIN PassCutoffConfiguration c USING (PassCutoffConfigurationId) " &
                "WHERE c.ClientId IN (SELECT clientId FROM Users WHERE UserId = ?) AND d.Description LIKE ? ORDER BY d.PassCutoffConfigurationDetailsId", pageIndex, pageSize, recordCount, Nothing, technicianId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
