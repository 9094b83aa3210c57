Imports TELTATRA.Business
Imports TELTATRA.ServiceContract
Imports PI.Business
Imports System.ServiceModel.Web
Imports System.ServiceModel
Imports PI.Data
Imports PI.TranslationLayer
Imports System.ServiceModel.Activation
Imports Newtonsoft.Json

Partial Public Class ProInspectorJson
    Implements IProInspectorJson


#Region "Attributes"

    ''' <summary>
    ''' Returns the attribute list for a client, language, vertical, attribute family and column
    ''' type, keeping only attributes whose ATT_PRESENT_BO flag is True. The optional
    ''' attributesFamilyId and objectGroupID default to 0 when the caller leaves them out, and are
    ''' passed on unchanged to BLAttributes.GetAttributeList.
    ''' </summary>
    Public Function GetAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As PI.Entity.AttributeList Implements IProInspectorJson.GetAttributeList
        Try
            ' Every operation in this class does its work only when IsValidateUserWithToken
            ' returns True. Otherwise it throws an "Authentication Failed" fault named after the
            ' operation, so no business object is created for a rejected call.
            If IsValidateUserWithToken() Then
                Dim objAttributesBL As New BLAttributes()


                Dim objAttributeList As New PI.Entity.AttributeList()
                ' A fresh AttributeList is filled with only the filtered items. For example, if
                ' the business layer returns five attributes and three have ATT_PRESENT_BO True,
                ' the caller gets those three. The identity Select keeps them in the order the
                ' business layer gave them.
                objAttributeList.lstAttribute = objAttributesBL.GetAttributeList(ClientId, languageid, VerticalId, AttFamily, AttColumntype, attributesFamilyId, objectGroupID, True).lstAttribute.Where(Function(a) a.ATT_PRESENT_BO = True).Select(Function(a) a).ToList()
                Return objAttributeList
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttributeList")
            End If

        Catch exweb As WebFaultException(Of ExceptionContainer)
            ' The typed Catch sits before the general one so that a WebFaultException(Of
            ' ExceptionContainer) raised inside the Try reaches the caller as it is. This includes
            ' the authentication fault whenever PIException yields that type. If the general Catch
            ' came first, such a fault would be wrapped a second time.
            Throw exweb
        Catch ex As Exception
            ' Any other exception goes through ExceptionContainer.PIException together with the
            ' operation name, so the client can tell which operation failed. Every method below
            ' repeats this same two-level Catch order.
            Throw ExceptionContainer.PIException(ex, "GetAttributeList")
        End Try
    End Function

    ''' <summary>
    ''' Returns the attributes that apply to a task type and product, using the same ATT_PRESENT_BO
    ''' filter as GetAttributeList but loading through BLADOConnection rather than BLAttributes.
    ''' </summary>
    Public Function GetTaskAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, taskType As Integer, productId As Integer, AttFamily As Integer) As PI.Entity.AttributeList Implements IProInspectorJson.GetTaskAttributeList
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLADOConnection()
                Dim bllAttributes As New BLAttributes
                Dim objAttributeList As New PI.Entity.AttributeList()
                ' The numeric AttFamily is first turned into a code by BLAttributes.AttributeCode,
                ' because GetTaskAttributeList takes that code in place of the raw family number.
                ' Only attributes with ATT_PRESENT_BO True are copied into the returned list.
                objAttributeList.lstAttribute = objBL.GetTaskAttributeList(ClientId, languageid, VerticalId, taskType, productId, bllAttributes.AttributeCode(AttFamily), True).lstAttribute.Where(Function(a) a.ATT_PRESENT_BO = True).Select(Function(a) a).ToList()
                Return objAttributeList
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetTaskAttributeList")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTaskAttributeList")
        End Try
    End Function

    ''' <summary>
    ''' Returns the attribute states that a workflow status defines for one user and one task
    ''' workflow detail row.
    ''' </summary>
    Public Function GetAttributesStateByStatusId(userId As Long, taskWorkFlowDetailsId As Long, statusId As Long) As List(Of PI.Entity.TaskWorkFlowDetailsAttributesStatus) Implements IProInspectorJson.GetAttributesStateByStatusId
        Try

            If IsValidateUserWithToken() Then
                ' The second argument to GetWorkFlowStatusAttributesByUserID is always 0 here, so
                ' callers cannot choose it. Only userId, taskWorkFlowDetailsId and statusId vary
                ' between calls.
                Return New BLTaskWorkFlow().GetWorkFlowStatusAttributesByUserID(userId, 0, taskWorkFlowDetailsId, statusId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttributesStateByStatusId")
            End If

        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttributesStateByStatusId")
        End Try
    End Function

    ''' <summary>
    ''' Returns attribute details as a plain list for the same selection keys as GetAttributeList.
    ''' Unlike GetAttributeList, it applies no ATT_PRESENT_BO filter, so every item the business
    ''' layer returns reaches the caller.
    ''' </summary>
    Public Function GetAttributeDetails(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.Attribute) Implements IProInspectorJson.GetAttributeDetails
        Try
            If IsValidateUserWithToken() Then
                Dim objAttributesBL As New BLAttributes()
                Return objAttributesBL.GetAttributeDetails(ClientId, languageid, VerticalId, AttFamily, AttColumntype, attributesFamilyId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttributeDetails")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttributeDetails")
        End Try
    End Function

    ''' <summary>
    ''' Saves a set of attribute values, each a CustomDictionary, for one attribute family and
    ''' returns the Long produced by BLADOConnection.SaveAttributeValues. The two optional ids
    ''' default to 0 and are forwarded unchanged.
    ''' </summary>
    Public Function SaveAttributeValues(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As Long Implements IProInspectorJson.SaveAttributeValues
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLADOConnection
                Return objBL.SaveAttributeValues(clientId, languageId, verticalId, attFamily, lstAttributeValues, attributesFamilyId, objectGroupID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveAttributeValues")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveAttributeValues")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of attribute values as a JSON string. recordCount is ByRef, so the caller
    ''' gets back the total row count that the business call writes into it.
    ''' </summary>
    Public Function GetAttributeValuesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, filterWhere As String, attFamily As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAttributeValuesPaging
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLADOConnection

                ' The business call runs first, while its arguments are evaluated, so recordCount
                ' is already set before Newtonsoft.Json serializes the page. The service therefore
                ' returns the JSON text, not the object graph.
                Dim lstAttributeSettings As String = JsonConvert.SerializeObject(objBL.GetAttributeValuesPaging(clientId, languageId, verticalId, filterWhere, attFamily, pageSize, pageIndex, recordCount))

                Return lstAttributeSettings
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttributeValuesPaging")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttributeValuesPaging")
        End Try
    End Function

    ''' <summary>
    ''' Fetches the attribute values of one record by id for the given family, with optional family
    ''' and object group ids that default to 0.
    ''' </summary>
    Public Function GetAttributeValuesbyId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Int32 = 0) As String Implements IProInspectorJson.GetAttributeValuesbyId
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLADOConnection


                ' The result is serialized with Newtonsoft.Json, so whatever shape
                ' BLADOConnection.GetAttributeValuesbyId returns reaches the client as a JSON
                ' string.
                Dim lstAttributeSettings As String = JsonConvert.SerializeObject(objBL.GetAttributeValuesbyId(clientId, languageId, verticalId, attFamily, id, attributesFamilyId, objectGroupID))

                Return lstAttributeSettings
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttributeValuesbyId")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttributeValuesbyId")
        End Try
    End Function

    ''' <summary>
    ''' Deletes one attribute value record by id and passes back the Integer that
    ''' BLADOConnection.DeleteAttributeValue returns. attributesFamilyId defaults to 0 when omitted.
    ''' </summary>
    Public Function DeleteAttributeValue(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, Optional attributesFamilyId As Long = 0) As Integer Implements IProInspectorJson.DeleteAttributeValue
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLADOConnection
                Return objBL.DeleteAttributeValue(clientId, languageId, verticalId, attFamily, id, attributesFamilyId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteAttributeValue")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteAttributeValue")
        End Try
    End Function


