Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Web
Imports System.Web.HttpContext
Imports TELTATRA.Business
Imports TELTATRA.ServiceContract


Partial Public Class ProInspectorJson
    Implements IProInspectorJson
#Region "LookUp Call"
    ''' <summary>
    ''' Returns one page of lookup objects for the calling user. Every method in this class has the
    ''' same shape: a token check gates the call, a newly created business object does the work, and
    ''' faults are normalised. recordCount is ByRef and is passed straight to the business call, so
    ''' any total written there reaches the service caller. objectTypeId defaults to 0 when the
    ''' client leaves it out.
    ''' </summary>
    Public Function GetLookUpObjects(clientId As Integer,
                                 languageId As Integer,
                                 verticalId As Integer,
                                 userId As Integer,
                                 ProjectID As Long,
                                 parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional objectTypeId As Integer = 0) As List(Of PI.Entity.ObjectLookup) Implements TELTATRA.ServiceContract.IProInspectorJson.GetLookUpObjects
        Try
            ' IsValidateUserWithToken runs before any business object is created, so an
            ' unauthenticated request never reaches the data layer.
            If IsValidateUserWithToken() Then
                Dim blLookup As New PI.Business.BLLookup
                Return blLookup.GetLookUpObjects(clientId, languageId, verticalId, userId, ProjectID, parentId, filterCondition, pageSize, pageIndex, recordCount, objectTypeId)
            Else
                ' The fault is built from a message and the operation name. It is thrown inside
                ' the Try, so it goes to the first Catch below.
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetLookUpObjects")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            ' This handler must stay ahead of the general Exception handler. It lets faults that
            ' are already ExceptionContainer web faults, including the authentication fault above,
            ' pass out unchanged instead of being wrapped a second time by the next handler.
            Throw ex
        Catch ex As Exception
            ' Any other error becomes a PIException tagged with this operation's name, so the
            ' client gets a structured fault rather than a raw server exception.
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetLookUpObjects")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of establishment objects under an entity, with or without the parent object.
    ''' The integer isShowParentObject is turned into a Boolean because the business method takes a
    ''' Boolean. ObjectId, ObjectTypeId and ProductId default to 0, 0 and an empty string.
    ''' </summary>
    Public Function GetParentObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, EntityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, isShowParentObject As Integer, ByRef recordCount As Long, Optional ObjectId As Long = 0, Optional ObjectTypeId As Integer = 0, Optional ProductId As String = "") As List(Of PI.Entity.Establishment) Implements TELTATRA.ServiceContract.IProInspectorJson.GetParentObject
        Try
            If IsValidateUserWithToken() Then
                Dim blObject As PI.Business.BLLookup = New PI.Business.BLLookup()

                Dim objectList As New List(Of PI.Entity.Establishment)
                Dim showParentObject As Boolean
                ' Only the exact value 1 turns the flag on. Values such as 0, 2 or -1 all give
                ' False.
                If (isShowParentObject = 1) Then
                    showParentObject = True
                Else
                    showParentObject = False
                End If
                ' The business method takes its arguments in a different order from this method.
                ' ObjectId and ObjectTypeId come before the flag, then recordCount, with ProductId
                ' last. Keep that order if parameters are added.
                Return blObject.GetAllObjectPartialView(clientId, languageId, verticalId, userId, EntityId, filterCondition, pageSize, pageIndex, ObjectId, ObjectTypeId, showParentObject, recordCount, ProductId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetParentObject")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetParentObject")
        End Try
    End Function

#End Region


