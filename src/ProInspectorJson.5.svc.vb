Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Collections.Generic

Partial Public Class ProInspectorJson
    Implements TELTATRA.ServiceContract.IProInspectorJson

#Region "Re Inspection"

    ''' <summary>
    ''' Passes the user id and the list of schedule ids straight to
    ''' BLAgendamentor.RemoveReInspection and returns its Boolean. The method itself only adds the
    ''' token check and the fault conversion that most operations in this class share.
    ''' </summary>
    Public Function RemoveReInspection(userId As Integer, lstScheduleId As System.Collections.Generic.List(Of Integer)) As Boolean Implements ServiceContract.IProInspectorJson.RemoveReInspection
        Try
            ' IsValidateUserWithToken runs before any business object is created, so a failed
            ' check reaches no business call. The Else branch throws a fault built from the fixed
            ' text "Authentication Failed" plus the operation name.
            If (IsValidateUserWithToken()) Then
                ' A new BLAgendamentor instance is created for each request, so no business object
                ' is shared between calls to this operation.
                Return (New Business.BLAgendamentor()).RemoveReInspection(userId, lstScheduleId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "RemoveReInspection")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            ' A WebFaultException(Of ExceptionContainer) raised inside the Try is rethrown as it
            ' is. This Catch must stay above the general one, because VB tests Catch clauses in
            ' order and Exception would otherwise match first and wrap the fault again.
            Throw ex
        Catch ex As Exception
            ' Any other exception is turned into a fault through PIException, with an operation
            ' name as second argument to mark which call failed.
            Throw Business.ExceptionContainer.PIException(ex, "RemoveReInspection")
        End Try
    End Function
#End Region

#Region "Product"
    ''' <summary>
    ''' Creates a fresh BLServiceTypes instance only to call GetChecklistByProductId, and returns
    ''' its list for the given user and product unchanged.
    ''' </summary>
    Public Function GetChecklistByProductId(userId As Integer, productId As Integer) As System.Collections.Generic.List(Of Business.BLServiceTypes) Implements ServiceContract.IProInspectorJson.GetChecklistByProductId
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLServiceTypes()).GetChecklistByProductId(userId, productId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetChecklistByProductId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetChecklistByProductId")
        End Try
    End Function
#End Region


#Region " Signatures"

#Region "Critical CombinationImplementation"

    ''' <summary>
    ''' Deletes the critical-combination records of one checklist execution detail. The Boolean
    ''' comes unchanged from DeleteCED_CriticalCombination, and the three ids are forwarded in the
    ''' order they arrive.
    ''' </summary>
    Public Function DeleteCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As Boolean Implements ServiceContract.IProInspectorJson.DeleteCheckListExecutionDetailsCriticalCombination
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_CriticalCombination()).DeleteCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "DeleteCheckListExecutionDetailsCriticalCombination")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteCCEXEDET_CriticalCombination")
        End Try
    End Function
    ''' <summary>
    ''' Narrower form of the delete above. Besides the execution and detail ids it takes a
    ''' pass-cutoff configuration id, a corrective-actions group id and a corrective action id, all
    ''' forwarded to DeleteCED_CriticalCombinationByRow to select one row.
    ''' </summary>
    Public Function DeleteCheckListExecutionDetailsCriticalCombinationByRow(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal passCutoffConfigurationId As Long, ByVal correctiveActionsGroupId As Integer, ByVal CorrectiveActionId As Integer) As Boolean Implements ServiceContract.IProInspectorJson.DeleteCheckListExecutionDetailsCriticalCombinationByRow
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_CriticalCombination()).DeleteCED_CriticalCombinationByRow(technicianId, checklistExecutionId, checklistExecutionDetId, passCutoffConfigurationId, correctiveActionsGroupId, CorrectiveActionId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "DeleteCheckListExecutionDetailsCriticalCombinationByRow")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "DeleteCCEXEDET_CriticalCombinationByRow")
        End Try
    End Function
    ''' <summary>
    ''' Reads every critical-combination record for one execution detail, and hands back the list
    ''' from GetAllCED_CriticalCombination unchanged.
    ''' </summary>
    Public Function GetAllCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As System.Collections.Generic.List(Of Business.BLCED_CriticalCombination) Implements ServiceContract.IProInspectorJson.GetAllCheckListExecutionDetailsCriticalCombination
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_CriticalCombination()).GetAllCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllCheckListExecutionDetailsCriticalCombination")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllCCEXEDET_CriticalCombination")
        End Try
    End Function
    ''' <summary>
    ''' Saves the client-supplied list of BLCED_CriticalCombination objects against one execution
    ''' detail. The list and the ids go to SaveCED_CriticalCombination as received, and its Boolean
    ''' is returned.
    ''' </summary>
    Public Function SaveCheckListExecutionDetailsCriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal lstCriticalCombination As System.Collections.Generic.List(Of Business.BLCED_CriticalCombination)) As Boolean Implements ServiceContract.IProInspectorJson.SaveCheckListExecutionDetailsCriticalCombination
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_CriticalCombination()).SaveCED_CriticalCombination(technicianId, checklistExecutionId, checklistExecutionDetId, lstCriticalCombination)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "SaveCheckListExecutionDetailsCriticalCombination")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveCCEXEDET_CriticalCombination")
        End Try
    End Function

    ''' <summary>
    ''' Returns the RiskFactorCustomTable list that BLCED_CriticalCombination builds for a whole
    ''' execution. It is keyed by technician and execution id only, with no detail id.
    ''' </summary>
    Public Function GetCriticalCombinationRecomandations(technicianId As Integer, executionId As Long) As System.Collections.Generic.List(Of Business.RiskFactorCustomTable) Implements ServiceContract.IProInspectorJson.GetCriticalCombinationRecomandations
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_CriticalCombination()).GetCriticalCombinationRecomandations(technicianId, executionId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetCriticalCombinationRecomandations")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetCriticalCombinationRecomandations")
        End Try
    End Function