#End Region

#Region "Internal Table Values"

    ''' <summary>
    ''' Returns one page of internal table rows under a parent id, filtered by filterCondition.
    ''' recordCount is ByRef and is filled by BLInternalTables with the total count, so the client
    ''' can compute the number of pages.
    ''' </summary>
    Public Function GetAllInternalTablesByMasterID(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, parentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.InternalTables) Implements IProInspectorJson.GetAllInternalTablesByMasterID
        Try
            If IsValidateUserWithToken() Then
                Dim objInternalTablesBL As New BLInternalTables()
                Return objInternalTablesBL.GetAllInternalTablesByMasterID(clientId, languageId, verticalId, filterCondition, pageSize, pageIndex, parentId, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllInternalTablesByMasterID")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllInternalTablesByMasterID")
        End Try
    End Function

    ''' <summary>
    ''' Returns a single internal table row by its id. This is the only operation in the region that
    ''' takes no client, language or vertical keys.
    ''' </summary>
    Public Function GetInternalTableValuebyId(ID As Long) As PI.Entity.InternalTables Implements IProInspectorJson.GetInternalTableValuebyId
        Try
            If IsValidateUserWithToken() Then
                Dim objInternalTablesBL As New BLInternalTables()
                Return objInternalTablesBL.GetInternalTableValuebyId(ID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInternalTableValuebyId")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInternalTableValuebyId")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of lookup values for a dynamic internal table, selected by parentId and ID
    ''' and narrowed by filterCondition.
    ''' </summary>
    Public Function GetAllDynamicInternalTableValues(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, parentId As Long, ID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Lookup) Implements IProInspectorJson.GetAllDynamicInternalTableValues
        Try
            If IsValidateUserWithToken() Then
                Dim objADO As New BLADOConnection
                ' recordCount is passed by reference into GetAllInternalTableValuesList, so the
                ' total it sets is what the caller receives alongside the page.
                Return objADO.GetAllInternalTableValuesList(clientId, languageId, verticalId, parentId, ID, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllDynamicInternalTableValues")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllDynamicInternalTableValues")
        End Try
    End Function


#End Region


    ''' <summary>
    ''' Returns the attribute list used for mass updates. It goes straight through
    ''' BLAttributes.GetMassUpdateAttributeList with no ATT_PRESENT_BO filtering in this layer.
    ''' </summary>
    Public Function GetMassUpdateAttributeList(ClientId As Integer, languageid As Integer, VerticalId As Integer, AttFamily As Integer, AttColumntype As Integer) As PI.Entity.AttributeList Implements IProInspectorJson.GetMassUpdateAttributeList
        Try
            If IsValidateUserWithToken() Then
                Dim objAttributesBL As New BLAttributes()
                Return objAttributesBL.GetMassUpdateAttributeList(ClientId, languageid, VerticalId, AttFamily, AttColumntype)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetMassUpdateAttributeList")
            End If

        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMassUpdateAttributeList")
        End Try
    End Function

    ''' <summary>
    ''' Returns the mobile menu entries for a technician, UI type and business vertical. The result
    ''' is typed as a list of the BLMobileDynamicMenus business class itself, and entityID defaults
    ''' to 0.
    ''' </summary>
    Public Function GetMobileDynamicMenus(ByVal technicianId As Integer, uiType As String, businessverticalsId As Long, Optional entityID As Long = 0) As System.Collections.Generic.List(Of TELTATRA.Business.BLMobileDynamicMenus) Implements IProInspectorJson.GetMobileDynamicMenus
        Try
            If IsValidateUserWithToken() Then
                Dim bl As New TELTATRA.Business.BLMobileDynamicMenus
                Return bl.GetMobileDynamicMenus(technicianId, uiType, businessverticalsId, entityID)
            Else
                ' When token validation fails, this operation uses the message "Get Mobile Dynamic
                ' Menus Failed" instead of "Authentication Failed". Any client that matches on the
                ' message text must handle this wording separately.
                Throw ExceptionContainer.PIException("Get Mobile Dynamic Menus Failed", "GetMobileDynamicMenus")
            End If
        Catch webEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw webEx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMobileDynamicMenus")
        End Try
    End Function

