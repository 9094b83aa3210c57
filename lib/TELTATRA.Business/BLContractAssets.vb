Imports PI.Entity

Namespace TELTATRA.Business
    ''' A contract's lines: the assets it covers.
    Partial Public Class BLContractAssets
        ''' Nothing where the client has no such line.
        Function GetContractAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
            ' The client condition means another client's line id gives Nothing, as an unknown id
            ' does. The rows are turned into dictionaries by BLAssets.AsDictionaries, and the
            ' first one is taken.
            Return BLAssets.AsDictionaries(DataHelper.Table("SELECT * FROM ContractAssets WHERE ID = ? AND ClientId = ?", id, clientId)).FirstOrDefault()
        End Function

        ''' The line's contract; 0 where there is no such line.
        Function GetContractAssetbyId(id As Long) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ContractId FROM ContractAssets WHERE ID = ?", id))
        End Function

        Function SaveContractAssets(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary), contractId As Long) As Long
            ' The entity starts with only the vertical and contract, and
            ' BLContracts.WithAttributes fills it from the attribute list, naming three fields.
            ' The overload below then sets the client and checks the asset before saving.
            Return SaveContractAssets(clientId, BLContracts.WithAttributes(New ContractAssets With {.VerticalId = verticalId, .ContractId = contractId}, lstAttributeValues, "ClientId", "VerticalId", "ContractId"))
        End Function

        ''' An asset the contract has on another line is not saved (0), nor an id no line has.
        Function SaveContractAssets(ClientID As Integer, objData As ContractAssets) As Integer
            ' The client always comes from the parameter, replacing any value already in objData.
            objData.ClientId = ClientID
            ' ID <> ? leaves the line itself out, so re-saving a line with its own asset is not
            ' taken as a clash.
            If DataHelper.Scalar("SELECT count(*) FROM ContractAssets WHERE ContractId = ? AND AssetMasterId = ? AND ID <> ?", objData.ContractId, objData.AssetMasterId, objData.ID) > 0 Then Return 0
            Return DataHelper.Save("ContractAssets", objData)
        End Function

        Function GetAllContractAssetsPaging(ContractId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
            ' IFNULL lets lines without a description be compared as empty text, rather than never
            ' matching the pattern.
            Return DataHelper.PageFrom(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ContractId = ? AND IFNULL(Description, '') LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, ContractId, DataHelper.Contains(Search))
        End Function

        ''' The contract's lines of sealed assets of the brand (0: any).
        Function GetAllAssetSealForContractPaging(BrandId As Long, contractId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
            ' The join adds the asset's BrandId to each line and drops lines whose asset is not in
            ' AssetMaster. A BrandId of 0 matches any brand, and the subquery keeps only assets
            ' with at least one seal row.
            Return DataHelper.PageFrom(Of ContractAssets)("SELECT c.*, a.BrandId FROM ContractAssets c JOIN AssetMaster a ON a.AssetMasterId = c.AssetMasterId WHERE c.ContractId = ? AND ? IN (0, a.BrandId) AND c.AssetMasterId IN (SELECT AssetMasterId FROM AssetSeals)",
                                                          jtStartIndex, jtPageSize, RecordCount, jtSorting, contractId, BrandId)
        End Function

        Function GetContractAssetsbyID(ID As Integer) As ContractAssets
            Return DataHelper.QueryFirst(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ID = ?", ID)
        End Function

        Function DeleteContractAssets(ID As Integer) As Boolean
            ' True where a row was deleted.
            Return DataHelper.Execute("DELETE FROM ContractAssets WHERE ID = ?", ID) > 0
        End Function

        ''' The lines of the producer's contracts whose description contains the search.
        Function GetAllContractAssetsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
            ' The producer is the contract's EntityId, which the query also returns on each line.
            Return DataHelper.PageFrom(Of ContractAssets)("SELECT a.*, c.EntityId FROM ContractAssets a JOIN Contracts c ON c.ID = a.ContractId WHERE c.EntityId = ? AND IFNULL(a.Description, '') LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, ProducerId, DataHelper.Contains(Search))
        End Function

        ''' isContract: contract ID, else line ID.
        Function GetContractDetailsbyID(ID As Integer, isContract As Boolean) As ContractAssets
            Return If(isContract, New BLContracts().GetContractsbyId(ID), GetContractAssetsbyID(ID))
        End Function
    End Class
End Namespace