#End Region

#End Region

#Region "Services WS"

    ''' <summary>
    ''' Filters agenda entries by project, project object, reference number, checklist, schedule
    ''' date and technician. Unlike most operations here it has no Try block, so a failure in date
    ''' parsing or in the business layer leaves the method without conversion through PIException.
    ''' </summary>
    Public Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, _
                                              ReferenceNo As String, ChecklistId As Long, _
                                              Scheduledate As String, p_TechnicoID As Integer, Optional IsNeedScheduleDate As Boolean = False) As List(Of Business.BLAgendamentor) Implements ServiceContract.IProInspectorJson.GetAgendamentorFilterList
        If (IsValidateUserWithToken()) Then
            ' A reference number of "0" from the client is mapped to an empty string before the
            ' business call.
            If (ReferenceNo = "0") Then
                ReferenceNo = ""
            End If
            ' A Nullable(Of Date) lets the filter carry "no date" as Nothing instead of as a
            ' sentinel date.
            Dim datascheduledate As New Nullable(Of Date)
            If (Scheduledate = "0") Then
                datascheduledate = Nothing
            Else
                ' The text is parsed with Convert.ToDateTime, reduced to its short date string and
                ' parsed again with CDate, which drops the time of day. For example, a value with
                ' an afternoon time becomes the same day at midnight. Both conversions use the
                ' current culture, and text that cannot be parsed throws.
                datascheduledate = CDate(Convert.ToDateTime(Scheduledate).ToShortDateString())
            End If
            ' The business method is called on the BLAgendamentor type itself, so no instance is
            ' created. IsNeedScheduleDate is False when the client omits it.
            Return (Business.BLAgendamentor.GetAgendamentorFilterList(p_projectid, p_projectobjectid, ReferenceNo, ChecklistId, datascheduledate, p_TechnicoID, IsNeedScheduleDate))
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAgendamentorFilterList")
        End If
    End Function
    ''' <summary>
    ''' Returns the risk factor scales from the shared BLRiskFactor.GetAllRiskFactorScale, always
    ''' passing 0 as its argument. There is no Try block, so business-layer exceptions are not
    ''' converted to faults here.
    ''' </summary>
    Public Function GetAllRiskFactorScale() As System.Collections.Generic.List(Of Business.BLRiskFactor) Implements ServiceContract.IProInspectorJson.GetAllRiskFactorScale
        If (IsValidateUserWithToken()) Then
            Return (Business.BLRiskFactor.GetAllRiskFactorScale(0))
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllRiskFactorScale")
        End If
    End Function

    ''' <summary>
    ''' Accepts a file from the client as base64 text, stores it through BLFile.UploadFile under the
    ''' IPad module type, and returns the integer id that UploadFile gives back.
    ''' </summary>
    Public Function UploadIpadDBFile(ByVal fileBase64String As String, ByVal fileName As String) As Integer Implements ServiceContract.IProInspectorJson.UploadIpadDBFile
        Dim ReturnFileId As Integer
        If (IsValidateUserWithToken()) Then
            Dim objBlFile As New Business.BLFile()
            ' Base64Decode produces the byte buffer that UploadFile takes. Decoding happens only
            ' after the token check has passed.
            Dim buffer As Byte() = Base64Decode(fileBase64String)
            ReturnFileId = objBlFile.UploadFile(buffer, fileName, TELTATRA.Business.BLRBACModules.ModuleTypes.IPad)
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "UploadIpadDBFile")
        End If
        ' ReturnFileId is assigned only on the authenticated path, and the other path throws, so
        ' the value returned is always the one from UploadFile.
        Return ReturnFileId
    End Function