#Region "ListSettings"
    ''' <summary>
    ''' Returns the list settings stored under listCode for a client, language and vertical.
    ''' attributesFamilyId defaults to 0 and is forwarded to BLListSettings.
    ''' </summary>
    Public Function GetListSettings(clientId As Integer, languageId As Integer, verticalId As Integer, listCode As String, Optional attributesFamilyId As Long = 0) As List(Of PI.Entity.ListSettings) Implements IProInspectorJson.GetListSettings
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLListSettings
                Return objBL.GetListSettings(clientId, languageId, verticalId, listCode, attributesFamilyId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetListSettings")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetListSettings")
        End Try
    End Function

#End Region

#Region "Establishment"

    ''' <summary>
    ''' Returns one entity as a Dictionary(Of String, Object), so each field comes back by name
    ''' rather than as a typed entity. Here verticalId is a Long, whereas most other operations take
    ''' it as an Integer.
    ''' </summary>
    Public Function GetEntitybyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object) Implements IProInspectorJson.GetEntitybyId
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New PI.Business.BLEntity
                Return objBL.GetEntitybyId(clientId, languageId, verticalId, attFamily, id)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetEntitybyId")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntitybyId")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of entities for a user as a JSON string, with the total row count written
    ''' back through the ByRef recordCount.
    ''' </summary>
    Public Function GetAllEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAllEntity
        Try
            If IsValidateUserWithToken() Then
                Dim objADO As New BLADOConnection
                Dim lstEst As String
                ' This calls the same BLADOConnection.GetAllEntity as GetAllEntityNew but fixes
                ' IsUserEntity and orgHierarchyId at 0. Calling GetAllEntity with given keys is
                ' therefore the same as calling GetAllEntityNew with IsUserEntity 0 and
                ' orgHierarchyId 0.
                lstEst = JsonConvert.SerializeObject(objADO.GetAllEntity(clientId, languageId, verticalId, 0, UserID, filterCondition, pageSize, pageIndex, 0, recordCount))
                Return lstEst
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllEntity")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEntity")
        End Try
    End Function

    ''' <summary>
    ''' This is the variant of GetAllEntity that lets the caller set IsUserEntity and, optionally,
    ''' orgHierarchyId, which defaults to 0.
    ''' </summary>
    Public Function GetAllEntityNew(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEntity As Integer, UserID As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional orgHierarchyId As Long = 0) As String Implements IProInspectorJson.GetAllEntityNew
        Try
            If IsValidateUserWithToken() Then
                Dim objADO As New BLADOConnection
                Dim lstEst As String
                ' Both caller values are forwarded in the same positions that GetAllEntity fills
                ' with 0. The page is then serialized to JSON after recordCount has been set.
                lstEst = JsonConvert.SerializeObject(objADO.GetAllEntity(clientId, languageId, verticalId, IsUserEntity, UserID, filterCondition, pageSize, pageIndex, orgHierarchyId, recordCount))
                Return lstEst
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllEntityNew")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEntityNew")
        End Try
    End Function

    ''' <summary>
    ''' Returns entity lookups for a client. pageIndex comes before pageSize here, the reverse of
    ''' most other paging operations, and recordCount is an Integer rather than a Long, so callers
    ''' must match this signature exactly.
    ''' </summary>
    Public Function GetAllLookupEntity(clientId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Lookup) Implements IProInspectorJson.GetAllLookupEntity
        Try
            If IsValidateUserWithToken() Then
                Dim objADO As New PI.Business.BLEntity
                Return objADO.GetAllLookupEntity(clientId, filterCondition, pageIndex, pageSize, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllLookupEntity")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLookupEntity")
        End Try
    End Function

    ''' <summary>
    ''' Saves an entity from a list of CustomDictionary attribute values for the given family and
    ''' user. It returns the Long produced by BLEntity.SaveEntity.
    ''' </summary>
    Public Function SaveEntity(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, AttFamily As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary)) As Long Implements IProInspectorJson.SaveEntity
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New PI.Business.BLEntity
                Return objBL.SaveEntity(clientId, languageId, verticalId, UserId, AttFamily, lstAttributeValues)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveEntity")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveEntity")
        End Try
    End Function

    ''' <summary>
    ''' Deletes one entity by id for a client and vertical, and passes back the Boolean result of
    ''' BLEntity.DeleteEntity.
    ''' </summary>
    Public Function DeleteEntity(clientId As Integer, verticalId As Integer, id As Long) As Boolean Implements IProInspectorJson.DeleteEntity
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New PI.Business.BLEntity
                Return objBL.DeleteEntity(clientId, verticalId, id)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteEntity")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteEntity")
        End Try
    End Function


