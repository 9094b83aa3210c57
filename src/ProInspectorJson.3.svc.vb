Imports CH.Business
Imports CH.ServiceContract
Imports System.ServiceModel.Description
Imports System.ServiceModel.Web
Imports System.ServiceModel.Channels
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.Web.HttpContext
Imports System.Security.Cryptography
Imports PI.Business
Imports PI.Logging
Imports System.IO.MemoryStream
Imports System.Net.Mail
Imports PI.Service
Imports PI.Service.ProductService
Imports PI.WordReport
Imports PI.TranslationLayer
Imports PI.TranslationLayer.DataLayer
Imports System.ServiceModel.Web.WebOperationContext
Imports System.Web.HttpContext.Current
Imports CH.Model
Imports PI.Entity
Imports ACTReport
Imports System.IO.Path
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports CH.Service
Imports PI.Utilities
Imports PI.EscalationBusiness
Imports PI.Data
Imports PI.Feedback.Business

Partial Public Class ProInspectorJson
    Implements IProInspectorJson
    ''' <summary>
    ''' Exposes inspection, checklist, invoice, lookup and translation operations of the
    ''' IProInspectorJson service contract, each one a thin gate in front of a business-layer
    ''' object. Every operation first calls IsValidateUserWithToken. Only when it returns True does
    ''' the operation create its own business object and return that object's result; otherwise it
    ''' throws a fault built by ExceptionContainer.PIException with the operation's name. ByRef
    ''' parameters such as errorCode, messageKey and recordCount are handed straight to the business
    ''' call, so whatever it writes there reaches the caller. The operations share no fields, and
    ''' those wrapped in Try pass WebFaultException(Of ExceptionContainer) faults through unchanged
    ''' while wrapping any other exception. SaveInspectionDetails is the only operation that
    ''' reshapes its input before delegating.
    ''' </summary>
    Public Function RemoveMediaFile(technicianID As Integer, fileName As String, ByRef errorCode As String, Optional isBackUpImage As Boolean = False) As Boolean
        If (IsValidateUserWithToken()) Then
            Dim blChecklistImages As New BLCheckListExeImages()
            ' The deletion is keyed by fileName alone, and isBackUpImage defaults to False when
            ' the caller omits it; errorCode is passed ByRef, so any code the delete sets is
            ' returned to the caller.
            Return blChecklistImages.DeleteChecklistExeImageByFileName(fileName, errorCode, isBackUpImage)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "RemoveMediaFile")
        End If
    End Function

    Public Function InspectionStatistics(technicianID As Integer, dateFrom As Date, dateTo As Date) As Dictionary(Of String, String) Implements CH.ServiceContract.IProInspectorJson.InspectionStatistics
        If (IsValidateUserWithToken()) Then
            Dim dictionaryData As New Dictionary(Of String, String)
            Dim dashboard As New BLIpadDashboard
            ' The statistics come entirely from BLIpadDashboard.GetDashboard for the technician
            ' and the date range, returned as string pairs without further processing here.
            Return dashboard.GetDashboard(technicianID, dateFrom, dateTo)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "InspectionStatistics")
        End If
    End Function

    Public Function SaveInspectionDetails(pData As BLInspectionData) As Dictionary(Of String, String) Implements CH.ServiceContract.IProInspectorJson.SaveInspectionDetails
        ' Any failure inside this block, including the lookups that run before the save, ends up
        ' as a PIException fault tagged "SaveInspectionDetails", so the client never sees a raw
        ' exception from this operation.
        Try
            If (IsValidateUserWithToken()) Then
                Dim inspection As New Inspection
                Dim messageKey As String = String.Empty
                Dim errorCode As String = String.Empty
                Dim blClientSource As BLClients = New BLClients()
                Dim loClientParameters As BLClientParameters = New BLClientParameters()
                Dim loBLCompanyBranchUsers As BLCompanyBranchUsers = New BLCompanyBranchUsers()
                ' The client ID is used directly as the condition, so a zero ID skips the lookup
                ' and blClientSource stays the empty BLClients created above.
                If pData.dbClientID Then
                    ' The lookup replaces the empty instance and may hand back Nothing, which is
                    ' why the source label below checks for Nothing before reading dbClientName.
                    blClientSource = blClientSource.GetDataByClientid(pData.dbClientID)
                End If
                ' Postal code validation is forced on for every save that comes through this
                ' service, whatever the client sent.
                pData.ValidatePostalcode = True
                ' The source label is set only when dbProjectObjectId is 0; a request with a
                ' nonzero dbProjectObjectId keeps whatever dbSource it arrived with.
                If pData.dbProjectObjectId = 0 Then
                    ''''''''''''''''''''''''Complete List View change
                    '''''Getting the Client name 
                    If (Not (blClientSource Is Nothing)) AndAlso Not (blClientSource.dbClientName Is Nothing) Then
                        ' The translated "msg_SourceMobile" text, with "Manual Mobile" passed as
                        ' the default, is joined to the client name. A client named "North Depot"
                        ' and no override give "Manual Mobile / North Depot".
                        pData.dbSource = BaseBusiness.GetDBString("msg_SourceMobile", "Manual Mobile") + " / " + blClientSource.dbClientName
                    Else
                        pData.dbSource = BaseBusiness.GetDBString("msg_SourceMobile", "Manual Mobile")
                    End If
                End If

                ' The address is looked up only for a positive technician ID. With 0 or a negative
                ' ID, dbClientAddressId keeps its incoming value.
                If (pData.dbTechnicalAssignedID > 0) Then
                    pData.dbClientAddressId = loBLCompanyBranchUsers.GetAddressIdByEmployeeId(pData.dbTechnicalAssignedID)
                    ' A lookup that yields 0 is replaced with Nothing rather than kept as the
                    ' number 0.
                    If pData.dbClientAddressId = 0 Then
                        pData.dbClientAddressId = Nothing
                    End If
                End If
                ' Each of the three schedule values is converted only when it is present and not
                ' Date.MinValue. A missing value, or one left at the DateTime default, is passed
                ' to the save untouched.
                If pData.dbScheduleDate.HasValue AndAlso pData.dbScheduleDate.Value <> Date.MinValue Then
                    pData.dbScheduleDate = BaseBusiness.GetCurrentDateTime(pData.dbScheduleDate.Value)
                End If
                If pData.dbScheduleFromHour.HasValue AndAlso pData.dbScheduleFromHour.Value <> Date.MinValue Then
                    pData.dbScheduleFromHour = BaseBusiness.GetCurrentDateTime(pData.dbScheduleFromHour.Value)
                End If
                If pData.dbScheduleToHour.HasValue AndAlso pData.dbScheduleToHour.Value <> Date.MinValue Then
                    pData.dbScheduleToHour = BaseBusiness.GetCurrentDateTime(pData.dbScheduleToHour.Value)
                End If

                ' The save receives pData itself, a class instance, so any IDs, codes or flags it
                ' writes into pData are visible afterwards. This is why the reply below is built
                ' from pData and not from the request values.
                inspection.SaveInspectionDetail(pData, messageKey, errorCode, pData.SaveType, True)
                Dim oData As New BLInspectionData
                ' Every value is converted to a string. Nullable IDs fall back to 0 through If(x,
                ' 0), so a contact ID of Nothing is returned as "0". A Boolean such as
                ' IsUpdated_Erp becomes "True" or "False". messageKey is the value the save set,
                ' and errorCode is not part of the reply.
                Return New Dictionary(Of String, String) From {{"dbEntityID", pData.dbEntityID}, {"dbObjectID", pData.dbObjectID}, {"dbID_Establishment_InvoiceAddress", If(pData.dbID_Establishment_InvoiceAddress, 0)}, {"dbProjectId", pData.dbProjectId}, {"dbProjectObjectId", pData.dbProjectObjectId}, {"dbProjectServiceId", pData.dbProjectServiceId}, {"dbProjectCode", pData.dbProjectCode}, {"dbScheduleCode", pData.dbScheduleCode}, {"dbScheduleID", pData.dbScheduleID}, {"dbContactID", If(pData.dbContactID, 0)}, {"IsUpdated_Erp", pData.IsUpdated_Erp}, {"dbErp_AddressCode", pData.dbErp_AddressCode}, {"dbErp_ClientName", pData.dbErp_ClientName}, {"CaptureLog", pData.CaptureLog}, {"messageKey", messageKey}}
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveInspectionDetails")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other exception is wrapped with the operation name so it reaches the client as a
            ' service fault.
            Throw ExceptionContainer.PIException(ex, "SaveInspectionDetails")
        End Try
    End Function

    Public Function GetCustomerInfo(projectObjectId As Long) As BLCustomerInfo Implements CH.ServiceContract.IProInspectorJson.GetCustomerInfo
        If (IsValidateUserWithToken()) Then
            Dim blCustomerInfo As New BLCustomerInfo()
            ' projectObjectId is the only key; everything in the returned BLCustomerInfo is
            ' assembled by the business layer.
            Return blCustomerInfo.GetCustomerInfo(projectObjectId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetCustomerInfo")
        End If
    End Function

    Public Function GetInspectionInfo(scheduleId As Long) As BLInspectionInfo Implements CH.ServiceContract.IProInspectorJson.GetInspectionInfo
        If (IsValidateUserWithToken()) Then
            Dim blInspectionInfo As New BLInspectionInfo()
            Return blInspectionInfo.GetInspectionInfo(scheduleId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionInfo")
        End If
    End Function

    ''' <summary>
    ''' Save is forwarded unchanged. formulaResultValue and checklistExecutionId are ByRef, so the
    ''' computed value and any execution ID set by BLFormulaResults flow back to the caller along
    ''' with the returned configuration.
    ''' </summary>
    Public Function GetDynamicAnswer(formulaParameters As System.Collections.Generic.List(Of BLFormulaParameters), formulaParameterValues As System.Collections.Generic.List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As System.Nullable(Of Long)) As BLCheckListConfig Implements CH.ServiceContract.IProInspectorJson.GetDynamicAnswer
        If (IsValidateUserWithToken()) Then
            Dim formulaResults As New BLFormulaResults()
            Return formulaResults.GetDynamicAnswer(formulaParameters, formulaParameterValues, Save, userId, formulaResultValue, checklistExecutionId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDynamicAnswer")
        End If
    End Function

    Public Function GetQuestionResponse(scheduleId As Integer, questionId As Long) As InspectionInformation Implements CH.ServiceContract.IProInspectorJson.GetQuestionResponse
        If (IsValidateUserWithToken()) Then
            Dim blChecklistExecution As New BLCheckListExecution
            ' Although named GetQuestionResponse, this operation returns
            ' BLCheckListExecution.GetInspectionInfo for the schedule and question pair.
            Return blChecklistExecution.GetInspectionInfo(scheduleId, questionId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetQuestionResponse")
        End If
    End Function

    Public Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData) Implements CH.ServiceContract.IProInspectorJson.ValidateDefaultAnswers
        If (IsValidateUserWithToken()) Then
            Dim blChecklistExecution As New BLCheckListExecution
            ' errorCode is ByRef, so a validation code set by the business layer reaches the
            ' caller next to the returned lookup list.
            Return blChecklistExecution.ValidateDefaultAnswers(scheduleId, errorCode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "ValidateDefaultAnswers")
        End If
    End Function

    Public Function SaveDefaultAnswers(lstDefaultAnswers As System.Collections.Generic.List(Of DefaultAnswers)) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveDefaultAnswers
        If (IsValidateUserWithToken()) Then
            ' An empty list returns False without touching the business layer. A list of Nothing
            ' fails on Count before any save, and with no Try here that raw exception is what
            ' propagates.
            If (lstDefaultAnswers.Count > 0) Then
                Dim defaultAnswers As New DefaultAnswers
                ' A new DefaultAnswers instance is only a vehicle for the call; the whole list is
                ' saved in one SaveDefaultAnswers call and its Boolean is returned.
                Return defaultAnswers.SaveDefaultAnswers(lstDefaultAnswers)
            Else
                Return False
            End If
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveDefaultAnswers")
        End If
    End Function

    Public Function GetUserLicenseInfo(UserId As Integer) As BLLicenseInfo Implements IProInspectorJson.GetUserLicenseInfo
        If (IsValidateUserWithToken()) Then
            Dim license As New BLLicenseInfo
            Return license.GetUserLicenseInfo(UserId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetUserLicenseInfo")
        End If
    End Function

    Public Function GetUserEquipmentsInfo(userId As Integer) As System.Collections.Generic.List(Of UserEquipmentsData) Implements CH.ServiceContract.IProInspectorJson.GetUserEquipmentsInfo
        If (IsValidateUserWithToken()) Then
            Dim useEquipments As New UserEquipments
            Return useEquipments.GetUserEquipmentsInfo(userId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetUserEquipmentsInfo")
        End If
    End Function

    Public Function GetUserEquipmentsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, commonFilter As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJson.GetUserEquipmentsList
        Try
            If (IsValidateUserWithToken()) Then
                Dim blADOConnection As New PI.Business.BLADOConnection()
                ' The rows are serialized to a JSON string with Newtonsoft.Json, so this operation
                ' returns text rather than typed objects. recordCount is filled by the ADO call
                ' before serialization, giving the total for paging.
                Return JsonConvert.SerializeObject(blADOConnection.GetUserEquipmentsList(clientId, languageId, verticalId, userId, commonFilter, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetUserEquipmentsList")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserEquipmentsList")
        End Try
    End Function

    Public Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As System.Collections.Generic.List(Of BLLookupItems) Implements CH.ServiceContract.IProInspectorJson.GetLookUpDataItems
        If (IsValidateUserWithToken()) Then
            Dim bLLookupItems As New BLLookupItems
            ' pParentID defaults to 0 when the caller omits it, and that 0 is forwarded as is.
            Return bLLookupItems.GetLookUpDataItems(lookupType, pParentID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetLookUpDataItems")
        End If
    End Function

    Public Function GetLookUpDataItemsPaging(technicianId As Integer, lookupType As Integer, parentId As Long, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As System.Collections.Generic.List(Of BLLookupItems) Implements CH.ServiceContract.IProInspectorJson.GetLookUpDataItemsPaging
        Try
            If (IsValidateUserWithToken()) Then
                Dim bLLookupItems As New BLLookupItems
                ' filterWhere, pageSize and pageIndex are forwarded untouched. recordCount comes
                ' back through ByRef with the total behind the requested page.
                Return bLLookupItems.GetLookUpDataItemsPaging(technicianId, lookupType, parentId, filterWhere, pageSize, pageIndex, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetLookUpDataItems")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLookUpDataItemsPaging")
        End Try
    End Function

    Public Function AddRecommendationForInspection(userId As Integer, executionID As Integer, recomendationID As Integer) As Integer Implements CH.ServiceContract.IProInspectorJson.AddRecommendationForInspection
        If (IsValidateUserWithToken()) Then
            Dim blExecutionRecommendation As New BLExecutionRecommendation
            ' The duplicate check runs before anything is set, so an execution that already has
            ' this recommendation ends in a "Duplicated Record" fault and nothing is saved.
            If blExecutionRecommendation.CheckDuplicate(executionID, recomendationID) = False Then
                ' The same object carries the new row and performs the save. These three
                ' properties are the only fields set here before saving.
                blExecutionRecommendation.dbID_PI_ChecklistExecution = executionID
                blExecutionRecommendation.dbID_PI_tblCorrectiveActions = recomendationID
                blExecutionRecommendation.dbCreatorUserId = userId
                Dim blLExecutionRecommendation As New List(Of BLExecutionRecommendation)
                ' SaveExecutionRecommendation takes a list, so the single new row is wrapped in a
                ' one-item list. Its Integer result is returned to the client.
                blLExecutionRecommendation.Add(blExecutionRecommendation)
                Return blExecutionRecommendation.SaveExecutionRecommendation(blLExecutionRecommendation)
            Else
                Throw ExceptionContainer.PIException("Duplicated Record", "AddRecommendationForInspection")
            End If
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "AddRecommendationForInspection")
        End If
    End Function

    Public Function GetCompleteInspectionParameter(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String) As BLTransaction Implements CH.ServiceContract.IProInspectorJson.GetCompleteInspectionParameter
        If (IsValidateUserWithToken()) Then
            Dim completeInspection As New BLCompleteInspection
            ' These four locals fill the distributor parameters that this operation does not
            ' expose. Their defaults go in, and whatever the business call writes back into them
            ' is dropped.
            Dim IsValidDistributor As Boolean = False
            Dim IsDistributorPresent As Boolean = False
            Dim DistributorEmail As String = String.Empty
            Dim IsDistributorEmailedDate As String = String.Empty
            Return completeInspection.GetCompleteInspectionParameter(technicianId, scheduleId, templateCode, mailTo, mailCC, documentId, errorCode, IsValidDistributor, IsDistributorPresent, DistributorEmail, IsDistributorEmailedDate)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetCompleteInspectionParameter")
        End If
    End Function

    Public Function GetCompleteInspectionParameterWithDistributor(technicianId As Integer, scheduleId As Long, templateCode As String, ByRef mailTo As String, ByRef mailCC As String, ByRef documentId As String, ByRef errorCode As String, ByRef IsValidDistributor As Boolean, ByRef IsDistributorPresent As Boolean, ByRef DistributorEmail As String, ByRef IsDistributorEmailedDate As String) As BLTransaction Implements CH.ServiceContract.IProInspectorJson.GetCompleteInspectionParameterWithDistributor
        If (IsValidateUserWithToken()) Then
            Dim completeInspection As New BLCompleteInspection
            ' This is the same business call as GetCompleteInspectionParameter, but the four
            ' distributor values are ByRef parameters of the operation, so the caller sees what
            ' the business layer set.
            Return completeInspection.GetCompleteInspectionParameter(technicianId, scheduleId, templateCode, mailTo, mailCC, documentId, errorCode, IsValidDistributor, IsDistributorPresent, DistributorEmail, IsDistributorEmailedDate)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetCompleteInspectionParameterWithDistributor")
        End If
    End Function

    Public Function PublishInspection(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspection
        Try

            If (IsValidateUserWithToken()) Then
                Dim completeInspection As New BLCompleteInspection
                ' The four trailing arguments are fixed at 0, "", 0 and 0. With this variant, no
                ' distributor presence or distributor address can be supplied.
                Return completeInspection.PublishInspection(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, isTicketPrinting, isInvoicePrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, messageKey, errorCode, 0, "", 0, 0)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "PublishInspection")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "PublishInspection")
        End Try
    End Function

    Public Function PublishInspectionWithDistributor(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isTicketPrinting As Integer, isInvoicePrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, ByRef messageKey As String, ByRef errorCode As String, isDistributorpresent As Integer, DistributorMailID As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspectionWithDistributor
        Try

            If (IsValidateUserWithToken()) Then
                Dim completeInspection As New BLCompleteInspection
                ' Differs from PublishInspection only in that the caller's isDistributorpresent
                ' and DistributorMailID replace the fixed 0 and "". The last two arguments stay 0.
                Return completeInspection.PublishInspection(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, isTicketPrinting, isInvoicePrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, messageKey, errorCode, isDistributorpresent, DistributorMailID, 0, 0)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "PublishInspectionWithDistributor")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "PublishInspectionWithDistributor")
        End Try
    End Function

    Public Function PublishInspectionResult(technicianId As Integer, scheduleId As Long, isTicketPrinting As Integer, isPDFReportEmail As Integer, isDistributorEmail As Integer, templateCode As String, mailTo As String, mailCC As String, isDistributorpresent As Integer, distributorMailID As String, isInvoiceReceiptEmail As Integer, invoiceMailTo As String, invoiceMailCC As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.PublishInspectionResult
        Try

            If (IsValidateUserWithToken()) Then
                Dim completeInspection As New BLCompleteInspection
                ' Calls the separate PublishInspectionResult business method, which takes no
                ' transaction or payment fields but adds the invoice receipt mail flag and its To
                ' and CC addresses.
                Return completeInspection.PublishInspectionResult(technicianId, scheduleId, isTicketPrinting, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, isDistributorpresent, distributorMailID, isInvoiceReceiptEmail, invoiceMailTo, invoiceMailCC, messageKey, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "PublishInspectionResult")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "PublishInspectionResult")
        End Try
    End Function

    Public Function RefreshInvoice(technicianId As Integer, scheduleId As Long) As Boolean Implements CH.ServiceContract.IProInspectorJson.RefreshInvoice
        If (IsValidateUserWithToken()) Then
            Dim completeInspection As New BLCompleteInspection
            ' Delegates directly, returning the Boolean from BLCompleteInspection.RefreshInvoice
            ' for the technician and schedule.
            Return completeInspection.RefreshInvoice(technicianId, scheduleId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "RefreshInvoice")
        End If
    End Function

    Public Function GenerateInvoice(technicianId As Integer, scheduleId As Long, transactionId As Long, idEntity As Long, idEstablishment_InvoiceAddress As Long, transactionCode As String, transactionDesc As String, price As Decimal, idPaymentMethod As Long, paymentMethodReference As String, deviceUDID As String, isInvoicePrinting As Integer, isOnlineInvoice As Integer, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection Implements CH.ServiceContract.IProInspectorJson.GenerateInvoice
        Try
            If (IsValidateUserWithToken()) Then
                Dim completeInspection As New BLCompleteInspection
                ' isOnlineInvoice is forwarded alongside the printing flag. messageKey and
                ' errorCode come back ByRef from GenerateInvoice.
                Return completeInspection.GenerateInvoice(technicianId, scheduleId, transactionId, idEntity, idEstablishment_InvoiceAddress, transactionCode, transactionDesc, price, idPaymentMethod, paymentMethodReference, deviceUDID, isInvoicePrinting, isOnlineInvoice, messageKey, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GenerateInvoice")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GenerateInvoice")
        End Try
    End Function

    Public Function GetTranslations(verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As System.Collections.Generic.List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetTranslations
        If (IsValidateUserWithToken()) Then
            Dim translation As New BLTranslation
            ' Paging here is by startIndex and PageSize rather than a page index, and RecordCount
            ' returns the total as an Integer.
            Return translation.GetTranslations(verticalId, languageId, startIndex, PageSize, RecordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTranslations")
        End If
    End Function

    Public Function GetTranslationsByType(clientId As Integer, verticalId As Long, languageId As Long, ui_Type As String, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As System.Collections.Generic.List(Of PI.TranslationLayer.Translation) Implements CH.ServiceContract.IProInspectorJson.GetTranslationsByType
        If (IsValidateUserWithToken()) Then
            Dim translation As New BLTranslation
            ' Adds clientId and ui_Type to the translation filter; paging and RecordCount work as
            ' in GetTranslations.
            Return translation.GetTranslationsByType(clientId, verticalId, languageId, ui_Type, startIndex, PageSize, RecordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTranslationsByType")
        End If
    End Function

    Public Function GetLookUpWindowInfo(lookupType As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterDescription As String, parentId As Long, isCredit As Boolean, objectTypeId As Long) As System.Collections.Generic.List(Of LookupWindow) Implements CH.ServiceContract.IProInspectorJson.GetLookUpWindowInfo
        If (IsValidateUserWithToken()) Then
            Dim lookupModel As New LookupWindow
            ' Arguments are passed in the contract's order, with pageIndex and pageSize ahead of
            ' recordCount and the filters, straight to LookupWindow.GetLookupWindowInfo.
            Return lookupModel.GetLookupWindowInfo(lookupType, pageIndex, pageSize, recordCount, filterCondition, filterDescription, parentId, isCredit, objectTypeId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetLookUpWindowInfo")
        End If
    End Function

    Public Function GetLanguages() As System.Collections.Generic.List(Of PI.TranslationLayer.DataLayer.Tables.Language) Implements CH.ServiceContract.IProInspectorJson.GetLanguages
        If (IsValidateUserWithToken()) Then
            Dim bltranslation As New BLTranslation
            Return bltranslation.GetLanguages()
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetLanguages")
        End If
    End Function

    Public Function GetVerticals() As System.Collections.Generic.List(Of PI.TranslationLayer.DataLayer.Tables.Vertical) Implements CH.ServiceContract.IProInspectorJson.GetVerticals
        If (IsValidateUserWithToken()) Then
            Dim bltranslation As New BLTranslation
            Return bltranslation.GetVerticals()
        Else
            ' Of the operations shown, this is the only one whose authentication fault uses the
            ' overload that also passes ErrorCode.ErrorType.ObjectNotExists.
            Throw ExceptionContainer.PIException(ErrorCode.ErrorType.ObjectNotExists, "Authentication Failed", "GetVerticals")
        End If
    End Function

    Public Function GetInvoiceAddress(technicianId As Integer, scheduleId As Long, ByRef errorCode As String) As BLInvoiceAddress Implements CH.ServiceContract.IProInspectorJson.GetInvoiceAddress
        If (IsValidateUserWithToken()) Then
            Dim invoiceAddress As New BLInvoiceAddress
            Return invoiceAddress.GetInvoiceAddress(technicianId, scheduleId, errorCode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInvoiceAddress")
        End If
    End Function

    Public Function GetDocumentInvoiceAddress(scheduleId As Long) As BLEstablishment Implements CH.ServiceContract.IProInspectorJson.GetDocumentInvoiceAddress
        If (IsValidateUserWithToken()) Then
            Dim documentHeader As New BLDocumentHeader
            ' The invoice address is read through BLDocumentHeader, keyed by schedule, rather than
            ' through BLInvoiceAddress as in GetInvoiceAddress.
            Return documentHeader.GetDocumentInvoiceAddress(scheduleId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDocumentInvoiceAddress")
        End If

    End Function

    Public Function SaveInvoiceAddress(technicianID As Integer, scheduleId As Long, loInvoice As BLInvoiceAddress, ByRef errorCode As String) As Long Implements CH.ServiceContract.IProInspectorJson.SaveInvoiceAddress
        Try
            If (IsValidateUserWithToken()) Then
                Dim invoiceAddress As New BLInvoiceAddress
                ' The address to store arrives as loInvoice. The Long returned by the business
                ' call is passed back unchanged, and errorCode comes back ByRef.
                Return invoiceAddress.SaveInvoiceAddress(technicianID, scheduleId, loInvoice, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveInvoiceAddress")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveInvoiceAddress")
        End Try
    End Function

    Public Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, price As Decimal, vatPercent As Decimal, ByRef message As String) As Long Implements CH.ServiceContract.IProInspectorJson.ScheduleReInspection
        If (IsValidateUserWithToken()) Then
            Dim inspection As New Inspection
            ' The business method takes more arguments than the contract exposes. Nothing is
            ' passed after starttime and 0 before message for those extra arguments, and message
            ' comes back ByRef.
            Return inspection.ScheduleReInspection(pScheduleId, CreatorUserId, TechnicoId, ScheduleDate, starttime, Nothing, price, vatPercent, 0, message)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "ScheduleReInspection")
        End If
    End Function
    Public Function GetInspectionPendingList(technicianId As Integer, pageIndex As Integer, pageSize As Integer, InspectionFromDate As Date, InspectionToDate As Date, searchString As String, result As String, ByRef recordCount As Integer) As List(Of BLInspectionPendingList) Implements CH.ServiceContract.IProInspectorJson.GetInspectionPendingList
        If (IsValidateUserWithToken()) Then
            Dim blInspectionPendingList As New BLInspectionPendingList
            ' The business method takes recordCount in fourth position, before the date range,
            ' unlike the contract's order. It also receives two trailing zeros, so any change to
            ' the argument list must keep this mapping in step.
            Return blInspectionPendingList.GetInspectionPendingList(technicianId, pageIndex, pageSize, recordCount, InspectionFromDate, InspectionToDate, searchString, result, 0, 0)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionPendingList")
        End If
    End Function
End Class
