' Lookup objects, contracts, assets, asset seals and contract-asset links are served by handing
' each request to a business-layer class. Each method creates a new business object for the call,
' passes its arguments through, and returns that object's result. The paging listings built by
' BLADOConnection are the exception: their result is serialized with Newtonsoft.Json and returned
' as a string. Errors follow one pattern throughout: a WebFaultException(Of ExceptionContainer) is
' thrown again as is, and any other exception is wrapped by ExceptionContainer.PIException with a
' label naming the operation. ByRef count parameters are filled by the business call, so a caller
' gets the total count along with one page of results.
Imports CH.ServiceContract
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Channels
Imports PI.Business
Imports PI.Data
Imports PI.Entity
Imports CH.Business
Imports PI.TranslationLayer
Imports PI.WordReport
Imports TaskManager
Imports PI.Utilities
Imports ACTReport
Imports PI.Feedback.Business
Imports PI.Logging
Imports PI.EscalationBusiness
Imports CH.BusinessServiceImplementation
Imports TELTATRA.ServiceImplementation.Property
Imports PI.Entity.Lookup
Imports PI.Entity.Lookup.LookupTypes
Imports PI.Data.BaseData
Imports PI.Entity.ProductConfiguration
Imports Newtonsoft.Json
Imports PI.Business.Listing
Imports CH.Business.Administration
Imports System.Web
Partial Public Class PropertyInspector
    Implements IPropertyInspector


    'OB Start
