Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports CH.Business
Imports CH.ServiceContract

''' <summary>
''' Exposes checklist configuration, execution, image, observation, defect and result operations as
''' a WCF service, and also allows ASP.NET compatibility mode. Each operation forwards its arguments
''' to a business class from CH.Business and returns that class's result unchanged, either by
''' creating a new business object for the one call or by calling a shared business method. The
''' class has no fields, so operations share no state here and callers may invoke them in any order.
''' Among the operations, only GenerateDuplicateRecords catches exceptions, turning any failure into
''' False; the others let business-layer exceptions reach the WCF caller as faults. Two shared
''' helpers at the end turn an XmlSerializer-compatible object into an XML string and back.
''' </summary>
<ServiceBehavior>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class ChecklistProcess
    Implements IChecklistProcess
    ''' <summary>
    ''' Has no body, so a call through the contract performs no work and touches no data.
    ''' </summary>
    Public Sub DoWork() Implements IChecklistProcess.DoWork
    End Sub
    ''' <summary>
    ''' A new business object is made for this one call and receives the configuration id and user
    ''' name; the Boolean returned is whatever the business layer reports, with no check or logging
    ''' here.
    ''' </summary>
    Function DeleteConfiqurationList(pintServiceConfiqid As Long, strUserName As String) As Boolean Implements IChecklistProcess.DeleteConfiqurationList
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.DeleteConfiqurationList(pintServiceConfiqid, strUserName)
    End Function

    ''' <summary>
    ''' Calls a shared business method, so no business instance is created; the alert string comes
    ''' back exactly as the business layer builds it.
    ''' </summary>
    Function GetAlert(p_intChecklistConfiqID As Long) As String Implements IChecklistProcess.GetAlert
        Return BLCheckListExecutionDetails.GetAlert(p_intChecklistConfiqID)
    End Function
    ''' <summary>
    ''' To get all bookmarks with particular description from configuration list
    ''' </summary>
    Function GetAllBookMark_WithDescriptionfromConfiquration(p_Description As String, p_CheckListid As Long) As List(Of BLBookMarkMaster) Implements IChecklistProcess.GetAllBookMark_WithDescriptionfromConfiquration
        ' The business object is created inline and dropped after this single call; the
        ' description and checklist id are forwarded in the order received.
        Return (New BLBookMarkMaster()).GetAllBookMark_WithDescriptionfromConfiquration(p_Description, p_CheckListid)
    End Function

    ''' <summary>
    ''' To get all child for selectyed parent in configuration list
    ''' </summary>
    Function GetAllChildsForParent(pParentid As Long) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetAllChildsForParent
        ' Only the parent id is needed; no list is built or filtered here, so an empty result
        ' means the business layer returned an empty list.
        Return (New BLCheckListConfig()).GetAllChildsForParent(pParentid)
    End Function

    ''' <summary>
    ''' Reaches the two-argument CheckReportTemplate overload, which takes the checklist id and
    ''' question id and whose String result is passed back as is.
    ''' </summary>
    Function CheckReportTemplate(pCheckListID As Long, pQuestionID As Long) As String Implements IChecklistProcess.CheckReportTemplate
        Return (New BLCheckListConfig()).CheckReportTemplate(pCheckListID, pQuestionID)
    End Function

    ''' <summary>
    ''' Uses the one-argument CheckReportTemplate overload, which takes only the question id; that
    ''' overload's Long result is returned, unlike the String returned by CheckReportTemplate above.
    ''' </summary>
    Function CheckTemplateisExists(pQuestionID As Long) As Long Implements IChecklistProcess.CheckTemplateisExists
        Return (New BLCheckListConfig()).CheckReportTemplate(pQuestionID)
    End Function
    ''' <summary>
    ''' The parent id and the Integer checklist id go straight to the business method of the same
    ''' name, with no conversion or validation in between.
    ''' </summary>
    Function GetConfiqurationParentSet(pParentId As Long, pChecklistID As Integer) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationParentSet
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.GetConfiqurationParentSet(pParentId, pChecklistID)
    End Function


    ''' <summary>
    ''' The checklist, parent and agendamentor ids are forwarded in the order received, so the
    ''' execution data comes from the business layer for that one agendamentor.
    ''' </summary>
    Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pParentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationInitialSetWithExecutionSet
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.GetConfiqurationInitialSetWithExecutionSet(PChecklistId, pParentID, pAgendaMendorId)
    End Function

    ''' <summary>
    ''' The business call receives the checklist id first, then the parent id, then the agendamentor
    ''' id.
    ''' </summary>
    Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationParentSetWithExecutionSet
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
    End Function

    ''' <summary>
    ''' Needs only the current configuration id and the agendamentor id; the list with execution
    ''' data is built entirely by the business layer.
    ''' </summary>
    Function GetConfiqurationCurrentSetWithExecution(pCurrentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationCurrentSetWithExecution
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.GetConfiqurationCurrentSetWithExecution(pCurrentID, pAgendaMendorId)
    End Function





    ''' <summary>
    ''' The whole configuration object is handed on, and only the business layer's success flag
    ''' comes back to the caller.
    ''' </summary>
    Function UpdateChecklistConfigAlterImage(pPropList As BLCheckListConfig) As Boolean Implements IChecklistProcess.UpdateChecklistConfigAlterImage
        Dim ObjCheclistConfig As New BLCheckListConfig
        Return ObjCheclistConfig.UpdateChecklistConfigAlterImage(pPropList)
    End Function
    ''' <summary>
    ''' Works like UpdateChecklistConfigAlterImage but calls the pre-attached image update on the
    ''' business object.
    ''' </summary>
    Function UpdateChecklistConfigPreAttachedImage(pPropList As BLCheckListConfig) As Boolean Implements IChecklistProcess.UpdateChecklistConfigPreAttachedImage
        Dim ObjCheclistConfig As New BLCheckListConfig
        Return ObjCheclistConfig.UpdateChecklistConfigPreAttachedImage(pPropList)
    End Function
    ''' <summary>
    ''' Shared business method, so no instance is created; GetConfiqurationListForExcelExport below
    ''' reuses this same method.
    ''' </summary>
    Function GetConfiqurationList(pintCheckListid As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationList
        Return BLCheckListConfig.GetConfiqurationList(pintCheckListid, pintCheckListConfiqid)
    End Function
    ''' <summary>
    ''' Takes Integer ids where the neighbouring operations take Long, matching the shared business
    ''' method it calls.
    ''' </summary>
    Function GetMoveToConfigureationList(checklistID As Integer, movetoID As Integer) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetMoveToConfigureationList
        Return BLCheckListConfig.GetMoveToConfigureationList(checklistID, movetoID)
    End Function
    ''' <summary>
    ''' The contract name differs from the business method called, which is
    ''' GetChecklistConfiqurationsByID on a new BLCheckListConfig.
    ''' </summary>
    Function GetChecklistConfiquration(pintCheckListid As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetChecklistConfiquration
        Return (New BLCheckListConfig()).GetChecklistConfiqurationsByID(pintCheckListid, pintCheckListConfiqid)
    End Function
    ''' <summary>
    ''' Returns the business layer's existence answer for the checklist and configuration id pair
    ''' without reading any data itself.
    ''' </summary>
    Function GetConfiqurationListExist(pintCheckListid As Long, pintCheckListConfiqid As Long) As Boolean Implements IChecklistProcess.GetConfiqurationListExist
        Return BLCheckListConfig.GetConfiqurationListExist(pintCheckListid, pintCheckListConfiqid)
    End Function
    ''' <summary>
    ''' Despite the local variable's name, the object is a BLCheckListConfiqObser, and the list
    ''' returned is the one its GetObsColumns produces for the given service configuration id.
    ''' </summary>
    Function GetServiceConfiqObsColumns(pServConfigID As Integer) As List(Of BLCheckListConfiqObser) Implements IChecklistProcess.GetServiceConfiqObsColumns
        Dim objBLAgendamentor As New BLCheckListConfiqObser
        Return objBLAgendamentor.GetObsColumns(pServConfigID)
    End Function
    ''' <summary>
    ''' The Long produced by the business insert is returned to the caller unchanged.
    ''' </summary>
    Function InsertConfiqurationList(pPropList As BLCheckListConfig) As Long Implements IChecklistProcess.InsertConfiqurationList
        Dim objBLChecklistConfig As New BLCheckListConfig()
        Return objBLChecklistConfig.InsertConfiqurationList(pPropList)
    End Function
    ''' <summary>
    ''' To insert service checklist nodes
    ''' </summary>
    ''' <param name="pServiceSourceCheckListId">Service source ID</param>
    ''' <param name="pServiceCheckListId">Current service ID</param>
    ''' <param name="pSelectMode">For all checklist manager need to set this parameter as false.
    ''' For specific check list need to set this parameter as true.</param>
    ''' <param name="plstSelectedServiceConfiqNodes">List of nodes to insert into the list</param>

    Function InsertNewServiceCheckListNodes(pServiceSourceCheckListId As Long, pServiceCheckListId As Long, pSelectMode As Boolean, plstSelectedServiceConfiqNodes As List(Of BLCheckListConfig)) As Boolean Implements IChecklistProcess.InsertNewServiceCheckListNodes
        ' The list instance the service received is handed on together with both checklist ids and
        ' the select mode flag; nothing here checks the list for Nothing or emptiness.
        Return (New BLCheckListConfig()).InsertNewServiceCheckListNodes(pServiceSourceCheckListId, pServiceCheckListId, pSelectMode, plstSelectedServiceConfiqNodes)
    End Function
    Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, ids As List(Of Long)) As Boolean Implements IChecklistProcess.UpdateCheckListFromTemplateChecklist
        ' The user id, target checklist id and id list reach the business update untouched; an
        ' empty or Nothing list is not rejected here.
        Return (New BLCheckListConfig()).UpdateCheckListFromTemplateChecklist(userId, checklistId, ids)
    End Function
    
    Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes Implements IChecklistProcess.IsUpdateAvailableTemplateChecklist
        ' Returns a BLServiceTypes object rather than a flag, so the caller receives whatever
        ' detail the business check puts into it.
        Return (New BLCheckListConfig()).IsUpdateAvailableTemplateChecklist(checklistId)
    End Function
    Function InsertServiceConfiqObsColumns(pServConfiqId As Integer, plstServConfiq As List(Of BLCheckListConfiqObser)) As Long Implements IChecklistProcess.InsertServiceConfiqObsColumns
        Dim objBLAgendamentor As New BLCheckListConfiqObser
        ' The configuration id and the column list go together to the business insert, whose Long
        ' result is returned.
        Return objBLAgendamentor.InsertServiceConfiqObsColumns(pServConfiqId, plstServConfiq)
    End Function
    Function UpdateConfiqurationList(pPropList As BLCheckListConfig) As Boolean Implements IChecklistProcess.UpdateConfiqurationList
        Dim objBLChecklistConfig As New BLCheckListConfig()
        ' Takes the full configuration object and returns only the business layer's success flag.
        Return objBLChecklistConfig.UpdateConfiqurationList(pPropList)
    End Function

    Function UpdateSortOrder(p_checkListId As Long, sourceid As Long, destId As Long, dropPosition As String) As Boolean Implements IChecklistProcess.UpdateSortOrder
        Dim objBLChecklistConfig As New BLCheckListConfig()
        ' dropPosition is a free-form string passed through unchanged, so the values it may take
        ' are decided by the business layer's UpdateSortOrder, not here.
        Return objBLChecklistConfig.UpdateSortOrder(p_checkListId, sourceid, destId, dropPosition)
    End Function

    Function ImportChecklistConfiguration(intMaxLevel As Integer, lstChecklistConfig As List(Of BLCheckListConfig)) As Boolean Implements IChecklistProcess.ImportChecklistConfiguration
        Dim objBLChecklistConfig As New BLCheckListConfig()
        ' The maximum level and the whole configuration list are passed together; only a success
        ' flag comes back, so details of a failed import are not returned through this operation.
        Return objBLChecklistConfig.ImportChecklistConfiguration(intMaxLevel, lstChecklistConfig)
    End Function

    Function CheckFormulaConfigured(ID_PI_FormulaHeader As Long) As Boolean Implements IChecklistProcess.CheckFormulaConfigured
        Dim objBLChecklistConfig As New BLCheckListConfig()
        ' Forwards the formula header id and returns whether the business layer reports a formula
        ' configured for it.
        Return objBLChecklistConfig.CheckFormulaConfigured(ID_PI_FormulaHeader)
    End Function
    Function GetConfiqurationListForExcelExport(pintCheckListid As Long) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetConfiqurationListForExcelExport
        ' Reuses the shared GetConfiqurationList with zero as the configuration id, so the export
        ' list comes from the same business method as GetConfiqurationList.
        Return BLCheckListConfig.GetConfiqurationList(pintCheckListid, 0)
    End Function
    Function GetTypesPositiveORNegativeAnswer(ChecklistId As Long, pType As Boolean, DecimalOrNumeric As Boolean) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetTypesPositiveORNegativeAnswer
        ' Both Boolean flags reach the shared business method in the order received; the filtering
        ' they control happens there.
        Return BLCheckListConfig.GetTypesPositiveORNegativeAnswer(ChecklistId, pType, DecimalOrNumeric)

    End Function

    Function GetDefaultAnswers(ChecklistId As Long) As List(Of BLCheckListConfig) Implements IChecklistProcess.GetDefaultAnswers
        ' Shared business call keyed only by the checklist id.
        Return BLCheckListConfig.GetDefaultAnswers(ChecklistId)

    End Function

    Function GetQuestionConfigForId(p_Configid As Long) As BLCheckListConfig Implements IChecklistProcess.GetQuestionConfigForId
        Dim objBLChecklistConfig As New BLCheckListConfig()
        ' Returns a single configuration object from GetChecklistConfigurationData rather than a
        ' list.
        Return objBLChecklistConfig.GetChecklistConfigurationData(p_Configid)
    End Function

    Function GenerateDuplicateRecords(p_SelectedID As Long, pChecklistID As Integer, isDuplicateBookMark As Boolean) As Boolean Implements IChecklistProcess.GenerateDuplicateRecords
        ' Any exception, including one thrown while constructing the business object, is swallowed
        ' and reported as False, so a caller cannot tell a failed duplication from the business
        ' layer returning False itself.
        Try
            Dim objBusiness As New BLCheckListConfig()
            Return objBusiness.GenerateDuplicateRecords(p_SelectedID, pChecklistID, isDuplicateBookMark)
        Catch ex As Exception
            Return False
        End Try
    End Function

    'CheckListExecutionDetails service start
    Function DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId As Long) As Boolean Implements IChecklistProcess.DeleteCheckListExecutionDetails
        ' Shared business method; the execution detail id is the only input.
        Return BLCheckListExecutionDetails.DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId)
    End Function

    Function GetExecutionChildList(p_CheckListExeID As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails) Implements IChecklistProcess.GetExecutionChildList
        ' The child list comes from ValidateMultipleAnswerList using the execution id, execution
        ' detail id and parent configuration id; LITE_CheckAllowMultipleAnswer passes the same
        ' three ids to LiteCheckListExecution and gets only a Boolean.
        Return (New BLCheckListExecutionDetails()).ValidateMultipleAnswerList(p_CheckListExeID, p_CheckListExeDetID, p_ChecklistParentid)
    End Function
    Function GetExecutionCount(p_CheckListExeId As Long, p_CheckListId As Long) As String Implements IChecklistProcess.GetExecutionCount
        ' The count is returned as a String built by the business method GetQuestionsCount.
        Return (New BLCheckListExecutionDetails()).GetQuestionsCount(p_CheckListExeId, p_CheckListId)
    End Function

    Function GetExecutionData(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionId As Long, p_intProjectID As Integer, p_intProjectServiceID As Integer, p_intAgendamentorId As Integer) As List(Of BLCheckListExecution) Implements IChecklistProcess.GetExecutionData
        ' All six ids are forwarded in the order received to GetExecutiondata on a new
        ' BLCheckListExecution.
        Return (New BLCheckListExecution()).GetExecutiondata(p_intCheckListConfiqId, p_intCheckListID, p_intExecutionId, p_intProjectID, p_intProjectServiceID, p_intAgendamentorId)
    End Function

    Function GetExecutionDetailsdata(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionDetailsId As Long, p_intExecutionId As Long, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails) Implements IChecklistProcess.GetExecutionDetailsdata
        ' The seven ids reach the shared business method in exactly the order of this signature.
        Return BLCheckListExecutionDetails.GetExecutionDetailsdata(p_intCheckListConfiqId, p_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
    End Function

    Function GetLastExecutedData(p_CheckListExeId As Long) As String Implements IChecklistProcess.GetLastExecutedData
        ' The last executed data is returned as the String the business layer produces for the
        ' execution id.
        Return (New BLCheckListExecutionDetails()).GetLastExecutedData(p_CheckListExeId)
    End Function

    Function GetRiskFactorForRelavantScale(p_intScaleid As Integer) As List(Of BLCheckListExecutionDetails) Implements IChecklistProcess.GetRiskFactorForRelavantScale
        ' Shared lookup keyed by the scale id.
        Return BLCheckListExecutionDetails.GetRiskFactorForRelavantScale(p_intScaleid)
    End Function
    'CheckListExecutionDetails service start
    Function UpdateAgendamentorStatusForPI(p_AgendamentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long) As Integer Implements IChecklistProcess.UpdateAgendamentorStatusForPI
        ' pTechnicoId is passed in two argument positions with Nothing in the sixth, so the shared
        ' status update receives the technician id twice and no value between them.
        Return BLAgendamentor.UpdateStatusPI(p_AgendamentorID, pPrjServiceId, pProjectId, pProjectObjectID, pTechnicoId, Nothing, pTechnicoId)
    End Function

    Function ReopenAgendamentorStatusForPI(p_AgendamentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long, ByVal p_ChecklistId As Long) As Integer Implements IChecklistProcess.ReopenAgendamentorStatusForPI
        ' Follows the same argument pattern as UpdateAgendamentorStatusForPI, adding the checklist
        ' id as the last argument.
        Return BLAgendamentor.ReopenAgendamentorStatusForPI(p_AgendamentorID, pPrjServiceId, pProjectId, pProjectObjectID, pTechnicoId, Nothing, pTechnicoId, p_ChecklistId)
    End Function
    Function GetProjectNameForPI(Technicoid As Long) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistProcess.GetProjectNameForPI
        ' Shared method on CHLiteProjects keyed only by the technician id.
        Return CHLiteProjects.GetProjectNameLITEForPI(Technicoid)
    End Function

    Function GetProjectNameBasedTipo(pTechnicoId As Long?, pTipo As Integer) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistProcess.GetProjectNameBasedTipo
        ' The nullable technician id is forwarded as is, so a Nothing value reaches the business
        ' method unchanged.
        Return CHLiteProjects.GetProjectNameBasedTipo(pTechnicoId, pTipo)

    End Function
    Function GetClientProjForPi(TechnicoId As Long, pProjectId As Integer) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistProcess.GetClientProjForPi
        ' Calls the two-argument GetClientProjPI overload; the filtered, paged variant follows.
        Return CHLiteProjects.GetClientProjPI(TechnicoId, pProjectId)
    End Function

    Function GetClientProjForPiFilter(TechnicoId As Long, pProjectId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistProcess.GetClientProjForPiFilter
        ' recordCount is ByRef, so the total the paged GetClientProjPI overload writes into it
        ' travels back to the caller along with one page of rows.
        Return CHLiteProjects.GetClientProjPI(TechnicoId, pProjectId, pageIndex, pageSize, recordCount, filterContition)
    End Function

    Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Long, pProjectId As Integer) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistProcess.GetClientProjWithOnlyProjectObjectAndcheckListForPI
        ' Shared business method taking the same two ids as GetClientProjForPi.
        Return CHLiteProjects.GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId, pProjectId)
    End Function

    Function UpdateFormulaResult(p_ChecklistExecutionDetailId As Long, FormulaResultHeaderId As Long) As Boolean Implements IChecklistProcess.UpdateFormulaResult
        ' Links an execution detail to a formula result header through the business object and
        ' returns its success flag.
        Return (New BLCheckListExecutionDetails()).UpdateFormulaResult(p_ChecklistExecutionDetailId, FormulaResultHeaderId)
    End Function


    'CheckListExecution service start
    Function GetprojectServiceId(p_ProjectObjectId As Integer, p_Checklistid As Integer) As Integer Implements IChecklistProcess.GetprojectServiceId
        Dim objexe As New BLCheckListExecution()
        ' A new BLCheckListExecution resolves the project service id from the project object and
        ' checklist ids.
        Return objexe.GetprojectServiceId(p_ProjectObjectId, p_Checklistid)
    End Function

    Function DeleteAllExecutions(pAgendamentorId As Long, pProjectServiceId As Long, pProjectId As Long, pServiceTypeId As Long) As Integer Implements IChecklistProcess.DeleteAllExecutions
        ' Shared method; the Integer it returns is passed back unchanged.
        Return BLCheckListExecution.DeleteAllExecutions(pAgendamentorId, pProjectServiceId, pProjectId, pServiceTypeId)

    End Function

    'CheckListExecution service end

    Function DeleteChecklistExeImage(ImageId As Long, Optional p_ExecutionDetailId As Long = Nothing) As Long Implements IChecklistProcess.DeleteChecklistExeImage
        Dim objectBLCheckListExeImages As New BLCheckListExeImages()
        Return objectBLCheckListExeImages.DeleteChecklistExeImage(ImageId, 0)
    End Function

    Function GetCheckListImagePagingData(CheckListExeID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExeImages) Implements IChecklistProcess.GetCheckListImagePagingData
        Dim objectBLCheckListExeImages As New BLCheckListExeImages()
        ' As with the other paged calls, recordCount is ByRef so the business layer's total
        ' reaches the caller alongside one page of images.
        Return objectBLCheckListExeImages.GetCheckListImagePagingData(CheckListExeID, pageIndex, pageSize, recordCount, filterContition)
    End Function

    Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = Nothing) As List(Of BLCheckListExeImages) Implements IChecklistProcess.GetImageData
        Dim objectBLCheckListExeImages As New BLCheckListExeImages()
        ' An omitted image id arrives as zero, because Nothing converts to 0 for a Long, and
        ' Nothing is added as a third argument for the business call.
        Return objectBLCheckListExeImages.GetImageData(m_intChecklistExeDetailsId, m_intImageId, Nothing)
    End Function

    Function InsertChecklistImages(pImageDetails As BLCheckListExeImages) As Long Implements IChecklistProcess.InsertChecklistImages
        Dim objectBLCheckListExeImages As New BLCheckListExeImages()
        ' The image object is inserted by the business layer and its Long result returned.
        Return objectBLCheckListExeImages.InsertChecklistImages(pImageDetails)
    End Function

    Function UpdateCheckListImage(pImageDetails As BLCheckListExeImages) As Long Implements IChecklistProcess.UpdateCheckListImage
        Dim objectBLCheckListExeImages As New BLCheckListExeImages()
        ' Returns the Long the business update produces for the given image object.
        Return objectBLCheckListExeImages.UpdateCheckListImage(pImageDetails)
    End Function

    Function DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As Boolean Implements IChecklistProcess.DeleteChecklistExecutionCompanyHistory
        Dim objectBLCheckListExeCmpHistory As New BLCheckListExeCmpHistory()
        ' Both the execution id and the company history id are forwarded to the business delete.
        Return objectBLCheckListExeCmpHistory.DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid, p_intCmpHistoryId)

    End Function

    Function GetCompanyhistoryInfo(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As List(Of BLCheckListExeCmpHistory) Implements IChecklistProcess.GetCompanyhistoryInfo
        Dim objectBLCheckListExeCmpHistory As New BLCheckListExeCmpHistory()
        ' The contract name differs from the business method, which is GetCompanyhistorydetails.
        Return objectBLCheckListExeCmpHistory.GetCompanyhistorydetails(p_intChecklistExecutionid, p_intCmpHistoryId)
    End Function

    Function InsertChecklistExecutionCompanyHistory(p_LstComapanyHistory As List(Of BLCheckListExeCmpHistory)) As Boolean Implements IChecklistProcess.InsertChecklistExecutionCompanyHistory
        Dim objectBLCheckListExeCmpHistory As New BLCheckListExeCmpHistory()
        ' The whole list is handed to one business insert call, which returns a single success
        ' flag for all entries.
        Return objectBLCheckListExeCmpHistory.InsertChecklistExecutionCompanyHistory(p_LstComapanyHistory)
    End Function
    Function DeleteCheckListExecutionObservation(m_intCheckListExecution As  Long, m_intObservationID As Long) As Boolean Implements IChecklistProcess.DeleteCheckListExecutionObservation
        Dim objectBLCheckListExeObservation As New BLCheckListExeObservation()
        ' The contract name differs from the business method, which is
        ' DeleteServiceExecutionObservation.
        Return objectBLCheckListExeObservation.DeleteServiceExecutionObservation(m_intCheckListExecution, m_intObservationID)

    End Function

    Function DeleteCheckListResultObservation(p_ObserId As Long) As Boolean Implements IChecklistProcess.DeleteCheckListResultObservation
        Dim objectBLCheckListExeResultObser As New BLCheckListExeResultObser()
        ' Deletes by the result observation id alone.
        Return objectBLCheckListExeResultObser.DeleteCheckListResultObservation(p_ObserId)

    End Function
    Function GetCheckListExecutionObservationData(p_intCheckListExecution As Long, p_intObservationID As Long) As List(Of BLCheckListExeObservation) Implements IChecklistProcess.GetCheckListExecutionObservationData
        Dim objectBLCheckListExeObservation As New BLCheckListExeObservation()
        ' The execution id and observation id are passed on unchanged.
        Return objectBLCheckListExeObservation.GetCheckListExecutionObservationData(p_intCheckListExecution, p_intObservationID)
    End Function

    Function GetObservationColumnsForExecution(m_intChecklistConfiqId As Integer, p_ExistingColumns As List(Of BLCheckListExeObservation)) As List(Of BLCheckListExeObservation) Implements IChecklistProcess.GetObservationColumnsForExecution
        Dim objectBLCheckListExeObservation As New BLCheckListExeObservation()
        ' The caller's existing column list is handed to GetObservationColumns together with the
        ' configuration id, and the list that method returns is what the caller gets.
        Return objectBLCheckListExeObservation.GetObservationColumns(m_intChecklistConfiqId, p_ExistingColumns)


    End Function
    Function GetObservations(ProductID As Integer) As List(Of BLObservation) Implements IChecklistProcess.GetObservations
        ' Shared method keyed by the product id.
        Return BLObservation.GetObservations(ProductID)
    End Function
    Function InsertCheckListExecutionObservationDetails(p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional m_intChecklistExecutionId As Long = Nothing) As Boolean Implements IChecklistProcess.InsertCheckListExecutionObservationDetails
        Dim objectBLCheckListExeObservation As New BLCheckListExeObservation()
        ' When the execution id is omitted it arrives as zero, since Nothing converts to 0 for a
        ' Long.
        Return objectBLCheckListExeObservation.InsertCheckListExecutionObservationDetails(p_lstServExecutionObs, m_intChecklistExecutionId)

    End Function

    Function InsertDefectsEntry(entityDefects As BLDefects) As Long Implements IChecklistProcess.InsertDefectsEntry
        Dim objectBLDefects As New BLDefects()
        ' The defect object is inserted by a new BLDefects and the Long result returned.
        Return objectBLDefects.InsertDefectsEntry(entityDefects)
    End Function
    Function UpdateDefectsEntry(entityDefects As BLDefects) As Long Implements IChecklistProcess.UpdateDefectsEntry
        Dim objectBLDefects As New BLDefects()
        ' Returns the Long from the business update of the defect object.
        Return objectBLDefects.UpdateDefectsEntry(entityDefects)

    End Function

    Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects) Implements IChecklistProcess.GetDefectsPagingData
        Dim objectBLDefects As New BLDefects()
        ' Despite its name, this call takes no page index or size; only the project and project
        ' object ids are forwarded.
        Return objectBLDefects.GetDefectsPagingData(ProjectId, ProjectObjectId)

    End Function
    Function DeleteDefects(pDefectId As Long) As Long Implements IChecklistProcess.DeleteDefects
        Dim objectBLDefects As New BLDefects()
        ' Forwards the defect id and returns the business layer's Long result.
        Return objectBLDefects.DeleteDefects(pDefectId)

    End Function

    Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Long Implements IChecklistProcess.InsertDefectsImages
        Dim objectBLDefectsImages As New BLDefectsImages()
        ' The defect image object is inserted through a new BLDefectsImages.
        Return objectBLDefectsImages.InsertDefectsImages(entityDefectsImgs)
    End Function

    Function GetDefectsImagesPagingData(DefectsId As Long) As List(Of BLDefectsImages) Implements IChecklistProcess.GetDefectsImagesPagingData
        Dim objectBLDefectsImages As New BLDefectsImages()
        ' Returns every image the business layer lists for the defect id; no paging arguments are
        ' passed.
        Return objectBLDefectsImages.GetDefectsImagesPagingData(DefectsId)
    End Function

    Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = Nothing) As Long Implements IChecklistProcess.DeleteDefectsImages
        Dim objectBLDefectsImages As New BLDefectsImages()
        ' An omitted defect id arrives as zero, because Nothing converts to 0 for a Long.
        Return objectBLDefectsImages.DeleteDefectsImages(pDefectImgId, pDefectId)
    End Function

    'BLChecklistExecutionResult Start

    Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult) Implements IChecklistProcess.GetChecklistExecutionResult
        Dim objectBLChecklistExecutionResult As New BLChecklistExecutionResult()
        ' Reads results for one execution id through a new business object.
        Return objectBLChecklistExecutionResult.GetChecklistExecutionResult(pChecklistExecutionId)
    End Function

    Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As Boolean Implements IChecklistProcess.DeleteChecklistExecutionResult
        Dim objectBLChecklistExecutionResult As New BLChecklistExecutionResult()
        ' Deletes by execution id and returns the business layer's success flag.
        Return objectBLChecklistExecutionResult.DeleteChecklistExecutionResult(p_intCheckListExecutionID)
    End Function

    Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements IChecklistProcess.InsertChecklistExecutionResult
        Dim objectBLChecklistExecutionResult As New BLChecklistExecutionResult()
        ' Inserts the result object and returns the business layer's Long.
        Return objectBLChecklistExecutionResult.InsertChecklistExecutionResult(ChecklistExecutionResult)
    End Function

    Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long Implements IChecklistProcess.UpdateChecklistExecutionResult
        Dim objectBLChecklistExecutionResult As New BLChecklistExecutionResult()
        ' Updates the result object and returns the business layer's Long.
        Return objectBLChecklistExecutionResult.UpdateChecklistExecutionResult(ChecklistExecutionResult)
    End Function

    'BLChecklistExecutionResult end

    'blCheckListExecution
    Function UpdateResultview(p_LstExeResultView As BLCheckListExeResult) As Long Implements IChecklistProcess.UpdateResultview
        ' Single-object update; InsertAndUpdateResultview below takes a list instead.
        Return (New BLCheckListExeResult()).UpdateResultview(p_LstExeResultView)
    End Function

    Function ReCalculateChecklistValues(checklistExecutionID As Long) As BLChecklistExecutionResult Implements IChecklistProcess.ReCalculateChecklistValues
        ' Returns the recalculated result object built by the business layer for the execution id.
        Return (New BLChecklistExecutionResult()).ReCalculateChecklistValues(checklistExecutionID)
    End Function


    Function CheckListDAQExecutionDetailsReportGeneration(m_intCheckListExeId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExecutionResultView) Implements IChecklistProcess.CheckListDAQExecutionDetailsReportGeneration
        ' Paged like the other report calls: recordCount is ByRef and carries the business layer's
        ' total back to the caller.
        Return (New BLCheckListExecutionResultView()).GetDQACheckListExecutionReportProcessData(m_intCheckListExeId, pageIndex, pageSize, recordCount, filterContition)
    End Function


    Function GetExecutionResultId(p_intCheckListExeId As Long) As Long Implements IChecklistProcess.GetExecutionResultId
        ' Resolves the result id for an execution through a new BLCheckListExecutionResultView.
        Return (New BLCheckListExecutionResultView()).GetExecutionResultId(p_intCheckListExeId)
    End Function

    Function GetExecutionResultObservation(p_ExeResultId As Long) As List(Of BLCheckListExeResultObser) Implements IChecklistProcess.GetExecutionResultObservation
        ' Lists the observations attached to one execution result id.
        Return (New BLCheckListExeResultObser()).GetExecutionResultObservation(p_ExeResultId)
    End Function

    Function InsertAndUpdateResultview(p_LstExeResultView As List(Of BLCheckListExeResult)) As Long Implements IChecklistProcess.InsertAndUpdateResultview
        ' The whole list goes to one business call, which returns a single Long.
        Return (New BLCheckListExeResult()).InsertAndUpdateResultview(p_LstExeResultView)
    End Function

    Function SaveCheckListResultObservation(p_LstObservation As BLCheckListExeResultObser) As Long Implements IChecklistProcess.SaveCheckListResultObservation
        ' Saves one observation object and returns the business layer's Long.
        Return (New BLCheckListExeResultObser()).SaveCheckListResultObservation(p_LstObservation)
    End Function
    Function UpdateBookmarkInCheckListResult(p_LstExeResultView As BLCheckListExeResult) As Boolean Implements IChecklistProcess.UpdateBookmarkInCheckListResult
        ' Returns the business layer's success flag for the bookmark update on the result object.
        Return (New BLCheckListExeResult()).UpdateBookmarkInCheckListResult(p_LstExeResultView)
    End Function
    Function GetAgendamentorChecklistExecution(p_ProjectObjectId As Integer, p_Checklistid As Integer) As List(Of BLCheckListExecution) Implements IChecklistProcess.GetAgendamentorChecklistExecution
        ' Despite its name, the local object is a BLCheckListExecution.
        Dim objBLAgendamentor As New BLCheckListExecution
        Return objBLAgendamentor.GetAgendamentorChecklistExecution(p_ProjectObjectId, p_Checklistid)
    End Function


    Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Integer) As Boolean Implements IChecklistProcess.UpdateChecklistExecutionEndDate
        Dim objBLAgendamentor As New BLCheckListExecution
        ' Only the agendamentor id comes from the caller; the remaining three business parameters
        ' receive Nothing, Nothing and False.
        Return objBLAgendamentor.UpdateChecklistExecutionEndDate(p_intAgendamentorId, Nothing, Nothing, False)
    End Function

    'blCheckListExecution
    Function GetSpecificationList(ChecklistId As Long) As List(Of BLSpecificationManagement) Implements IChecklistProcess.GetSpecificationList
        ' Shared method keyed by the checklist id.
        Return BLSpecificationManagement.GetSpecificationList(ChecklistId)
    End Function
    Function GetSynchronizationList(ChecklistId As Long) As List(Of BLSynchronizationManagement) Implements IChecklistProcess.GetSynchronizationList
        ' Shared method keyed by the checklist id.
        Return BLSynchronizationManagement.GetSynchronizationList(ChecklistId)
    End Function
    Function GetSchedule(p_projectid As Integer, p_projectobjectid As Integer, pChecklistId As Integer, p_AgendamentorId As Integer, ReferenceNumber As String) As List(Of LiteSchedule) Implements IChecklistProcess.GetSchedule
        ' The reference number string is forwarded with the four ids to the shared LiteSchedule
        ' method.
        Return LiteSchedule.GetSchedule(p_projectid, p_projectobjectid, pChecklistId, p_AgendamentorId, ReferenceNumber)
    End Function
    Function LITE_CheckAllowMultipleAnswer(pChecklistExecutionId As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As Boolean Implements IChecklistProcess.LITE_CheckAllowMultipleAnswer
        ' Passes the same three ids as GetExecutionChildList but to LiteCheckListExecution,
        ' returning only a Boolean.
        Return (New LiteCheckListExecution()).ValidateMultipleAnswer(pChecklistExecutionId, p_CheckListExeDetID, p_ChecklistParentid)
    End Function
    Function GetAttachmentsForCheckList(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages) Implements IChecklistProcess.GetAttachmentsForCheckList
        ' The shared method receives Nothing as its second argument.
        Return BLCheckListExeImages.GetAttachmentsForCheckList(CheckListExeDetailId, Nothing)
    End Function
    Function GetAttachmentsForCheckListWithObservation(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages) Implements IChecklistProcess.GetAttachmentsForCheckListWithObservation
        ' Same shape as GetAttachmentsForCheckList but calls the variant that includes
        ' observations.
        Return BLCheckListExeImages.GetAttachmentsForCheckListWithObservation(CheckListExeDetailId, Nothing)
    End Function
    Function SaveExecution(AgendamentorID_CH_tblAgendamentor As Integer, UserID As Integer, ID_PI_ChecklistConfiguration As Long, Scale As Integer, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, Optional NonConfirmation As String = "") As Long Implements IChecklistProcess.SaveExecution
        Dim objBLChecklistConfig As New BLCheckListExecution
        ' ErrorCode is ByRef, so the code the business layer writes into it travels back to the
        ' caller along with the Long result; NonConfirmation is optional and forwarded as
        ' received.
        Return objBLChecklistConfig.SaveExecution(AgendamentorID_CH_tblAgendamentor, UserID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, NonConfirmation)
    End Function

    ''' <summary>
    ''' Serializes an object of any type XmlSerializer supports into an XML string, returning
    ''' String.Empty instead of throwing when serialization fails for any reason.
    ''' </summary>
    Public Shared Function SerializeObject(Of T)(obj As T) As String
        Try
            Dim xmlNamespaces As New XmlSerializerNamespaces()
            Dim serializer As New XmlSerializer(GetType(T))
            Dim builder As New StringBuilder()
            ' Mapping the empty prefix to the empty namespace makes the serializer omit its
            ' default xsi and xsd namespace declarations on the root element.
            xmlNamespaces.Add(String.Empty, String.Empty)
            ' The writer fills the StringBuilder directly; the Using block must end before
            ' ToString so the writer has flushed everything it buffered.
            Using writer As XmlWriter = XmlWriter.Create(builder)
                serializer.Serialize(writer, obj, xmlNamespaces)
            End Using
            ' Because the target is a .NET string, the XML declaration written by default names
            ' utf-16 as the encoding.
            Return builder.ToString()
        Catch ex As Exception
            ' Any exception, including one from building a serializer for an unsupported type,
            ' becomes an empty string, so callers must test for it rather than catch.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reverses SerializeObject, but has no Try, so malformed XML or a root element that does not
    ''' match T throws to the caller.
    ''' </summary>
    Public Shared Function DeserializeObject(Of T)(serializedInformation As String) As T
        Dim serializer As New XmlSerializer(GetType(T))
        ' The nested Using blocks dispose both readers even though the Return exits from inside
        ' them.
        Using textReader As New StringReader(serializedInformation)
            Using reader As XmlReader = XmlReader.Create(textReader)
                Return CType(serializer.Deserialize(reader), T)
            End Using
        End Using
    End Function

End Class
