Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Publishes contract, asset, seal and contract-asset operations as a WCF contract. Some reads
    ''' return typed objects, while others return a String or a Dictionary(Of String, Object). Saves
    ''' take lists of attribute values.
    ''' </summary>
    <ServiceContract()>
    Public Interface ICoreBusinessService
        ''' <summary>
        ''' The page comes back as a String rather than a typed list, with recordCount returned
        ''' ByRef as Long. The asset and export paging operations below share this shape.
        ''' </summary>
        <OperationContract()>
        Function GetAllContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        ''' <summary>
        ''' Each Object value in the returned dictionary must have a runtime type the
        ''' DataContractSerializer can resolve, or the reply fails to serialize.
        ''' </summary>
        <OperationContract()>
        Function GetContractbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetContractDetailsbyId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, id As Long) As Contracts
        ''' <summary>
        ''' SaveContract sends its attribute values as CustomDictionary entries along with the
        ''' client, language, vertical and user ids, and returns a Long.
        ''' </summary>
        <OperationContract()>
        Function SaveContract(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long
        <OperationContract()>
        Function GetProducerbyEntityId(EntityId As Long) As String
        ''' <summary>
        ''' The producer and asset-seal paging calls use jtStartIndex, jtPageSize and jtSorting, and
        ''' return typed lists with a Long RecordCount.
        ''' </summary>
        <OperationContract()>
        Function GetAllContractsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
        <OperationContract()>
        Function GetContractsbyId(id As Long) As ContractAssets
        <OperationContract()>
        Function SaveContracts(objData As ContractAssets) As Long
        ''' <summary>
        ''' This overload is published as SaveContracts2, because WCF needs a distinct name for it.
        ''' </summary>
        <OperationContract(Name:="SaveContracts2")>
        Function SaveContracts(objData As Contracts, clientId As Integer, verticalId As Integer, languageId As Integer) As Long
        <OperationContract()>
        Function DeleteContract(ID As Long) As Boolean
        <OperationContract()>
        Function SendContractDetailMail(loMail As EmailDataSource) As Long
        <OperationContract()>
        Function GetAllAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function GetAssetDetailsbyId(id As Long) As AssetMaster
        <OperationContract()>
        Function SaveAssets(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
        <OperationContract()>
        Function GetAllAssetsbyAgendamentor(AgendamentorId As Long) As List(Of Lookup)
        <OperationContract()>
        Function GetProducerByBrandId(brandId As Long) As Brand
        <OperationContract()>
        Function GetAllAssetSealsPaging(AssetMasterId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of AssetSeals)
        <OperationContract()>
        Function GetAllSeals() As List(Of Lookup)
        <OperationContract()>
        Function GetAssetSealsbyID(ID As Integer) As AssetSeals
        <OperationContract()>
        Function SaveAssetSeals(objData As AssetSeals) As Integer
        <OperationContract()>
        Function DeleteAssetSeals(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllExportContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String
        <OperationContract()>
        Function GetContractAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
        <OperationContract()>
        Function SaveContractAssets(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of CustomDictionary), contractId As Long) As Long
        <OperationContract()>
        Function GetAllContractAssetsPaging(ContractId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
        <OperationContract()>
        Function GetAllAssetSealForContractPaging(BrandId As Long, contractId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
        <OperationContract()>
        Function GetContractAssetsbyID(ID As Integer) As ContractAssets
        ''' <summary>
        ''' This overload differs from the one above only by an Integer versus a Long parameter. VB
        ''' passes an Integer argument to the ContractAssets version and a Long argument to this
        ''' Integer-returning one. On the wire the two are named separately.
        ''' </summary>
        <OperationContract(Name:="GetContractAssetsbyID2")>
        Function GetContractAssetsbyID(ID As Long) As Integer
        ''' <summary>
        ''' Published as SaveContractAssets2, which takes a ClientID and a ContractAssets object
        ''' instead of attribute lists.
        ''' </summary>
        <OperationContract(Name:="SaveContractAssets2")>
        Function SaveContractAssets(ClientID As Integer, objData As ContractAssets) As Integer
        <OperationContract()>
        Function DeleteContractAssets(ID As Integer) As Boolean
        <OperationContract()>
        Function GetAllContractAssetsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets)
        ''' <summary>
        ''' Published as GetContractDetailsbyId2, taking an Integer ID and an isContract flag.
        ''' </summary>
        <OperationContract(Name:="GetContractDetailsbyId2")>
        Function GetContractDetailsbyId(ID As Integer, isContract As Boolean) As ContractAssets
    End Interface
End Namespace
