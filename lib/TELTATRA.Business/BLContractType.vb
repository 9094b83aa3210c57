Imports PI.Entity

Namespace TELTATRA.Business
    ''' <summary>
    ''' Wraps the ContractType table; each query binds its ? placeholders in order from the
    ''' arguments that follow the SQL.
    ''' </summary>
    Public Class BLContractType
        Function GetAllContractTypePaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ContractType)
            ' A row must match both the client and the vertical, and search filters only
            ' Description through LIKE. recordCount is ByRef, so the caller gets the total along
            ' with the page.
            Return DataHelper.PageFrom(Of ContractType)("SELECT * FROM ContractType WHERE ClientId = ? AND VerticalId = ? AND Description LIKE ?", jtStartIndex, jtPageSize, recordCount, jtSorting, clientId, verticalId, DataHelper.Contains(search))
        End Function

        Function GetContractTypebyID(id As Integer) As ContractType
            Return DataHelper.QueryFirst(Of ContractType)("SELECT * FROM ContractType WHERE ContractTypeId = ?", id)
        End Function

        ''' A description another contract type of the client and vertical has is not saved (0).
        Function SaveContractType(objData As ContractType) As Integer
            ' Leaving out the row's own ContractTypeId lets an existing type be saved again under
            ' its current description. A new type's id goes through the same comparison.
            If DataHelper.Scalar("SELECT count(*) FROM ContractType WHERE ClientId = ? AND VerticalId = ? AND Description = ? AND ContractTypeId <> ?", objData.ClientId, objData.VerticalId, objData.Description, objData.ContractTypeId) > 0 Then Return 0
            Return DataHelper.Save("ContractType", objData)
        End Function

        Function DeleteContractType(id As Integer) As Boolean
            ' True only when at least one row was removed, so an unknown id gives False.
            Return DataHelper.Execute("DELETE FROM ContractType WHERE ContractTypeId = ?", id) > 0
        End Function
    End Class
End Namespace