#Region "Get Lookup Values"
    ''' <summary>
    ''' Returns the items of one lookup list, selected by its id.
    ''' </summary>
    Public Function GetLookUpDataItem(lookUpId As Integer) As List(Of PI.Entity.Lookup) Implements TELTATRA.ServiceContract.IProInspectorJson.GetLookUpDataItem
        Try
            If IsValidateUserWithToken() Then
                Dim blLookup As New PI.Business.BLLookup
                Return blLookup.GetLookUpDataItems(lookUpId)
            Else
                ' The fault label here is "GetLookUpDataItems", the business method's name rather
                ' than this operation's, so faults from this endpoint carry that name.
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetLookUpDataItems")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetLookUpDataItems")
        End Try
    End Function
#End Region

#Region " Manage Contact "

    ''' <summary>
    ''' Returns a TELTATRA.Business.BLContacts object for an inspection, so the contract exposes the
    ''' business class itself as its result type. This region also uses PI.Business.BLContacts,
    ''' which is a different class with the same short name.
    ''' </summary>
    Public Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As Business.BLContacts Implements TELTATRA.ServiceContract.IProInspectorJson.GetContactForInspection
        Try
            If IsValidateUserWithToken() Then
                Dim blContact As New TELTATRA.Business.BLContacts()
                Return blContact.GetContactForInspection(projectId, objectId, entityId, projectObjectId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetContactForInspection")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetContactForInspection")
        End Try
    End Function

    ''' <summary>
    ''' Inserts a contact and returns the Long from the insert. Unlike the lookup methods, errors
    ''' that are not web faults are rethrown as they are, not wrapped into a PIException.
    ''' </summary>
    Public Function InsertContact(pEntityContactDetails As Business.BLContacts) As Long Implements TELTATRA.ServiceContract.IProInspectorJson.InsertContact
        Try
            If IsValidateUserWithToken() Then
                Dim oBLcontacts As New TELTATRA.Business.BLContacts
                Return oBLcontacts.InsertContact(pEntityContactDetails)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "InsertContact")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Works as an upsert for contacts: a dbID of 0 marks a record that has not been stored yet.
    ''' </summary>
    Public Function UpdateContact(pEntityContactDetails As Business.BLContacts) As Long Implements TELTATRA.ServiceContract.IProInspectorJson.UpdateContact
        Try
            If IsValidateUserWithToken() Then
                Dim oBLcontacts As New TELTATRA.Business.BLContacts
                ' For example, a contact sent with dbID 0 is inserted and this returns
                ' InsertContact's result. One with dbID 42 goes to UpdateContact instead. The
                ' early Return keeps new records off the update path.
                If pEntityContactDetails.dbID = 0 Then
                    Return oBLcontacts.InsertContact(pEntityContactDetails)
                End If
                Return oBLcontacts.UpdateContact(pEntityContactDetails)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "UpdateContact")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

   
    ''' <summary>
    ''' Returns one contact of the given type under a parent record. It uses the PI business layer's
    ''' BLContacts rather than the TELTATRA one used above.
    ''' </summary>
    Public Function GetContactbyParentId(parentId As Long, contactType As String) As PI.Entity.Contacts Implements TELTATRA.ServiceContract.IProInspectorJson.GetContactbyParentId
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLContacts().GetContactbyParentId(parentId, contactType)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetContactbyParentId")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query as GetContactbyParentId but returns every matching contact as a list.
    ''' </summary>
    Public Function GetContactListByParentId(parentId As Long, contactType As String) As List(Of PI.Entity.Contacts) Implements TELTATRA.ServiceContract.IProInspectorJson.GetContactListByParentId
        Try
            If IsValidateUserWithToken() Then
                Dim oBLcontacts As New PI.Business.BLContacts()

                Return oBLcontacts.GetContactListByParentId(parentId, contactType)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetContactListByParentId")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Manage Tasks "

    ''' <summary>
    ''' Loads the workflow execution for a task type, product, entity and schedule through
    ''' BLADOConnection. The business object is created inline and used for this one call only.
    ''' </summary>
    Public Function GetTaskWorflowExecution(TaskTypeId As Integer, ProductId As Integer, EntityId As Long, ScheduleId As Long, clientId As Integer, verticalId As Integer) As PI.Entity.TaskWorkflowExecution Implements TELTATRA.ServiceContract.IProInspectorJson.GetTaskWorflowExecution
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLADOConnection().GetTaskWorflowExecution(TaskTypeId, ProductId, EntityId, ScheduleId, clientId, verticalId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskWorflowExecution")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

   

    ''' <summary>
    ''' Returns the workflow execution details of a task as seen by the given logged-in user.
    ''' </summary>
    Public Function GetTaskWorflowExecutionByUserId(TaskId As Long, LoggedInUserId As Integer) As List(Of PI.Entity.TaskWorkflowExecutionDetails) Implements TELTATRA.ServiceContract.IProInspectorJson.GetTaskWorflowExecutionByUserId
        Try
            If IsValidateUserWithToken() Then
                Dim blDatabase As New PI.Business.BLADOConnection()
                Return blDatabase.GetTaskWorflowExecutionByUserId(TaskId, LoggedInUserId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskWorflowExecutionByUserId")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists the users of an inspection schedule. It shares GetEntityProductUserslist with
    ''' GetEntityProductUsersList below, and the two endpoints differ only in which arguments they
    ''' fill.
    ''' </summary>
    Public Function GetInspectionUser(scheduleId As Long) As List(Of PI.Entity.EntityProductUsersList) Implements TELTATRA.ServiceContract.IProInspectorJson.GetInspectionUser
        Try
            If IsValidateUserWithToken() Then
                ' Entity and product are passed as 0 and the Boolean as False, so only scheduleId
                ' comes from the caller. Compare the call in GetEntityProductUsersList, which
                ' sends True and a scheduleId of 0.
                Return New PI.Business.BLADOConnection().GetEntityProductUserslist(0, 0, False, scheduleId)
            Else
                ' The fault label "GetInspectionUsers" is not the same as this operation's name.
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetInspectionUsers")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This calls the three-argument overload of GetTaskWorflowExecution. It returns a list of
    ''' execution details, not the single execution returned by the six-argument call above.
    ''' </summary>
    Public Function GetTaskWorflowExecutionWorkflowID(workflowActivityId As Long, taskId As Long, isDefault As Boolean) As List(Of PI.Entity.TaskWorkflowExecutionDetails) Implements TELTATRA.ServiceContract.IProInspectorJson.GetTaskWorflowExecutionWorkflowID
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLADOConnection().GetTaskWorflowExecution(workflowActivityId, taskId, isDefault)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskWorflowExecutionWorkflowID")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

  

    ''' <summary>
    ''' Lists the users linked to an entity and a product.
    ''' </summary>
    Public Function GetEntityProductUsersList(entityId As Long, productId As Integer) As List(Of PI.Entity.EntityProductUsersList) Implements TELTATRA.ServiceContract.IProInspectorJson.GetEntityProductUsersList
        Try
            If IsValidateUserWithToken() Then
                ' entityId and productId come from the caller, the Boolean is True and scheduleId
                ' is fixed at 0. This is the mirror image of the call in GetInspectionUser.
                Return New PI.Business.BLADOConnection().GetEntityProductUserslist(entityId, productId, True, 0)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetEntityProductUsersList")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

   
#End Region

#Region "Contact/EstablishmentManagment"
    ''' <summary>
    ''' Saves a contact entity through the PI business layer and returns the Long from SaveContact.
    ''' Unlike InsertContact and UpdateContact, unexpected errors are wrapped into a PIException
    ''' here.
    ''' </summary>
    Public Function SaveContacts(objData As PI.Entity.Contacts) As Long Implements TELTATRA.ServiceContract.IProInspectorJson.SaveContacts
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLContacts().SaveContact(objData)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "SaveContacts")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "SaveContacts")
        End Try
    End Function