#Region "OB Start"
    ''' <summary>
    ''' Every argument goes to BLLookup unchanged and in the same order, including the nullable
    ''' ObjectId and isShowParentObject, which arrive as Nothing when the caller omits them. How
    ''' they filter is decided there. recordCount is ByRef and is written by the BLLookup call, so
    ''' the caller reads the total from it after the returned page of Establishment entries.
    ''' </summary>
    Public Function GetAllSubObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Establishment) Implements IOBeServices.GetAllSubObjectPartialView
        Try

            Dim loBLLookup As New BLLookup
            Return loBLLookup.GetAllSubObjectPartialView(clientId, languageId, verticalId, userId, entityId, parentId, filterCondition, pageSize, pageIndex, ObjectId, ObjectType, isShowParentObject, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            ' This fault is already in the shape the service returns, so it goes back out without
            ' a second wrap. Visual Basic tests Catch clauses in order, so this clause must stay
            ' above the general Exception clause, or that clause would catch the fault first and
            ' wrap it again.
            Throw ex
        Catch ex As Exception

            ' Every other exception is turned into a fault through ExceptionContainer.PIException.
            ' The label is the operation name, so the fault can be tied back to this call. Each
            ' method here passes its own label, and a maintainer adding a method should do the
            ' same.
            Throw ExceptionContainer.PIException(ex, "GetAllSubObjectPartialView")
        End Try
    End Function

    ''' <summary>
    ''' This works like the sub-object view above but takes no entityId, so BLLookup receives one
    ''' argument fewer. The remaining arguments keep their order, and recordCount is again filled by
    ''' the business call.
    ''' </summary>
    Public Function GetAllParentObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Establishment) Implements IOBeServices.GetAllParentObjectPartialView
        Try

            Dim loBLLookup As New BLLookup
            Return loBLLookup.GetAllParentObjectPartialView(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, ObjectId, ObjectType, isShowParentObject, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllParentObjectPartialView")
        End Try
    End Function

    ''' <summary>
    ''' This method has no Implements clause, so it does not fill any interface member the way its
    ''' neighbours do. When objectTypeId is omitted it defaults to 0, and that 0 is forwarded to
    ''' BLLookup as is.
    ''' </summary>
    Public Function GetUnScheduledObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ProjectID As Long, parentId As Long, filterCondition As String, ByRef recordCount As Long, ObjectID As Long?, Optional objectTypeId As Integer = 0) As List(Of Establishment)
        Try

            Dim loBLLookup As New BLLookup
            Return loBLLookup.GetUnScheduledObjects(clientId, languageId, verticalId, userId, ProjectID, parentId, filterCondition, recordCount, ObjectID, objectTypeId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetUnScheduledObjects")
        End Try
    End Function

    Public Function GetLookUpItemDescription(clientId As Integer, languageId As Integer, verticalId As Integer, lookUpType As Lookup.LookupTypes, Id As Long) As String
        Try

            Dim loBLLookup As New BLLookup
            ' BLLookup.GetLookUpItemDescription takes a count argument, but this method returns
            ' only the description string. The count is held in this local and is discarded when
            ' the method returns.
            Dim recordCount As Integer
            Return loBLLookup.GetLookUpItemDescription(clientId, languageId, verticalId, lookUpType, Id, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetLookUpItemDescription")
        End Try
    End Function
#End Region
    'OB End

    'Contract Start
#Region "Contract"
    ''' <summary>
    ''' The result is a JSON string rather than a typed list, so any change to the shape of what
    ''' BLADOConnection returns also changes what callers must parse.
    ''' </summary>
    Public Function GetAllContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements ICoreBusinessService.GetAllContractsPaging
        Try
            ' The business call finishes, and writes recordCount back through ByRef, before
            ' SerializeObject runs. For example, if the call returns one page and sets recordCount
            ' to 57, the caller gets that page as one JSON string and 57 in recordCount.
            Return JsonConvert.SerializeObject(New BLADOConnection().GetAllContractsPaging(clientId, languageId, verticalId, userId, contractTypeId, entityId, contractStatusId, entityType, filterCondition, pageSize, pageIndex, recordCount))

        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllContractsPaging")
        End Try
    End Function

    ''' <summary>
    ''' This returns a Dictionary(Of String, Object) rather than an entity, so callers read values
    ''' by key. attFamily is passed to BLContracts unchanged. verticalId is a Long here but an
    ''' Integer in SaveContract.
    ''' </summary>
    Public Function GetContractbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As System.Collections.Generic.Dictionary(Of String, Object) Implements ICoreBusinessService.GetContractbyId
        Try

            ' The local holds a BLContracts instance even though it is named like the asset
            ' variable, so contract lookups here go through the contracts business class.
            Dim loBLAssets As New BLContracts
            Return loBLAssets.GetContractbyId(clientId, languageId, verticalId, attFamily, id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractbyId")
        End Try
    End Function

    Public Function GetContractDetailsbyId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, id As Long) As Contracts Implements ICoreBusinessService.GetContractDetailsbyId
        Try

            Dim loBLAssets As New BLContracts
            ' Only id reaches BLContracts. clientId, languageId, verticalId and userId are
            ' accepted by this method but not used in the call.
            Return loBLAssets.GetContractDetailsbyId(id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractDetailsbyId")
        End Try
    End Function

    ''' <summary>
    ''' The attribute values arrive as a list of CustomDictionary entries, and the Long returned by
    ''' BLContracts.SaveContract is handed back to the caller unchanged.
    ''' </summary>
    Public Function SaveContract(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As System.Collections.Generic.List(Of PI.Entity.CustomDictionary)) As Long Implements ICoreBusinessService.SaveContract
        Try

            Dim loBLContracts As New BLContracts
            Return loBLContracts.SaveContract(clientId, languageId, verticalId, UserId, lstAttributeValues)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveContract")
        End Try
    End Function

    ''' <summary>
    ''' This returns the string that BLContracts gives for the entity, without changing it.
    ''' </summary>
    Public Function GetProducerbyEntityId(EntityId As Long) As String Implements ICoreBusinessService.GetProducerbyEntityId
        Try
            Dim loBLAssets As New BLContracts
            Return loBLAssets.GetProducerbyEntityId(EntityId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetProducerbyEntityId")
        End Try
    End Function
    ''' <summary>
    ''' The paging arguments (start index, page size and sort text) are passed through in this
    ''' order, and RecordCount is filled ByRef by BLContracts.
    ''' </summary>
    Public Function GetAllContractsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets) Implements ICoreBusinessService.GetAllContractsForProducerPaging
        Try
            Dim loBLContractAssets As New BLContracts
            Return loBLContractAssets.GetAllContractsForProducerPaging(ProducerId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllContractsForProducerPaging")
        End Try

    End Function

    ''' <summary>
    ''' This is a single-id read that returns a ContractAssets object rather than the dictionary
    ''' form returned by GetContractbyId.
    ''' </summary>
    Public Function GetContractsbyId(id As Long) As ContractAssets Implements ICoreBusinessService.GetContractsbyId
        Try

            Dim loBLContracts As New BLContracts
            Return loBLContracts.GetContractsbyId(id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractsbyId")
        End Try
    End Function

    ''' <summary>
    ''' This overload takes a ContractAssets object. It is told apart from the Contracts overload
    ''' below by its parameter types.
    ''' </summary>
    Public Function SaveContracts(objData As ContractAssets) As Long Implements ICoreBusinessService.SaveContracts
        Try

            Dim loBLContracts As New BLContracts
            Return loBLContracts.SaveContracts(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveContracts")
        End Try
    End Function
    ' CR Assets/Models Configuration and Contract Brand
    Public Function SaveContracts(objData As Contracts, clientId As Integer, verticalId As Integer, languageId As Integer) As Long Implements ICoreBusinessService.SaveContracts
        Try

            Dim loBLContracts As New BLContracts
            ' The Contracts overload calls BLContracts.SaveContract, singular, with clientId,
            ' verticalId, languageId in that order, which differs from the clientId, languageId,
            ' verticalId order used by most methods here. Both SaveContracts overloads use the
            ' same fault label.
            Return loBLContracts.SaveContract(objData, clientId, verticalId, languageId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveContracts")
        End Try
    End Function
    Public Function DeleteContract(ID As Long) As Boolean Implements ICoreBusinessService.DeleteContract
        Try
            Dim loBLContracts As New BLContracts
            ' The Boolean from BLContracts.DeleteContract is returned as is. What true or false
            ' means is decided by the business class.
            Return loBLContracts.DeleteContract(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "DeleteContract")
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other methods, this one has only the general catch. A WebFaultException raised by
    ''' EmailBusiness is therefore wrapped by PIException instead of being thrown again unchanged.
    ''' </summary>
    Public Function SendContractDetailMail(loMail As EmailDataSource) As Long Implements ICoreBusinessService.SendContractDetailMail
        Try
            Dim loEmailBusiness As New EmailBusiness
            Return loEmailBusiness.SendContractDetailMail(loMail)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SendContractDetailMail")
        End Try
    End Function
#End Region
    'Contract End

    'Assets Start
#Region " Assets"
    Public Function GetAllAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements ICoreBusinessService.GetAllAssetsPaging
        Try
            ' This follows the same JSON paging path as GetAllContractsPaging. Here parentId is an
            ' Integer, while the lookup methods above use a Long.
            Return JsonConvert.SerializeObject(New BLADOConnection().GetAllAssetsPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllAssetsPaging")
        End Try
    End Function
    ''' <summary>
    ''' The asset is returned as a Dictionary(Of String, Object) built by BLAssets, and attFamily is
    ''' passed through to it.
    ''' </summary>
    Public Function GetAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object) Implements ICoreBusinessService.GetAssetbyId
        Try

            Dim loBLAssets As New BLAssets
            Return loBLAssets.GetAssetbyId(clientId, languageId, verticalId, attFamily, id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAssetbyId")
        End Try
    End Function
    ''' <summary>
    ''' This returns the AssetMaster entity for the id, not the keyed dictionary returned by
    ''' GetAssetbyId.
    ''' </summary>
    Public Function GetAssetDetailsbyId(id As Long) As AssetMaster Implements ICoreBusinessService.GetAssetDetailsbyId
        Try

            Dim loBLAssets As New BLAssets
            Return loBLAssets.GetAssetDetailsbyId(id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAssetDetailsbyId")
        End Try
    End Function

    ''' <summary>
    ''' The returned Long comes straight from BLAssets.SaveAssets.
    ''' </summary>
    Public Function SaveAssets(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long Implements ICoreBusinessService.SaveAssets
        Try

            Dim loBLAssets As New BLAssets
            Return loBLAssets.SaveAssets(clientId, languageId, verticalId, UserId, lstAttributeValues)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveAssets")
        End Try
    End Function
    ''' <summary>
    ''' This returns the BLAssets result as a list of Lookup items for the given id.
    ''' </summary>
    Public Function GetAllAssetsbyAgendamentor(AgendamentorId As Long) As List(Of Lookup) Implements ICoreBusinessService.GetAllAssetsbyAgendamentor
        Try

            Dim loBLAssets As New BLAssets
            Return loBLAssets.GetAllAssetsbyAgendamentor(AgendamentorId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllAssetsbyAgendamentor")
        End Try
    End Function
    ''' <summary>
    ''' The Brand object that BLAssets returns for brandId is passed back as is.
    ''' </summary>
    Public Function GetProducerByBrandId(brandId As Long) As Brand Implements ICoreBusinessService.GetProducerByBrandId
        Try

            Dim loBLAssets As New BLAssets
            Return loBLAssets.GetProducerByBrandId(brandId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetProducerByBrandId")
        End Try
    End Function
#End Region
    'Assets End

    'AssetSeals Start
#Region " AssetSeals"
    ''' <summary>
    ''' The paging arguments and the ByRef RecordCount are forwarded to BLAssetSeals in the same
    ''' order they arrive.
    ''' </summary>
    Public Function GetAllAssetSealsPaging(AssetMasterId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of AssetSeals) Implements ICoreBusinessService.GetAllAssetSealsPaging
        Try
            Dim loBLAssetSeals As New BLAssetSeals
            Return loBLAssetSeals.GetAllAssetSealsPaging(AssetMasterId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllAssetSealsPaging")
        End Try

    End Function

    ''' <summary>
    ''' This takes no filter. Every Lookup item that BLAssetSeals.GetAllSeals returns goes back to
    ''' the caller.
    ''' </summary>
    Public Function GetAllSeals() As List(Of Lookup) Implements ICoreBusinessService.GetAllSeals
        Try
            Dim loBLAssetSeals As New BLAssetSeals
            Return loBLAssetSeals.GetAllSeals()
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllSeals")
        End Try
    End Function
    ''' <summary>
    ''' Seal ids are Integer here, while contract and asset ids above are Long.
    ''' </summary>
    Public Function GetAssetSealsbyID(ID As Integer) As AssetSeals Implements ICoreBusinessService.GetAssetSealsbyID
        Try

            Dim loBLAssetSeals As New BLAssetSeals
            Return loBLAssetSeals.GetAssetSealsbyID(ID)

        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAssetSealsbyID")
        End Try
    End Function

    ''' <summary>
    ''' This save returns an Integer from BLAssetSeals, not the Long returned by the contract and
    ''' asset saves.
    ''' </summary>
    Public Function SaveAssetSeals(objData As AssetSeals) As Integer Implements ICoreBusinessService.SaveAssetSeals
        Try

            Dim loBLAssetSeals As New BLAssetSeals
            Return loBLAssetSeals.SaveAssetSeals(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveAssetSeals")
        End Try
    End Function

    ''' <summary>
    ''' The Boolean from BLAssetSeals.DeleteAssetSeals is passed back unchanged.
    ''' </summary>
    Public Function DeleteAssetSeals(ID As Integer) As Boolean Implements ICoreBusinessService.DeleteAssetSeals
        Try

            Dim loBLAssetSeals As New BLAssetSeals
            Return loBLAssetSeals.DeleteAssetSeals(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "DeleteAssetSeals")
        End Try
    End Function
#End Region
    'AssetSeals End

    'ContractAssets Start
#Region " ContractAssets"
    Public Function GetAllExportContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements ICoreBusinessService.GetAllExportContractAssetsPaging
        Try

            ' This uses the same arguments as GetAllContractsPaging but calls the export query on
            ' BLADOConnection. The result is serialized to JSON the same way, and recordCount is
            ' set before serialization.
            Return JsonConvert.SerializeObject(New BLADOConnection().GetAllExportContractAssetsPaging(clientId, languageId, verticalId, userId, contractTypeId, entityId, contractStatusId, entityType, filterCondition, pageSize, pageIndex, recordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllExportContractAssetsPaging")
        End Try

    End Function
    ''' <summary>
    ''' This works like GetContractbyId but goes through BLContractAssets, and it returns the link
    ''' record as a keyed dictionary.
    ''' </summary>
    Public Function GetContractAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object) Implements ICoreBusinessService.GetContractAssetbyId
        Try

            Dim loBLContractAssets As New BLContractAssets
            Return loBLContractAssets.GetContractAssetbyId(clientId, languageId, verticalId, attFamily, id)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractAssetbyId")
        End Try
    End Function

    ''' <summary>
    ''' contractId comes last and is forwarded after the attribute list, so the saved values go to
    ''' BLContractAssets along with the contract id.
    ''' </summary>
    Public Function SaveContractAssets(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, lstAttributeValues As List(Of CustomDictionary), contractId As Long) As Long Implements ICoreBusinessService.SaveContractAssets
        Try

            Dim loBLContractAssets As New BLContractAssets
            Return loBLContractAssets.SaveContractAssets(clientId, languageId, verticalId, UserId, lstAttributeValues, contractId)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveContractAssets")
        End Try
    End Function
    Public Function GetAllContractAssetsPaging(ContractId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets) Implements ICoreBusinessService.GetAllContractAssetsPaging
        Try
            Dim loBLContractAssets As New BLContractAssets
            ' The paging arguments are scoped by ContractId, and RecordCount is filled ByRef.
            Return loBLContractAssets.GetAllContractAssetsPaging(ContractId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllContractAssetsPaging")
        End Try

    End Function
    Public Function GetAllAssetSealForContractPaging(BrandId As Long, contractId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets) Implements ICoreBusinessService.GetAllAssetSealForContractPaging
        Try
            Dim loBLContractAssets As New BLContractAssets
            ' This listing is filtered by both BrandId and contractId, and the paging arguments
            ' follow in the same order as the other jt-style listings.
            Return loBLContractAssets.GetAllAssetSealForContractPaging(BrandId, contractId, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllAssetSealForContractPaging")
        End Try

    End Function

    ''' <summary>
    ''' This overload and the next share a name and differ only in the id type. A call with an
    ''' Integer argument resolves here and returns a ContractAssets object. A call with a Long
    ''' argument resolves to the next overload and returns an Integer.
    ''' </summary>
    Public Function GetContractAssetsbyID(ID As Integer) As ContractAssets Implements ICoreBusinessService.GetContractAssetsbyID
        Try

            Dim loBLContractAssets As New BLContractAssets
            Return loBLContractAssets.GetContractAssetsbyID(ID)

        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractAssetsbyID")
        End Try
    End Function
    Public Function GetContractAssetsbyID(ID As Long) As Integer Implements ICoreBusinessService.GetContractAssetsbyID
        Try

            Dim loBLContractAssets As New BLContractAssets
            ' This calls the one-argument GetContractAssetbyId overload on BLContractAssets, not
            ' the GetContractAssetsbyID method used by the overload above.
            Return loBLContractAssets.GetContractAssetbyId(ID)

        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetContractAssetsbyID")
        End Try
    End Function

    ''' <summary>
    ''' This overload takes a ContractAssets object and a client id instead of an attribute list,
    ''' and returns an Integer rather than a Long.
    ''' </summary>
    Public Function SaveContractAssets(ClientID As Integer, objData As ContractAssets) As Integer Implements ICoreBusinessService.SaveContractAssets
        Try

            Dim loBLContractAssets As New BLContractAssets
            Return loBLContractAssets.SaveContractAssets(ClientID, objData)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex

        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SaveContractAssets")
        End Try
    End Function

    Public Function DeleteContractAssets(ID As Integer) As Boolean Implements ICoreBusinessService.DeleteContractAssets
        Try

            Dim loBLContractAssets As New BLContractAssets
            ' The Boolean from BLContractAssets.DeleteContractAssets is returned unchanged.
            Return loBLContractAssets.DeleteContractAssets(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "DeleteContractAssets")
        End Try
    End Function

    Public Function GetAllContractAssetsForProducerPaging(ProducerId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ContractAssets) Implements ICoreBusinessService.GetAllContractAssetsForProducerPaging
        Try
            Dim loBLContractAssets As New BLContractAssets
            ' This is the contract-asset counterpart of GetAllContractsForProducerPaging, with the
            ' same arguments sent to BLContractAssets.
            Return loBLContractAssets.GetAllContractAssetsForProducerPaging(ProducerId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "GetAllContractAssetsForProducerPaging")
        End Try

    End Function

    'Renew Flow in AD/ Assets Contracts
    Public Function GetContractDetailsbyId(ID As Integer, isContract As Boolean) As ContractAssets Implements ICoreBusinessService.GetContractDetailsbyId
        Try

            Dim loBLContractAssets As New BLContractAssets
            ' This overload is chosen by its (Integer, Boolean) parameters. isContract is passed
            ' to BLContractAssets.GetContractDetailsbyID, which decides how it is used.
            Return loBLContractAssets.GetContractDetailsbyID(ID, isContract)
        Catch ex As WebFaultException(Of ExceptionContainer)

            Throw ex
        Catch ex As Exception

            ' The fault label uses the spelling GetContractDetailsbyID, so log searches for this
            ' operation must use that form and not the method name.
            Throw ExceptionContainer.PIException(ex, "GetContractDetailsbyID")
        End Try
    End Function

#End Region
    'ContractAssets End

End Class