#End Region

#Region "Object"

    ''' <summary>
    ''' Returns one object as a name-to-value dictionary. scheduleId is passed through to
    ''' BLObject.GetObjectbyId along with the usual client, language, vertical and family keys.
    ''' </summary>
    Public Function GetObjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, scheduleId As Integer) As Dictionary(Of String, Object) Implements IProInspectorJson.GetObjectbyId
        Try
            If IsValidateUserWithToken() Then
                Dim objBL As New BLObject
                Return objBL.GetObjectbyId(clientId, languageId, verticalId, attFamily, id, scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetObjectbyId")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectbyId")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of objects as a DataTable, filtered by entity, object, a date range given as
    ''' strings, and a filter condition. recordCount is ByRef and receives the total count.
    ''' </summary>
    Public Function GetAllObject(clientId As Integer, languageId As Integer, verticalId As Integer, IsUserEstablishment As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, organisationId As Long) As DataTable Implements IProInspectorJson.GetAllObject
        Try
            If IsValidateUserWithToken() Then
                Dim dttest As DataTable
                Dim objADO As New BLADOConnection
                ' Every caller argument, including IsUserEstablishment and organisationId, is
                ' forwarded to BLADOConnection.GetAllObject. The DataTable it returns goes back to
                ' the client without conversion.
                dttest = objADO.GetAllObject(clientId, languageId, verticalId, IsUserEstablishment, UserID, entityId, ObjectId, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, organisationId)

                Return dttest
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllObject")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObject")
        End Try
    End Function

    ''' <summary>
    ''' The Obsolete attribute makes the compiler warn any code that calls this method and points it
    ''' to GetAllObjectStaticDynamic. The operation itself still runs normally.
    ''' </summary>
    <Obsolete("Dont Use this Method Instead Use GetAllObjectStaticDynamic Method")>
    Public Function GetAllObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAllObjectNew
        Try
            If IsValidateUserWithToken() Then
                Dim dttest As DataTable
                Dim objADO As New BLADOConnection
                ' This uses the same GetAllObject call as the DataTable operation but fixes
                ' IsUserEstablishment and organisationId at 0, so the caller cannot choose either
                ' value.
                dttest = objADO.GetAllObject(clientId, languageId, verticalId, 0, UserID, entityId, ObjectId, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, 0)

                Dim lstobject As String
                ' The DataTable is turned into a JSON string by Newtonsoft.Json, so this operation
                ' returns text where GetAllObject returns the table itself.
                lstobject = JsonConvert.SerializeObject(dttest)
                Return lstobject
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllObjectNew")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectNew")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of objects as a five-part Tuple: a String, two lists of name-to-value
    ''' dictionaries, a list of Contacts and a list of Transfers. The total row count comes back
    ''' through the ByRef recordCount.
    ''' </summary>
    Public Function GetAllObjectStaticDynamic(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Long, entityId As Long, ObjectId As Long, ObjectTypeId As Integer, StartDate As String, EndDate As String, objectGroupCode As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of PI.Entity.Contacts), List(Of PI.Entity.Transfers)) Implements IProInspectorJson.GetAllObjectStaticDynamic
        Try
            If IsValidateUserWithToken() Then
                Dim objADO As New BLADOConnection

                ' The fourth argument is fixed at 0. ObjectTypeId is passed before ObjectId here,
                ' although the service signature lists ObjectId first, so the order must be kept
                ' in step with BLADOConnection.GetAllObjectStaticDynamic when either signature
                ' changes.
                Dim result As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of PI.Entity.Contacts), List(Of PI.Entity.Transfers)) =
                    objADO.GetAllObjectStaticDynamic(clientId, languageId, verticalId, 0, UserID, entityId, ObjectTypeId, ObjectId, StartDate, EndDate, objectGroupCode, filterCondition, pageSize, pageIndex, recordCount)

                Return result
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllObjectStaticDynamic")
            End If
        Catch exweb As WebFaultException(Of ExceptionContainer)
            Throw exweb
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectStaticDynamic")
        End Try
    End Function


#End Region


End Class