#End Region

#Region " PIServiceTypes "

    ''' <summary>
    ''' Returns a client's enterprise products as lookup items. The business call always gets 0 as
    ''' its second argument.
    ''' </summary>
    Public Function GetAllEnterpriceProduct(clientId As Integer) As List(Of PI.Entity.Lookup) Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllEnterpriceProduct
        Try
            ' IsValidateUserWithToken is still called here even without parentheses, because
            ' Visual Basic allows a parameterless function to be called that way.
            If (IsValidateUserWithToken) Then
                'Get All EnterpriseProduct
                Return New PI.Business.BLPIServiceTypes().GetAllEnterpriceProduct(clientId, 0)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllEnterpriceProduct")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a sorted page of PI service types. There is no Try block, so both the authentication
    ''' fault and any business-layer error leave the method exactly as thrown. recordCount is an
    ''' Integer here, while most paging methods in this class use Long.
    ''' </summary>
    Public Function GetPagingPIServiceType(clientID As Integer, loginUserId As Integer, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String) As List(Of PI.Entity.BLPIServiceTypes) Implements TELTATRA.ServiceContract.IProInspectorJson.GetPagingPIServiceType
        If (IsValidateUserWithToken) Then
            Dim blProductService As New PI.Business.BLPIServiceTypes
            Return blProductService.GetPagingPIServiceType(clientID, loginUserId, pageIndex, pageSize, jtSorting, recordCount, filterCondition)
        Else
            Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetPagingPIServiceType")
        End If
    End Function

    ''' <summary>
    ''' Returns a page of products for a technician. The business call receives pageIndex before
    ''' pageSize, the reverse of this method's parameter order. GetAllProductByUserPaging passes
    ''' them the same way.
    ''' </summary>
    Public Function GetProductDataPaging(technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes) Implements TELTATRA.ServiceContract.IProInspectorJson.GetProductDataPaging
        Try
            If (IsValidateUserWithToken) Then
                'Get GetProductDataPaging
                Return New PI.Business.BLPIServiceTypes().GetProductDataPaging(technicianId, filterWhere, pageIndex, pageSize, recordCount)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetProductDataPaging")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Unlike the contact and task methods, unexpected errors from product paging are
            ' wrapped with this operation's name.
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetProductDataPaging")
        End Try
    End Function

    ''' <summary>
    ''' Pages products in the same way as GetProductDataPaging, but filters by client as well as
    ''' technician.
    ''' </summary>
    Public Function GetAllProductByUserPaging(clientId As Integer, technicianId As Integer, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.BLPIServiceTypes) Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllProductByUserPaging
        Try
            If (IsValidateUserWithToken) Then
                'Get GetAllProductByUserPaging
                Return New PI.Business.BLPIServiceTypes().GetAllProductByUserPaging(clientId, technicianId, filterWhere, pageIndex, pageSize, recordCount)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllProductByUserPaging")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetAllProductByUserPaging")
        End Try
    End Function


