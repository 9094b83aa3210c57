' Exposes business operations as service calls: each public function implements a member of
' IPropertyInspector by creating a fresh business-layer object, or calling a shared method, and
' forwarding its arguments unchanged. The result comes straight back to the caller, and ByRef
' counts or output values filled by the business layer flow back through the same parameters. No
' state is held between calls, and no call depends on another having run first. Every function
' translates errors the same way: faults already shaped as WebFaultException(Of
' ExceptionContainer) pass through untouched, and any other exception is turned into a fault by
' ExceptionContainer.PIException, tagged with the operation's name. The dynamic list call also
' writes a log entry after its query succeeds.
Imports System.Security.Cryptography
Imports System.ServiceModel.Activation
Imports CH.Business
Imports CH.ServiceContract
Imports System.ServiceModel
Imports PI.Business
Imports PI.Business.Internal_Tables
Imports PI.Logging
Imports System.ServiceModel.Web
Imports PI.Entity
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "BL Correspondence"
    ''' <summary>
    ''' Returns the mail message text for MailId and ID by handing both values to a new
    ''' BLCorrespondence; nothing is checked here, so zero or unknown ids reach the business layer
    ''' as given.
    ''' </summary>
    Public Function GetMailMessagebyId(MailId As Long, ID As Long) As String Implements IPropertyInspector.GetMailMessagebyId
        Try
            Dim objBL As New BLCorrespondence
            Return objBL.GetMailMessagebyId(MailId, ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault that already carries an ExceptionContainer is rethrown as it is, so it is
            ' not wrapped a second time. This clause must stay ahead of the general Exception
            ' clause, because VB runs the first Catch whose type matches.
            Throw ex
        Catch ex As Exception
            ' Every other exception becomes a web fault through PIException, with the operation
            ' name as a label so the failing call can be told apart in the fault.
            Throw ExceptionContainer.PIException(ex, "GetMailMessagebyId")
        End Try
    End Function
#End Region

#Region "Service Planner"
    ''' <summary>
    ''' Lists contract assets due for e-mail notification. All eight arguments go in the same order
    ''' to BLContractAssets, which decides how conditionField, durationDays and isReSend narrow the
    ''' list.
    ''' </summary>
    Public Function GetEmailNotificationsList(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, serviceTemplateId As Long, conditionField As Integer, durationDays As Integer, isReSend As Boolean) As System.Collections.Generic.List(Of PI.Entity.ContractAssets) Implements IPropertyInspector.GetEmailNotificationsList
        Try
            Dim objBL As New BLContractAssets
            Return objBL.GetEmailNotificationsList(clientId, verticalId, languageId, userId, serviceTemplateId, conditionField, durationDays, isReSend)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmailNotificationsList")
        End Try
    End Function

    ''' <summary>
    ''' Sending uses BLServiceCommunications.SendNotificationMailRecords rather than the class that
    ''' builds the list. Only the ids in contractAssetIds and the template id decide what is sent,
    ''' and the Boolean from that call is returned unchanged.
    ''' </summary>
    Public Function SendEmailNotifications(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, contractAssetIds As System.Collections.Generic.List(Of Long), serviceTemplateId As Long) As Boolean Implements IPropertyInspector.SendEmailNotifications
        Try
            Dim objBL As New BLServiceCommunications
            Return objBL.SendNotificationMailRecords(clientId, verticalId, languageId, userId, contractAssetIds, serviceTemplateId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SendEmailNotifications")
        End Try
    End Function
#End Region

#Region "BL Notification Service Template"
    ''' <summary>
    ''' Paged list of notification templates. jtStartIndex, jtPageSize and jtSorting are forwarded
    ''' unchanged, and RecordCount is ByRef so the business layer can report the total number of
    ''' matching rows alongside the single page it returns.
    ''' </summary>
    Public Function GetAllNotificationListPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ServiceCommunicationTemplate) Implements IPropertyInspector.GetAllNotificationListPaging
        Try
            Dim R As New BLServiceCommunicationTemplate
            Return R.GetAllNotificationListPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationListPaging")
        End Try
    End Function

    ''' <summary>
    ''' The contract name DeleteServiceTemplate maps to DeleteCommunicationTemplate on
    ''' BLServiceCommunicationTemplate. The Boolean result comes from that call.
    ''' </summary>
    Public Function DeleteServiceTemplate(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Long) As Boolean Implements IPropertyInspector.DeleteServiceTemplate
        Try
            Dim R As New BLServiceCommunicationTemplate()
            Return R.DeleteCommunicationTemplate(ClientID, VerticalID, LanguageID, ID)
        Catch e As WebFaultException(Of ExceptionContainer)
            Throw e
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteServiceTemplate")
        End Try
    End Function