#End Region

#Region "PI ServiceType"

    ''' <summary>
    ''' Loads one service type through GetPIServiceTypeByID. Of the two parameters, only productId
    ''' is passed to the business call.
    ''' </summary>
    Public Function GetProductDetails(technicianId As Integer, productId As Long) As Business.BLPIServiceTypes Implements ServiceContract.IProInspectorJson.GetProductDetails
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLPIServiceTypes()).GetPIServiceTypeByID(productId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetProductDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetProductDetails")
        End Try
    End Function
    ''' <summary>
    ''' Returns the list from the shared BLPIServiceTypes.GetPIServiceType for the given id. With no
    ''' Try block, its exceptions reach the caller unconverted.
    ''' </summary>
    Public Function GetPIServcieType(PIServiceTypeId As Long) As System.Collections.Generic.List(Of Business.BLPIServiceTypes) Implements ServiceContract.IProInspectorJson.GetPIServcieType
        If (IsValidateUserWithToken()) Then
            Return (Business.BLPIServiceTypes.GetPIServiceType(PIServiceTypeId))
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetPIServcieType")
        End If
    End Function

    ' Configuration Parameters section 
    Public Function GetConfigurationParameters(clientId As Integer, technicianId As Integer, productId As Integer, checklistId As Integer) As Business.BLConfigurationParameters Implements ServiceContract.IProInspectorJson.GetConfigurationParameters
        ' Returns the single configuration-parameters object that BLConfigurationParameters
        ' matches by client, technician, product and checklist.
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLConfigurationParameters()).GetConfigurationParameters(clientId, technicianId, productId, checklistId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetConfigurationParameters")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetConfigurationParameters")
        End Try
    End Function
    ''' <summary>
    ''' Companion to the single lookup above. Given only client and technician ids, it returns the
    ''' whole list of configuration parameters instead of one match.
    ''' </summary>
    Public Function GetConfigurationParameterList(clientId As Integer, technicianId As Integer) As System.Collections.Generic.List(Of Business.BLConfigurationParameters) Implements ServiceContract.IProInspectorJson.GetConfigurationParameterList
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLConfigurationParameters()).GetConfigurationParameterList(clientId, technicianId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetConfigurationParameterList")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetConfigurationParameterList")
        End Try
    End Function

    ''' <summary>
    ''' Reads the signatures stored for one checklist execution detail, identified by technician,
    ''' execution and detail ids, through BLCED_Signatures.GetAllSignatures.
    ''' </summary>
    Public Function GetAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As System.Collections.Generic.List(Of Business.BLCED_Signatures) Implements ServiceContract.IProInspectorJson.GetAllChecklistExecutionSignatures
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_Signatures()).GetAllSignatures(technicianId, checklistExecutionId, checklistExecutionDetId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllChecklistExecutionSignatures")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllChecklistExecutionSignatures")
        End Try
    End Function

    ''' <summary>
    ''' Saves a batch of signatures in one call. Unlike the read above, no execution or detail id is
    ''' passed separately, so any such ids can only come from the items in lstData.
    ''' </summary>
    Public Function SaveAllChecklistExecutionSignatures(ByVal technicianId As Integer, ByVal lstData As System.Collections.Generic.List(Of Business.BLCED_Signatures)) As Boolean Implements ServiceContract.IProInspectorJson.SaveAllChecklistExecutionSignatures
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCED_Signatures()).SaveAllSignatures(technicianId, lstData)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "SaveAllChecklistExecutionSignatures")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveAllChecklistExecutionSignatures")
        End Try
    End Function


    ''' <summary>
    ''' Loads the recommendations for one execution and returns them as a List. There is no Try
    ''' block, so errors from GetRecomendationData are not converted into faults.
    ''' </summary>
    Public Function GetExecutionRecommendation(executionID As Integer) As List(Of Business.BLExecutionRecommendation) Implements ServiceContract.IProInspectorJson.GetExecutionRecommendation
        If (IsValidateUserWithToken()) Then
            Dim objExecutionRecommendation As New Business.BLExecutionRecommendation()
            Dim objlist As New List(Of Business.BLExecutionRecommendation)
            ' ToList copies the returned sequence into a new List, the type the contract declares.
            ' The empty list created on the line above is replaced by this one.
            objlist = objExecutionRecommendation.GetRecomendationData(executionID).ToList()
            Return objlist
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetExecutionRecommendation")
        End If
    End Function
    ''' <summary>
    ''' Deletes one execution recommendation by its id and returns the Boolean from
    ''' BLExecutionRecommendation. Like the read above, it has no Try block.
    ''' </summary>
    Public Function DeleteExecutionRecommendation(Id_ExecutionRecommendation As Long) As Boolean Implements ServiceContract.IProInspectorJson.DeleteExecutionRecommendation
        If (IsValidateUserWithToken()) Then
            Dim objExecutionRecommendation As New Business.BLExecutionRecommendation()
            Return objExecutionRecommendation.DeleteExecutionRecommendation(Id_ExecutionRecommendation)
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "DeleteExecutionRecommendation")
        End If
    End Function
    ''' <summary>
    ''' Returns a list, yet looks documents up by one project document id through
    ''' GetProjectDocumentbyId. That id is the only value passed to the business call.
    ''' </summary>
    Public Function GetProjectDocument(technicianId As Integer, projectDocumentID As Long) As List(Of Business.BLProjectDocuments) Implements ServiceContract.IProInspectorJson.GetProjectDocument
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLProjectDocuments()).GetProjectDocumentbyId(projectDocumentID)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetProjectDocument")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetProjectDocument")
        End Try
    End Function

    ''' <summary>
    ''' Returns every project document tied to one schedule. Only ScheduleId is passed to
    ''' GetAllProjectDocumentsByScheduleID.
    ''' </summary>
    Public Function GetAllProjectDocumentsByScheduleID(ByVal technicianId As Integer, ByVal ScheduleId As Integer) As System.Collections.Generic.List(Of Business.BLProjectDocuments) Implements ServiceContract.IProInspectorJson.GetAllProjectDocumentsByScheduleID
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLProjectDocuments()).GetAllProjectDocumentsByScheduleID(ScheduleId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllProjectDocumentsByScheduleID")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllProjectDocumentsByScheduleID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the risk factors for one scale id from the shared GetRiskFactorForRelavantScale. Its
    ''' exceptions are not converted here.
    ''' </summary>
    Public Function GetRiskFactorForRelavantScale(ByVal p_intScaleid As Integer) As List(Of Business.BLCheckListExecutionDetails) Implements ServiceContract.IProInspectorJson.GetRiskFactorForRelavantScale
        If (IsValidateUserWithToken()) Then
            Return (Business.BLCheckListExecutionDetails.GetRiskFactorForRelavantScale(p_intScaleid))
        Else
            Throw (Business.ExceptionContainer.PIException("Authentication Failed", "GetRiskFactorForRelavantScale"))
        End If
    End Function

    ''' <summary>
    ''' Creates schedules from the client's list of QuickProcess items. strReturnMessage and
    ''' scheduleIds are ByRef, so whatever the business call writes into them goes back to the
    ''' caller along with the result.
    ''' </summary>
    Public Function CreateQuickSchedule(lstQuickSchedule As System.Collections.Generic.List(Of Business.QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean Implements ServiceContract.IProInspectorJson.CreateQuickSchedule
        If (IsValidateUserWithToken()) Then
            Dim objSchedule As New Business.QuickProcess()
            ' The business call returns a collection, and the operation reports success only when
            ' that collection is empty. For example, two returned entries give False and none
            ' gives True.
            Return (objSchedule.CreateQuickSchedule(lstQuickSchedule, strReturnMessage, scheduleIds).Count = 0)
        Else
            Throw (Business.ExceptionContainer.PIException("Authentication Failed", "CreateQuickSchedule"))
        End If
    End Function


    ''' <summary>
    ''' Returns one page of pass-cutoff configurations. pageIndex, pageSize and filterCondition are
    ''' forwarded as given, and recordCount is ByRef, so the count set by the shared business method
    ''' is sent back with the page.
    ''' </summary>
    Public Function GetPagingPassCutoffConfiguration(ByVal technicianId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLPassCutoffConfiguration) Implements ServiceContract.IProInspectorJson.GetPagingPassCutoffConfiguration
        Try
            If (IsValidateUserWithToken()) Then
                Return Business.BLPassCutoffConfiguration.GetPagingPassCutoffConfiguration(technicianId, pageIndex, pageSize, recordCount, filterCondition)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetPagingPassCutoffConfiguration")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetPagingPassCutoffConfiguration")
        End Try
    End Function
    ''' <summary>
    ''' Same paging contract as the method above, but for configuration details and through a
    ''' BLPassCutoffConfiguration instance instead of a shared method. recordCount is again filled
    ''' by the business layer.
    ''' </summary>
    Public Function GetAllPagingPassCutoffConfigurationDetails(ByVal technicianId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of Business.BLPassCutoffConfigurationDetails) Implements ServiceContract.IProInspectorJson.GetAllPagingPassCutoffConfigurationDetails
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLPassCutoffConfiguration().GetAllPagingPassCutoffConfigurationDetails(technicianId, pageIndex, pageSize, recordCount, filterCondition))
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllPagingPassCutoffConfigurationDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllPagingPassCutoffConfigurationDetails")
        End Try
    End Function

    ''' <summary>
    ''' Inserts an entity and then, only if that insert produced an id, its establishment.
    ''' messageKey and fieldKey are ByRef, so values set by InsertPIEntity return to the caller.
    ''' </summary>
    Public Function InsertPIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements ServiceContract.IProInspectorJson.InsertPIEntity
        Try
            If (IsValidateUserWithToken()) Then
                Dim objBlEntity As New Business.BLEntity()
                ' The two trailing zeros are fixed arguments passed to InsertPIEntity on every
                ' call from this operation.
                Dim EntityId As Long = objBlEntity.InsertPIEntity(pEntityDetails, messageKey, fieldKey, 0, 0)
                ' Only a positive id leads to InsertEstablishment. For 0 or a negative value the
                ' establishment step is skipped, and that value is returned together with whatever
                ' messageKey and fieldKey now hold.
                If (EntityId > 0) Then
                    objBlEntity.InsertEstablishment(pEntityDetails, EntityId)
                End If
                Return EntityId
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "InsertPIEntity")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "InsertPIEntity")
        End Try
    End Function

    ''' <summary>
    ''' Updates an entity with the same ByRef messageKey and fieldKey and the same two fixed zeros
    ''' as the insert. It returns the Long from UpdatePIEntity, and no establishment step follows.
    ''' </summary>
    Public Function UpdatePIEntity(pEntityDetails As Business.BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements ServiceContract.IProInspectorJson.UpdatePIEntity
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLEntity()).UpdatePIEntity(pEntityDetails, messageKey, fieldKey, 0, 0)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "UpdatePIEntity")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "UpdatePIEntity")
        End Try
    End Function
    Public Function GetPIEntity(pEntityId As Long) As Business.BLEntity Implements ServiceContract.IProInspectorJson.GetPIEntity
        If (IsValidateUserWithToken()) Then
            ' FirstOrDefault yields the first entity or Nothing when GetPIEntity finds none, so
            ' callers must handle an empty result. This method has no Try block.
            Return (New Business.BLEntity().GetPIEntity(pEntityId).FirstOrDefault())
        Else
            Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetPIEntity")
        End If
    End Function

#End Region
#Region "Checklist Management"
    ''' <summary>
    ''' Resolves a checklist id from product, brand, model, inspector and schedule date. The date
    ''' stays a string and reaches the business layer unparsed, unlike in GetAgendamentorFilterList,
    ''' which parses its date here.
    ''' </summary>
    Public Function GetChecklistIdFromChecklistManagement(productId As Integer, BrandId As Long, ModelId As Long, inspectorId As Long, scheduledate As String) As Integer Implements ServiceContract.IProInspectorJson.GetChecklistIdFromChecklistManagement
        Try
            If (IsValidateUserWithToken()) Then
                Return New Business.BLChecklistManagement().GetChecklistIdFromChecklistManagement(productId, BrandId, ModelId, inspectorId, scheduledate)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetChecklistIdFromChecklistManagement")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetChecklistIdFromChecklistManagement")
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Returns the result descriptions for one user, as listed by
    ''' BLPIResultDescription.GetAllResultDescriptionbyUserId.
    ''' </summary>
    Public Function GetAllResultDescriptionbyUserId(userId As Integer) As System.Collections.Generic.List(Of Business.BLPIResultDescription) Implements ServiceContract.IProInspectorJson.GetAllResultDescriptionbyUserId
        Try
            If (IsValidateUserWithToken()) Then
                Return New Business.BLPIResultDescription().GetAllResultDescriptionbyUserId(userId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetAllResultDescriptionbyUserId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetAllResultDescriptionbyUserId")
        End Try
    End Function
    ''' <summary>
    ''' Asks BLCheckListExecution for the InspectionBlockedInforamtion of one inspector, schedule
    ''' and project, and returns that object unchanged.
    ''' </summary>
    Public Function GetInspectionBlockedInforamtion(inspectorId As Integer, scheduleId As Integer, projectId As Integer) As Business.InspectionBlockedInforamtion Implements ServiceContract.IProInspectorJson.GetInspectionBlockedInforamtion
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLCheckListExecution()).GetInspectionBlockedInforamtion(inspectorId, scheduleId, projectId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetInspectionBlockedInforamtion")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetInspectionBlockedInforamtion")
        End Try
    End Function


    ''' <summary>
    ''' Reports whether a user is active, as decided by BLEmployeeBasics.IsActiveUser. The caller
    ''' still needs a valid token to ask.
    ''' </summary>
    Public Function IsActiveUser(userId As Integer) As Boolean Implements ServiceContract.IProInspectorJson.IsActiveUser
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.BLEmployeeBasics()).IsActiveUser(userId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "IsActiveUser")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "IsActiveUser")
        End Try
    End Function


    ''' <summary>
    ''' A new InspectionInfo is created only to call its lookup. The object returned is the one from
    ''' GetInspectionInfoByScheduleId, not the instance created here.
    ''' </summary>
    Public Function GetInspectionInfoByScheduleId(scheduleId As Integer) As Business.InspectionInfo Implements ServiceContract.IProInspectorJson.GetInspectionInfoByScheduleId
        Try
            If (IsValidateUserWithToken()) Then
                Return (New Business.InspectionInfo()).GetInspectionInfoByScheduleId(scheduleId)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "GetInspectionInfoByScheduleId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GetInspectionInfoByScheduleId")
        End Try
    End Function


    ''' <summary>
    ''' Sets the hold state for the agenda entries named in agendamentorIds. That value arrives as
    ''' one string and is forwarded without splitting, and onHold is passed as an Integer to
    ''' BLADOConnection, whose Boolean is returned.
    ''' </summary>
    Public Function UpdateHoldCloneInspection(userId As Integer, agendamentorIds As String, onHold As Integer) As Boolean Implements ServiceContract.IProInspectorJson.UpdateHoldCloneInspection
        Try
            If (IsValidateUserWithToken()) Then
                Return (New PI.Business.BLADOConnection()).UpdateHoldCloneInspection(userId, agendamentorIds, onHold)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "UpdateHoldCloneInspection")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "UpdateCloneInspectionStatus")
        End Try
    End Function
    ''' <summary>
    ''' This is the only operation in this file without the token check, since it is the sign-in
    ''' call itself. It validates the credentials, writes a login log entry and returns the user
    ''' details.
    ''' </summary>
    Public Function ValidateLogin(username As String, password As String, Optional deviceTypeId As Integer = 2) As PI.Entity.UserDetails Implements ServiceContract.IProInspectorJson.ValidateLogin
        Try
            Dim objBlUser As New PI.Business.BLUsers
            Dim objUser As New PI.Entity.UserDetails()
            ' The third argument to ValidateLogin is a fixed 0. The object created on the line
            ' above is replaced by the one returned here.
            objUser = objBlUser.ValidateLogin(username, password, 0)
            ' A device type of 0 is treated like an omitted one and becomes 2, the same value as
            ' the optional default.
            If deviceTypeId = 0 Then
                deviceTypeId = 2
            End If
            ' The log entry uses the returned user's UserID and EnterpriseId together with the
            ' username, so it must run after validation. CType maps the integer onto the
            ' DeviceType enumeration. If logging throws, the Catch below turns it into a fault
            ' even though the credentials were already checked.
            PI.Logging.BLLogging.InsertLogging(objUser.UserID, Business.BaseBusiness.GetCurrentDateTime(Nothing, 0), CType(deviceTypeId, PI.Logging.BLLogging.DeviceType), " Login", "Login : " & username & " EnterpriseId : " & objUser.EnterpriseId.ToString())
            Return objUser
        Catch ex As ServiceModel.Web.WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "ValidateLogin")
        End Try
    End Function

End Class