#End Region

#Region " Transfers "

    ''' <summary>
    ''' Returns an establishment's current location as recorded by the transfer business layer.
    ''' </summary>
    Public Function GetCurrentLocation(EstablishmentID As Integer) As PI.Entity.Transfers Implements TELTATRA.ServiceContract.IProInspectorJson.GetCurrentLocation
        Try
            If (IsValidateUserWithToken) Then
                'Get Current Location from transfer
                Return New PI.Business.BLTransfer().GetCurrentLocation(EstablishmentID)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetCurrentLocation")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves a transfer entity and returns the Long from SaveTransfer. Errors other than web faults
    ''' are rethrown unwrapped.
    ''' </summary>
    Public Function SaveTransfer(objData As PI.Entity.Transfers) As Long Implements TELTATRA.ServiceContract.IProInspectorJson.SaveTransfer
        Try
            If (IsValidateUserWithToken) Then
                Return New PI.Business.BLTransfer().SaveTransfer(objData)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTransfer")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Translation"
    'Function To Get All Translations
    Public Function GetAllTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation) Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllTranslations
        ' Calls the translation layer directly, paging by startIndex and PageSize, and passes
        ' RecordCount by reference. With no Try block, errors leave this method unchanged.
        If (IsValidateUserWithToken) Then
            Return New PI.TranslationLayer.Translation().GetAllTranslations(ClientID, verticalId, languageId, startIndex, PageSize, RecordCount)
        Else
            Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTranslations")
        End If
    End Function

    'Function To Get All Translations for iPad
    Public Function GetAllIPadTranslations(ClientID As Long, verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation) Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllIPadTranslations
        ' Has the same shape as GetAllTranslations but calls the iPad-specific translation query.
        If (IsValidateUserWithToken) Then
            Return New PI.TranslationLayer.Translation().GetAllIPadTranslations(ClientID, verticalId, languageId, startIndex, PageSize, RecordCount)
        Else
            Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllIPadTranslations")
        End If
    End Function
#End Region

#Region "Shlok_UI"
    ''' <summary>
    ''' Returns the default UI page for an employee within a client and vertical.
    ''' </summary>
    Public Function GetDefaultPage(ClientID As Long, VerticalId As Long, EmployeeID As Long, UI_Type As Long) As PI.Entity.Shlok_UI Implements TELTATRA.ServiceContract.IProInspectorJson.GetDefaultPage
        Try
            If IsValidateUserWithToken() Then
                Dim oBL As New PI.Business.BLShlok_UI
                ' The Long UI_Type is cast to the PI.Entity.UI_Type enum. The cast does not reject
                ' numbers that match no defined member, so such values reach GetDefaultPage
                ' unchanged.
                Return oBL.GetDefaultPage(ClientID, VerticalId, EmployeeID, CType(UI_Type, PI.Entity.UI_Type))
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetDefaultPage")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "ReportGeneration"

    ''' <summary>
    ''' Generates a report for a schedule and template and returns the String from BLReport. The
    ''' output format defaults to "PDF" and answerTypeIds to an empty string. errorCode is ByRef so
    ''' the business call can pass a code back.
    ''' </summary>
    Public Function V3GenerateReport(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional ByVal reportOutputFormat As String = "PDF", Optional ByVal answerTypeIds As String = "") As String Implements TELTATRA.ServiceContract.IProInspectorJson.V3GenerateReport
        Try
            If (IsValidateUserWithToken()) Then
                Dim bl As New PI.Business.BLReport
                Return bl.V3GenerateReport(ClientID, LanguageID, VerticalID, scheduleId, reportTemplateId, errorCode, reportOutputFormat, answerTypeIds)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "V3GenerateReport")
            End If

        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    'Generate Project Report V3
    Public Function V3GenerateProjectReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, scheduleId As Integer, reportTemplateId As Integer, ByRef errorCode As String, Optional reportOutputFormat As String = "PDF", Optional Domain As String = "FO") As String Implements TELTATRA.ServiceContract.IProInspectorJson.V3GenerateProjectReport
        ' Picks the report engine for each project. A project with a BPM definition gets the V3
        ' project report, and anything else gets the schedule-based V2 report. Both report objects
        ' are created up front, before the project is loaded.
        Try
            If (IsValidateUserWithToken()) Then
                Dim blV3Report As New PI.Business.BLReportGenerationV3()
                Dim blV2Report As New TELTATRA.Business.BLReportGeneration()

                'Check Project is BPM enable or Not
                'If BPM enable then Call V3 ProjectReport
                'Else Call Project V2 Report 
                Dim blProjectBasics As New PI.Business.BLProjectBasics()
                Dim projectDetails As New PI.Entity.ProjectBasics()
                ' The project lookup needs both projectId and clientId, and its result alone
                ' decides which engine runs.
                projectDetails = blProjectBasics.GetProjectbyId(projectId, clientId)


                ' If no project is returned, the method does not fail. It falls through to the V2
                ' path below.
                If projectDetails IsNot Nothing Then
                    ' For example, an ID_PI_BPMDefinition of 12 sends the request to the V3
                    ' generator with projectId and reportTemplateId, while 0 or any negative value
                    ' falls through to V2. The V3 branch does not use scheduleId and does not pass
                    ' errorCode on.
                    If projectDetails.ID_PI_BPMDefinition > 0 Then
                        Return blV3Report.V3GenerateProjectReport(clientId, languageId, verticalId, userId, projectId, reportTemplateId, reportOutputFormat, Domain)
                    End If
                End If

                ' The V2 path is driven by the schedule. Only scheduleId, errorCode and
                ' reportOutputFormat come from the caller, and the other arguments are fixed
                ' zeros, an empty string and False. clientId, userId, Domain and reportTemplateId
                ' therefore have no effect on this path.
                Return blV2Report.GenerateReport(scheduleId, 0, 0, 0, errorCode, 0, reportOutputFormat, "", 0, 0, False)
            Else
                ' This authentication fault uses the overload that takes ErrorType.IncorrectOTP,
                ' as the two report methods below also do, unlike the message-only faults
                ' elsewhere in this class.
                Throw TELTATRA.Business.ExceptionContainer.PIException(TELTATRA.Business.ErrorCode.ErrorType.IncorrectOTP, "Authentication Failed", "V3GenerateProjectReport")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns an entity's daily report as the String produced by BLEntity.
    ''' </summary>
    Public Function EntityDailyReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long) As String Implements TELTATRA.ServiceContract.IProInspectorJson.EntityDailyReport
        Try
            If (IsValidateUserWithToken()) Then
                Dim bl As New PI.Business.BLEntity
                Return bl.ViewEntityDailyReport(clientId, languageId, verticalId, userId, entityId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException(TELTATRA.Business.ErrorCode.ErrorType.IncorrectOTP, "Authentication Failed", "EntityDailyReport")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a task's non-conformity report as the String produced by BLReport.
    ''' </summary>
    Public Function TaskNonConformityReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, taskId As Long) As String Implements TELTATRA.ServiceContract.IProInspectorJson.TaskNonConformityReport
        Try
            If (IsValidateUserWithToken()) Then
                Dim bl As New PI.Business.BLReport()
                Return bl.ViewTaskNonConformityReport(clientId, languageId, verticalId, userId, taskId)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException(TELTATRA.Business.ErrorCode.ErrorType.IncorrectOTP, "Authentication Failed", "TaskNonConformityReport")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Work Order List"
    ''' <summary>
    ''' Returns a page of work orders for an establishment as JSON text, with the total passed back
    ''' through recordCount.
    ''' </summary>
    Public Function GetAllWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllWorkOrderList
        Try
            If (IsValidateUserWithToken()) Then
                Dim ListObjects As List(Of PI.Entity.WorkOrderList) = New PI.Business.BLADOConnection().GetAllWorkOrderList(clientId, languageId, verticalId, filterCondition, pageSize, pageIndex, EstablishmentID, recordCount)
                ' Because the list is serialized here, the contract returns a String rather than
                ' the entity list. A Nothing list becomes the text "null".
                Return Newtonsoft.Json.JsonConvert.SerializeObject(ListObjects)

            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllWorkOrderList")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetAllWorkOrderList")
        End Try
    End Function

    ''' <summary>
    ''' Works like GetAllWorkOrderList but reads scheduled work orders, using the same paging and
    ''' the same JSON string result.
    ''' </summary>
    Public Function GetAllScheduledWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, EstablishmentID As Long, ByRef recordCount As Long) As String Implements TELTATRA.ServiceContract.IProInspectorJson.GetAllScheduledWorkOrderList
        Try
            If (IsValidateUserWithToken()) Then
                Dim ListObjects As List(Of PI.Entity.WorkOrderList) = New PI.Business.BLADOConnection().GetAllScheduledWorkOrderList(clientId, languageId, verticalId, filterCondition, pageSize, pageIndex, EstablishmentID, recordCount)
                Return Newtonsoft.Json.JsonConvert.SerializeObject(ListObjects)

            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllScheduledWorkOrderList")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetAllScheduledWorkOrderList")
        End Try
    End Function
#End Region

#Region "ACT_Report"
    ''' <summary>
    ''' Produces an ACT report for one checklist execution through ACTReport.ReportGeneration.
    ''' errorCode is ByRef so the generator can return a code alongside the String result.
    ''' </summary>
    Public Function GetACTReport(UserID As Integer, ClientID As Integer, LanguageID As Integer, VerticalID As Integer, scheduleId As Integer, ChecklistExecutionID As Long, reportTemplateId As Integer, ByRef errorCode As String) As String Implements TELTATRA.ServiceContract.IProInspectorJson.GetACTReport
        Try
            If (IsValidateUserWithToken()) Then
                Dim ACTReportGenerate = New ACTReport.ReportGeneration()
                Return ACTReportGenerate.GenerateReport(UserID, ClientID, LanguageID, VerticalID, scheduleId, ChecklistExecutionID, reportTemplateId, errorCode)
            Else
                Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GetACTReport")
            End If
        Catch ex As WebFaultException(Of TELTATRA.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw TELTATRA.Business.ExceptionContainer.PIException(ex, "GetACTReport")
        End Try
    End Function
#End Region

#Region "SPFT Report"
    ''' <summary>
    ''' The Obsolete attribute gives callers compiled against this class a warning that points to
    ''' PublishInspection in BLCompleteInspection. The method still runs, and without a Try block
    ''' its errors leave unwrapped.
    ''' </summary>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")> _
    Public Function GenerateSPFTReprot(executionId As Long) As TELTATRA.Business.SPFTReportGeneration Implements TELTATRA.ServiceContract.IProInspectorJson.GenerateSPFTReprot

        If (IsValidateUserWithToken()) Then
            Dim oBLCompleteInspection As New TELTATRA.Business.SPFTReportGeneration
            ' From this endpoint the second argument is always 0, so callers can only choose the
            ' execution id.
            Return oBLCompleteInspection.GenerateSPFTReprot(executionId, 0)
        Else
            Throw TELTATRA.Business.ExceptionContainer.PIException("Authentication Failed", "GenerateSPFTReprot")
        End If


    End Function
#End Region

End Class