#End Region

#Region "BL NotificationHistory"

    ''' <summary>
    ''' Notification history is read through BLJobsCompleted. The square brackets only escape the
    ''' identifier and change nothing here. Unlike the template list, recordCount is an Integer, and
    ''' the date range and filter text are forwarded unchanged.
    ''' </summary>
    Public Function GetAllNotificationHistoryPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As System.Collections.Generic.List(Of PI.Entity.NotificationHistory) Implements IPropertyInspector.GetAllNotificationHistoryPaging
        Try
            Dim R As New [BLJobsCompleted]
            Return R.GetAllNotificationHistoryPaging(ClientID, LanguageID, VerticalID, pageIndex, pageSize, recordCount, filterContition, fromDate, toDate)
        Catch e As WebFaultException(Of ExceptionContainer)
            Throw e
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationHistoryPaging")
        End Try
    End Function
#End Region

#Region "BL NotificationHistory Details"
    ''' <summary>
    ''' The detail view takes no page index or size. jobId selects the job, and recordCount is still
    ''' ByRef, so the business layer can report how many detail rows it found.
    ''' </summary>
    Public Function GetAllNotificationHistoryDetailsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, ByRef recordCount As Integer, filterContition As String, jobId As Integer) As System.Collections.Generic.List(Of PI.Entity.NotificationHistory) Implements IPropertyInspector.GetAllNotificationHistoryDetailsPaging
        Try
            Dim R As New [BLJobsCompleted]
            Return R.GetAllNotificationHistoryDetailsPaging(ClientID, LanguageID, VerticalID, recordCount, filterContition, jobId)
        Catch e As WebFaultException(Of ExceptionContainer)
            Throw e
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationHistoryDetailsPaging")
        End Try
    End Function
#End Region

#Region "BL Project Objects "
    ''' <summary>
    ''' The business object is created inline and dropped after the call. Whatever Long the business
    ''' layer returns for objectId is passed back unchanged.
    ''' </summary>
    Public Function CheckInspectionCreatedForObject(ByVal objectId As Long) As Long Implements IPropertyInspector.CheckInspectionCreatedForObject
        Try
            Return New BLProjectObjects().CheckInspectionCreatedForObject(objectId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckInspectionCreatedForObject")
        End Try
    End Function
#End Region

#Region "BL CheckList"
    Public Function DeleteCheckList(clientId As Integer, verticalId As Integer, languageId As Integer, CheckListId As Long, isFromChecklistConfiguration As Boolean) As Boolean Implements IPropertyInspector.DeleteCheckList
        Try
            ' CheckListId arrives as a Long but BLCheckList takes an Integer, so CInt narrows it
            ' first. A value outside the Int32 range, such as 3000000000, raises an
            ' OverflowException before any delete is attempted, and the general catch turns it
            ' into a "DeleteCheckList" fault.
            Return New BLCheckList().DeleteCheckList(clientId, verticalId, languageId, CInt(CheckListId), isFromChecklistConfiguration)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCheckList")
        End Try
    End Function

    ''' <summary>
    ''' Import of a checklist from a saved file. Besides the Boolean result, messageKeyCode and
    ''' newChecklistId are ByRef, so whatever the business layer writes into them goes back to the
    ''' service caller.
    ''' </summary>
    Public Function SaveImportChecklist(clientId As Integer, verticalID As Integer, languageID As Integer, description As String, productId As Integer, fromChecklistId As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, isTemplate As Boolean, ByRef messageKeyCode As String, ByRef newChecklistId As Long) As Boolean Implements IPropertyInspector.SaveImportChecklist
        Try
            Return New BLImportChecklist().SaveImportChecklist(clientId, verticalID, languageID, description, productId, fromChecklistId, strFilePath, filenamewithoutExtension, fileExtension, savedFilename, loginUserId, isTemplate, messageKeyCode, newChecklistId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveImportChecklist")
        End Try
    End Function
#End Region

#Region "BL Checklist Result Type"
    Public Function GetAllResultTypePaging(serviceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ChecklistResultType) Implements IPropertyInspector.GetAllResultTypePaging
        Try
            ' Paged result types for one serviceTypeId. As with the other paged calls, RecordCount
            ' comes back through the ByRef parameter.
            Return New BLChecklistResultType().GetAllResultTypePaging(serviceTypeId, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllResultTypePaging")
        End Try
    End Function

    Public Function SaveResultType(objData As PI.Entity.ChecklistResultType) As Integer Implements IPropertyInspector.SaveResultType
        Try
            ' The business layer's save result is narrowed with CInt to fit the contract's Integer
            ' return. A value outside the Integer range throws, and the error reaches the caller
            ' as a "SaveResultType" fault even though the save call itself has already returned.
            Return CInt(New BLChecklistResultType().SaveResultType(objData))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveResultType")
        End Try
    End Function

    Public Function DeleteResultType(resultTypeId As Long) As Boolean Implements IPropertyInspector.DeleteResultType
        Try
            ' The Long id is forwarded unchanged, so no narrowing happens here, unlike
            ' DeleteCheckList.
            Return New BLChecklistResultType().DeleteResultType(resultTypeId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteResultType")
        End Try
    End Function
#End Region

#Region "BL Checklist Configuration"
    Public Function GetParentNameById(id As Long) As String Implements IPropertyInspector.GetParentNameById
        Try
            ' Parent name lookup through BLChecklistConfiguration. An unknown id is handled
            ' however that class handles it, since nothing is checked here.
            Return New BLChecklistConfiguration().GetParentNameById(id)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetParentNameById")
        End Try
    End Function
#End Region

#Region "BL Critical Combinations"
    ''' <summary>
    ''' Here verticalId is a Long, unlike the Integer used by most other calls, and it is forwarded
    ''' unchanged to BLCriticalCombinations together with the search text and paging values.
    ''' </summary>
    Public Function GetAllCriticalCombinationsPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.CriticalCombinations) Implements IPropertyInspector.GetAllCriticalCombinationsPaging
        Try
            Return New BLCriticalCombinations().GetAllCriticalCombinationsPaging(clientId, verticalId, search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCriticalCombinationsPaging")
        End Try
    End Function

    Public Function GetCriticalCombinationbyId(ID As Long) As PI.Entity.CriticalCombinations Implements IPropertyInspector.GetCriticalCombinationbyId
        Try
            ' Returns one header entity for the given ID, as produced by BLCriticalCombinations.
            Return New BLCriticalCombinations().GetCriticalCombinationbyId(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCriticalCombinationbyId")
        End Try
    End Function

    Public Function GetAllCriticalCombinationsDetailsPaging(ID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.CriticalCombinationsDetails) Implements IPropertyInspector.GetAllCriticalCombinationsDetailsPaging
        Try
            ' Detail rows are paged through the separate BLCriticalCombinationsDetails class. ID
            ' is forwarded as the key the details are read for, and RecordCount reports their
            ' total.
            Return New BLCriticalCombinationsDetails().GetAllCriticalCombinationsDetailsPaging(ID, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCriticalCombinationsDetailsPaging")
        End Try
    End Function

    Public Function SaveCriticalCombinations(clientId As Integer, verticalId As Integer, objData As PI.Entity.CriticalCombinations) As Long Implements IPropertyInspector.SaveCriticalCombinations
        Try
            ' Saving a header needs clientId and verticalId in addition to the entity, and the
            ' Long the business layer returns is passed through without narrowing.
            Return New BLCriticalCombinations().SaveCriticalCombinations(clientId, verticalId, objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCriticalCombinations")
        End Try
    End Function

    Public Function SaveCriticalCombinationsDetails(objData As PI.Entity.CriticalCombinationsDetails) As Long Implements IPropertyInspector.SaveCriticalCombinationsDetails
        Try
            ' Saving a detail row takes only the entity. Any link to its header has to be carried
            ' inside objData.
            Return New BLCriticalCombinationsDetails().SaveCriticalCombinationsDetails(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCriticalCombinationsDetails")
        End Try
    End Function

    Public Function DeleteCriticalCombinations(ID As Long) As Boolean Implements IPropertyInspector.DeleteCriticalCombinations
        Try
            ' Header deletion goes only through BLCriticalCombinations. No call to the details
            ' class is made from here.
            Return New BLCriticalCombinations().DeleteCriticalCombinations(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCriticalCombinations")
        End Try
    End Function

    Public Function DeleteCriticalCombinationsDetails(ID As Long) As Boolean Implements IPropertyInspector.DeleteCriticalCombinationsDetails
        Try
            ' Detail deletion is a separate operation on BLCriticalCombinationsDetails.
            Return New BLCriticalCombinationsDetails().DeleteCriticalCombinationsDetails(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCriticalCombinationsDetails")
        End Try
    End Function
#End Region

#Region "BL CheckList Template"
    Public Function ValidateChecklistConvertToTemplate(clientId As Integer, verticalId As Integer, languageId As Integer, checklistId As Integer) As Boolean Implements IPropertyInspector.ValidateChecklistConvertToTemplate
        Try
            ' Checks whether a checklist may be turned into a template. The Boolean comes from
            ' BLCheckList, and nothing is changed by this call here.
            Return New BLCheckList().ValidateChecklistConvertToTemplate(clientId, verticalId, languageId, checklistId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateChecklistConvertToTemplate")
        End Try
    End Function

    Public Function CheckCheckListExecutionDetailDependencyRecords(checklistId As Integer) As Boolean Implements IPropertyInspector.CheckCheckListExecutionDetailDependencyRecords
        Try
            ' Dependency check on execution detail records for a checklist. No method here calls
            ' it or the validation above, so any order among validation, this check and deletion
            ' is left to the caller.
            Return New BLCheckList().CheckCheckListExecutionDetailDependencyRecords(checklistId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckCheckListExecutionDetailDependencyRecords")
        End Try
    End Function

    Public Function DeleteChecklistConfigurationsByChecklistId(checklistId As Integer) As Boolean Implements IPropertyInspector.DeleteChecklistConfigurationsByChecklistId
        Try
            ' Removes the configurations of one checklist through BLChecklistConfiguration and
            ' returns that call's Boolean.
            Return New BLChecklistConfiguration().DeleteChecklistConfigurationsByChecklistId(checklistId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteChecklistConfigurationsByChecklistId")
        End Try
    End Function
#End Region

#Region "BL Bookmark Master"
    Public Function GetAllBookmarkMaster(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As System.Collections.Generic.List(Of PI.Entity.BookmarkMaster) Implements IPropertyInspector.GetAllBookmarkMaster
        Try
            ' Paged bookmark list for one client. The search text and paging values are forwarded
            ' unchanged, and recordCount is ByRef as in the other paged calls.
            Return New BLBookmarkMaster().GetAllBookmarkMaster(clientId, search, jtStartIndex, jtPageSize, jtSorting, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllBookmarkMaster")
        End Try
    End Function

    Public Function GetBookmarkMasterByID(id As Integer) As PI.Entity.BookmarkMaster Implements IPropertyInspector.GetBookmarkMasterByID
        Try
            ' Reads a single bookmark by its Integer id.
            Return New BLBookmarkMaster().GetBookmarkMasterByID(id)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetBookmarkMasterByID")
        End Try
    End Function

    Public Function SaveBookmarkMaster(objData As PI.Entity.BookmarkMaster) As Integer Implements IPropertyInspector.SaveBookmarkMaster
        Try
            ' As with SaveResultType, the business layer's return value is narrowed with CInt to
            ' the contract's Integer. An out-of-range value surfaces as a "SaveBookmarkMaster"
            ' fault.
            Return CInt(New BLBookmarkMaster().SaveBookmarkMaster(objData))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveBookmarkMaster")
        End Try
    End Function

    Public Function DeleteBookmarkMaster(id As Integer) As Boolean Implements IPropertyInspector.DeleteBookmarkMaster
        Try
            ' Deletes a bookmark by id and returns the business layer's Boolean.
            Return New BLBookmarkMaster().DeleteBookmarkMaster(id)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteBookmarkMaster")
        End Try
    End Function
#End Region

#Region "BL ProjectList"

    Public Function GetInspectionListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, productId As String, startDate As Date, endDate As Date, type As String, searchText As String) As System.Collections.Generic.List(Of BLProjectsList) Implements IPropertyInspector.GetInspectionListPagingData
        Try
            ' ToList, from System.Linq, builds a new List(Of BLProjectsList) from whatever the
            ' business call returns, so the result matches the contract's declared return type.
            Return New BLMassUpdate().GetInspectionListPagingData(pageIndex, pageSize, recordCount, productId, startDate, endDate, type, searchText).ToList
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionListPagingData")
        End Try
    End Function

    Public Function InspectionMassUpdate(lstInspectionData As System.Collections.Generic.List(Of BLMassUpdate)) As Boolean Implements IPropertyInspector.InspectionMassUpdate
        Try
            ' The whole list of BLMassUpdate items is handed to a new BLMassUpdate instance in one
            ' call. The Boolean it returns is the only result the caller sees.
            Return New BLMassUpdate().InspectionMassUpdate(lstInspectionData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InspectionMassUpdate")
        End Try
    End Function

#End Region

#Region "BL Lookup Values"

    Public Function GetPagingLookupValues(lookupMasterId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As System.Collections.Generic.List(Of CH.Business.BLLookupValues) Implements IPropertyInspector.GetPagingLookupValues
        Try
            ' GetPagingLookupValues is called as a shared method on CH.Business.BLLookupValues, so
            ' no instance is created. recordCount is filled through the ByRef parameter.
            Return CH.Business.BLLookupValues.GetPagingLookupValues(lookupMasterId, pageIndex, pageSize, recordCount, filterCondition, Sorting)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPagingLookupValues")
        End Try
    End Function

    Public Function SaveLookupValues(pLookupValues As CH.Business.BLLookupValues) As Long Implements IPropertyInspector.SaveLookupValues
        Try
            ' Shared save call. The Long it returns is passed straight back.
            Return CH.Business.BLLookupValues.SaveLookupValues(pLookupValues)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveLookupValues")
        End Try
    End Function

    Public Function DeleteLookupValues(pLookupValuesId As Long) As Boolean Implements IPropertyInspector.DeleteLookupValues
        Try
            ' The unqualified BLLookupValues name resolves through the Imports CH.Business at the
            ' top of the file, so it reaches the same class as the fully qualified calls above.
            Return BLLookupValues.DeleteLookupValues(pLookupValuesId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteLookupValues")
        End Try
    End Function

#End Region

#Region "BL Dynamic List"

    ''' <summary>
    ''' The optional parameters default to 0 or False, so callers that omit them get those values
    ''' passed on to BLDynamicList. recordCount is ByRef and is read again below for logging.
    ''' </summary>
    Public Function GetDynamicListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As System.Collections.Generic.List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isViewAll As Integer = 0, Optional isExternalUser As Boolean = False, Optional attributeId As Integer = 0, Optional isExportToExcel As Boolean = False) As System.Data.DataSet Implements IPropertyInspector.GetDynamicListPagingData
        Try
            Dim objBL As New BLDynamicList
            Dim resultSet As New DataSet
            ' All contract arguments are forwarded in order, followed by a fixed 0L as a final
            ' argument that the contract does not expose.
            resultSet = objBL.GetDynamicListPagingData(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, pageIndex, pageSize, recordCount, isViewAll, isExternalUser, attributeId, isExportToExcel, 0L)
            ' Logging runs only after the query returns, so recordCount already holds the value
            ' the business layer wrote, for example "Record Count : 25". If CInt(userId) overflows
            ' or the logging call throws, the fetched DataSet is not returned and the caller gets
            ' a "GetDynamicListPagingData" fault.
            BLLogging.InsertLogging(CInt(userId), BaseBusiness.GetCurrentDateTime(Date.MinValue, 0), 1, listCode, "Record Count : " & recordCount.ToString)
            ' The DataSet from the business layer is returned unchanged once the log entry has
            ' been written.
            Return resultSet
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDynamicListPagingData")
        End Try
    End Function
#End Region
End Class
