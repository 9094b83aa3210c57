Imports System.Reflection
Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLContracts
        ''' Sets each property the list names (keys ignore case; an empty value: Nothing), but those named in serverSet.
        Shared Function WithAttributes(Of T)(item As T, lstAttributeValues As List(Of CustomDictionary), ParamArray serverSet As String()) As T
            For Each attribute In lstAttributeValues
                Dim itemProperty = GetType(T).GetProperty(attribute.Key, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If itemProperty IsNot Nothing AndAlso Not serverSet.Contains(itemProperty.Name) Then itemProperty.SetValue(item, If(String.IsNullOrEmpty(attribute.Value), Nothing, Convert.ChangeType(attribute.Value, If(Nullable.GetUnderlyingType(itemProperty.PropertyType), itemProperty.PropertyType))))
            Next
            Return item
        End Function

        ''' Nothing where the client has no such contract.
        Function GetContractbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
            Return BLAssets.AsDictionaries(DataHelper.Table("SELECT * FROM Contracts WHERE ID = ? AND ClientId = ?", id, clientId)).FirstOrDefault()
        End Function

        Function GetContractDetailsbyId(id As Long) As Contracts
            Return DataHelper.QueryFirst(Of Contracts)("SELECT * FROM Contracts WHERE ID = ?", id)
        End Function

        Function SaveContract(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
            Return SaveContract(WithAttributes(New Contracts With {.UserId = userId}, lstAttributeValues, "ClientId", "VerticalId", "UserId"), clientId, verticalId, languageId)
        End Function

        ''' A contract number another contract of the client has is not saved (0), nor an id no contract has.
        Function SaveContract(objData As Contracts, clientId As Integer, verticalId As Integer, languageId As Integer) As Long
            objData.ClientId = clientId
            objData.VerticalId = verticalId
            If DataHelper.Scalar("SELECT count(*) FROM Contracts WHERE ClientId = ? AND ContractNumber = ? AND ID <> ?", clientId, objData.ContractNumber, objData.ID) > 0 Then Return 0
            Return DataHelper.Save("Contracts", objData)
        End Function

        ''' The producer's (entity's) name; Nothing where there is no such entity.
        Function GetProducerbyEntityId(EntityId As Long) As String
            Return DataHelper.Scalar("SELECT entityName FROM Entity WHERE entityId = ?", EntityId)
        End Function

        ''' The producer's contracts whose number or description contains the search.
        Function GetAllContractsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
            Return DataHelper.PageFrom(Of ContractAssets)("SELECT * FROM Contracts WHERE EntityId = ? AND IFNULL(ContractNumber, '') || ' ' || IFNULL(Description, '') LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, ProducerId, DataHelper.Contains(Search))
        End Function

        Function GetContractsbyId(id As Long) As ContractAssets
            Return DataHelper.QueryFirst(Of ContractAssets)("SELECT * FROM Contracts WHERE ID = ?", id)
        End Function

        ''' The contract's columns the item has; 0 where no contract has its id.
        Function SaveContracts(objData As ContractAssets) As Long
            Return DataHelper.Save("Contracts", objData)
        End Function

        ''' Its asset lines go with it.
        Function DeleteContract(ID As Long) As Boolean
            DataHelper.Execute("DELETE FROM ContractAssets WHERE ContractId = ?", ID)
            Return DataHelper.Execute("DELETE FROM Contracts WHERE ID = ?", ID) > 0
        End Function
    End Class
End Namespace
