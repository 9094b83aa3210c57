Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Defines the WCF service contract through which clients reach checklist configuration,
    ''' execution, image, observation, defect and result operations. Each method marked
    ''' OperationContract becomes a separately callable request-reply operation, and its arguments
    ''' and results cross the wire as serialized TELTATRA.Business types, lists of them, or
    ''' primitives. The interface holds no state and fixes no call order itself. Three paging
    ''' operations and SaveExecution hand a value back through a ByRef argument. Several operations
    ''' take Optional Long parameters whose default Nothing is zero.
    ''' </summary>
    <ServiceContract()>
    Public Interface IChecklistProcess
        ''' <summary>
        ''' This operation is a Sub and is not marked IsOneWay, so the call is still request-reply.
        ''' The client blocks until the service sends back an empty reply or a fault.
        ''' </summary>
        <OperationContract()>
        Sub DoWork()
        ''' <summary>
        ''' WCF names each operation after its method unless OperationContract sets Name. Every
        ''' method in this interface must therefore keep a distinct name. Adding an overload of any
        ''' of them without an explicit Name makes the contract invalid when the service host loads
        ''' it.
        ''' </summary>
        <OperationContract()>
        Function DeleteConfiqurationList(pintServiceConfiqid As Long, strUserName As String) As Boolean
        <OperationContract()>
        Function GetAlert(p_intChecklistConfiqID As Long) As String
        ''' <summary>
        ''' Any type returned here, such as BLBookMarkMaster, must be serializable by the service's
        ''' serializer. A List(Of T) goes over the wire as a plain sequence, and a generated client
        ''' proxy may surface it as an array or a list depending on how it was built.
        ''' </summary>
        <OperationContract()>
        Function GetAllBookMark_WithDescriptionfromConfiquration(p_Description As String, p_CheckListid As Long) As List(Of BLBookMarkMaster)
        <OperationContract()>
        Function GetAllChildsForParent(pParentid As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function CheckReportTemplate(pCheckListID As Long, pQuestionID As Long) As String
        <OperationContract()>
        Function CheckTemplateisExists(pQuestionID As Long) As Long
        ''' <summary>
        ''' The checklist id is typed Integer here but Long in the neighbouring execution-set
        ''' operations. A caller holding a Long id must narrow it, and any id above Integer.MaxValue
        ''' (2147483647) cannot be passed to this operation.
        ''' </summary>
        <OperationContract()>
        Function GetConfiqurationParentSet(pParentId As Long, pChecklistID As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetConfiqurationInitialSetWithExecutionSet(PChecklistId As Long, pParentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetConfiqurationCurrentSetWithExecution(pCurrentID As Long, pAgendaMendorId As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function UpdateChecklistConfigAlterImage(pPropList As BLCheckListConfig) As Boolean
        <OperationContract()>
        Function UpdateChecklistConfigPreAttachedImage(pPropList As BLCheckListConfig) As Boolean
        <OperationContract()>
        Function GetConfiqurationList(pintCheckListid As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig)
        ''' <summary>
        ''' Both ids are Integer here, unlike the Long ids of GetChecklistConfiquration and
        ''' GetConfiqurationList. The same narrowing limit applies as for GetConfiqurationParentSet.
        ''' </summary>
        <OperationContract()>
        Function GetMoveToConfigureationList(checklistID As Integer, movetoID As Integer) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetChecklistConfiquration(pintCheckListid As Long, pintCheckListConfiqid As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetConfiqurationListExist(pintCheckListid As Long, pintCheckListConfiqid As Long) As Boolean
        <OperationContract()>
        Function GetServiceConfiqObsColumns(pServConfigID As Integer) As List(Of BLCheckListConfiqObser)
        <OperationContract()>
        Function InsertConfiqurationList(pPropList As BLCheckListConfig) As Long
        ''' <summary>
        ''' The selected nodes travel as a full serialized list of BLCheckListConfig objects.
        ''' Request size grows with the number of nodes, and a large selection can run into the
        ''' binding's configured message size limits.
        ''' </summary>
        <OperationContract()>
        Function InsertNewServiceCheckListNodes(pServiceSourceCheckListId As Long, pServiceCheckListId As Long, pSelectMode As Boolean, plstSelectedServiceConfiqNodes As List(Of BLCheckListConfig)) As Boolean
        ''' <summary>
        ''' The ids arrive as a List(Of Long) alongside a single checklist id. An empty list is a
        ''' valid message, and how it is treated depends on the implementing class.
        ''' </summary>
        <OperationContract()>
        Function UpdateCheckListFromTemplateChecklist(userId As Integer, checklistId As Long, ids As List(Of Long)) As Boolean
        <OperationContract()>
        Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes
        <OperationContract()>
        Function InsertServiceConfiqObsColumns(pServConfiqId As Integer, plstServConfiq As List(Of BLCheckListConfiqObser)) As Long
        <OperationContract()>
        Function UpdateConfiqurationList(pPropList As BLCheckListConfig) As Boolean
        ''' <summary>
        ''' dropPosition is free text, so the contract accepts any string. Which positions are
        ''' meaningful is decided only by the implementation, and a mismatch shows up at run time
        ''' rather than at compile time.
        ''' </summary>
        <OperationContract()>
        Function UpdateSortOrder(p_checkListId As Long, sourceid As Long, destId As Long, dropPosition As String) As Boolean
        ''' <summary>
        ''' intMaxLevel is sent separately from the configuration list it describes. The caller is
        ''' responsible for keeping the two consistent.
        ''' </summary>
        <OperationContract()>
        Function ImportChecklistConfiguration(intMaxLevel As Integer, lstChecklistConfig As List(Of BLCheckListConfig)) As Boolean
        <OperationContract()>
        Function CheckFormulaConfigured(ID_PI_FormulaHeader As Long) As Boolean
        <OperationContract()>
        Function GetConfiqurationListForExcelExport(pintCheckListid As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetTypesPositiveORNegativeAnswer(ChecklistId As Long, pType As Boolean, DecimalOrNumeric As Boolean) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetDefaultAnswers(ChecklistId As Long) As List(Of BLCheckListConfig)
        <OperationContract()>
        Function GetQuestionConfigForId(p_Configid As Long) As BLCheckListConfig
        <OperationContract()>
        Function GenerateDuplicateRecords(p_SelectedID As Long, pChecklistID As Integer, isDuplicateBookMark As Boolean) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecutionDetails(p_ChecklistExecutionDetailsId As Long) As Boolean
        <OperationContract()>
        Function GetExecutionChildList(p_CheckListExeID As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetExecutionCount(p_CheckListExeId As Long, p_CheckListId As Long) As String
        <OperationContract()>
        Function GetExecutionData(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionId As Long, p_intProjectID As Integer, p_intProjectServiceID As Integer, p_intAgendamentorId As Integer) As List(Of BLCheckListExecution)
        <OperationContract()>
        Function GetExecutionDetailsdata(p_intCheckListConfiqId As Long, p_intCheckListID As Long, p_intExecutionDetailsId As Long, p_intExecutionId As Long, p_intAgendamentorId As Integer, p_intProjectID As Integer, p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails)
        <OperationContract()>
        Function GetLastExecutedData(p_CheckListExeId As Long) As String
        <OperationContract()>
        Function GetRiskFactorForRelavantScale(p_intScaleid As Integer) As List(Of BLCheckListExecutionDetails)
        ''' <summary>
        ''' p_AgendamentorID is a nullable Integer, so a client may send Nothing and it arrives as a
        ''' nil value. An implementation must handle that case, which a plain Integer parameter
        ''' could never deliver.
        ''' </summary>
        <OperationContract()>
        Function UpdateAgendamentorStatusForPI(p_AgendamentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long) As Integer
        ''' <summary>
        ''' Same parameter set as UpdateAgendamentorStatusForPI plus the checklist id, including the
        ''' nullable agenda id.
        ''' </summary>
        <OperationContract()>
        Function ReopenAgendamentorStatusForPI(p_AgendamentorID As Integer?, pPrjServiceId As Long, pProjectId As Long, pProjectObjectID As Integer, pTechnicoId As Long, p_ChecklistId As Long) As Integer
        ''' <summary>
        ''' System.Collections.Generic.List is spelled out in full here. It is the same type as the
        ''' unqualified List used elsewhere, so the wire format does not differ.
        ''' </summary>
        <OperationContract()>
        Function GetProjectNameForPI(Technicoid As Long) As System.Collections.Generic.List(Of CHLiteProjects)
        <OperationContract()>
        Function GetProjectNameBasedTipo(pTechnicoId As Long?, pTipo As Integer) As System.Collections.Generic.List(Of CHLiteProjects)
        <OperationContract()>
        Function GetClientProjForPi(TechnicoId As Long, pProjectId As Integer) As System.Collections.Generic.List(Of CHLiteProjects)
        ''' <summary>
        ''' recordCount is ByRef, which makes it an in-out parameter. The value the client sends
        ''' reaches the service, and the value the service leaves in it comes back in the reply. A
        ''' pager can therefore read the total row count together with one page of pageSize rows at
        ''' pageIndex.
        ''' </summary>
        <OperationContract()>
        Function GetClientProjForPiFilter(TechnicoId As Long, pProjectId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As System.Collections.Generic.List(Of CHLiteProjects)
        <OperationContract()>
        Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Long, pProjectId As Integer) As System.Collections.Generic.List(Of CHLiteProjects)
        <OperationContract()>
        Function UpdateFormulaResult(p_ChecklistExecutionDetailId As Long, FormulaResultHeaderId As Long) As Boolean
        <OperationContract()>
        Function GetprojectServiceId(p_ProjectObjectId As Integer, p_Checklistid As Integer) As Integer
        ''' <summary>
        ''' The four ids are Long here, while other operations carry agenda and project ids as
        ''' Integer. Callers converting between them must stay within Integer range on the other
        ''' side.
        ''' </summary>
        <OperationContract()>
        Function DeleteAllExecutions(pAgendamentorId As Long, pProjectServiceId As Long, pProjectId As Long, pServiceTypeId As Long) As Integer
        ''' <summary>
        ''' In Visual Basic, Nothing assigned to a Long is 0, so omitting p_ExecutionDetailId passes
        ''' 0. WCF metadata does not carry parameter defaults, so a client built from generated
        ''' proxy code usually has to supply the value explicitly.
        ''' </summary>
        <OperationContract()>
        Function DeleteChecklistExeImage(ImageId As Long, Optional p_ExecutionDetailId As Long = Nothing) As Long
        ''' <summary>
        ''' Follows the same paging pattern as GetClientProjForPiFilter. The total count returns
        ''' through the ByRef recordCount beside the page of image records.
        ''' </summary>
        <OperationContract()>
        Function GetCheckListImagePagingData(CheckListExeID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' Leaving out m_intImageId sends 0, the Visual Basic value of Nothing for a Long.
        ''' </summary>
        <OperationContract()>
        Function GetImageData(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = Nothing) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function InsertChecklistImages(pImageDetails As BLCheckListExeImages) As Long
        <OperationContract()>
        Function UpdateCheckListImage(pImageDetails As BLCheckListExeImages) As Long
        <OperationContract()>
        Function DeleteChecklistExecutionCompanyHistory(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As Boolean
        <OperationContract()>
        Function GetCompanyhistoryInfo(p_intChecklistExecutionid As Long, p_intCmpHistoryId As Long) As List(Of BLCheckListExeCmpHistory)
        <OperationContract()>
        Function InsertChecklistExecutionCompanyHistory(p_LstComapanyHistory As List(Of BLCheckListExeCmpHistory)) As Boolean
        <OperationContract()>
        Function DeleteCheckListExecutionObservation(m_intCheckListExecution As Long, m_intObservationID As Long) As Boolean
        <OperationContract()>
        Function DeleteCheckListResultObservation(p_ObserId As Long) As Boolean
        <OperationContract()>
        Function GetCheckListExecutionObservationData(p_intCheckListExecution As Long, p_intObservationID As Long) As List(Of BLCheckListExeObservation)
        ''' <summary>
        ''' The caller's existing columns travel to the service and a list comes back. Both
        ''' directions serialize the full BLCheckListExeObservation objects.
        ''' </summary>
        <OperationContract()>
        Function GetObservationColumnsForExecution(m_intChecklistConfiqId As Integer, p_ExistingColumns As List(Of BLCheckListExeObservation)) As List(Of BLCheckListExeObservation)
        <OperationContract()>
        Function GetObservations(ProductID As Integer) As List(Of BLObservation)
        ''' <summary>
        ''' When m_intChecklistExecutionId is omitted it is 0, so the implementation has to
        ''' distinguish that value from a real execution id.
        ''' </summary>
        <OperationContract()>
        Function InsertCheckListExecutionObservationDetails(p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional m_intChecklistExecutionId As Long = Nothing) As Boolean
        <OperationContract()>
        Function InsertDefectsEntry(entityDefects As BLDefects) As Long
        <OperationContract()>
        Function UpdateDefectsEntry(entityDefects As BLDefects) As Long
        <OperationContract()>
        Function GetDefectsPagingData(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLDefects)
        <OperationContract()>
        Function DeleteDefects(pDefectId As Long) As Long
        <OperationContract()>
        Function InsertDefectsImages(entityDefectsImgs As BLDefectsImages) As Long
        <OperationContract()>
        Function GetDefectsImagesPagingData(DefectsId As Long) As List(Of BLDefectsImages)
        ''' <summary>
        ''' Omitting pDefectId sends 0, as with the other Optional Long parameters in this contract.
        ''' </summary>
        <OperationContract()>
        Function DeleteDefectsImages(pDefectImgId As Long, Optional pDefectId As Long = Nothing) As Long
        <OperationContract()>
        Function GetChecklistExecutionResult(pChecklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
        <OperationContract()>
        Function DeleteChecklistExecutionResult(p_intCheckListExecutionID As Long) As Boolean
        <OperationContract()>
        Function InsertChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        <OperationContract()>
        Function UpdateChecklistExecutionResult(ChecklistExecutionResult As BLChecklistExecutionResult) As Long
        <OperationContract()>
        Function UpdateResultview(p_LstExeResultView As BLCheckListExeResult) As Long
        ''' <summary>
        ''' Returns a whole BLChecklistExecutionResult rather than a flag, so a caller gets the
        ''' recalculated values in the same round trip.
        ''' </summary>
        <OperationContract()>
        Function ReCalculateChecklistValues(checklistExecutionID As Long) As BLChecklistExecutionResult
        ''' <summary>
        ''' Third paging operation. The filter string, page index and page size go in, and the total
        ''' count comes back through the ByRef recordCount.
        ''' </summary>
        <OperationContract()>
        Function CheckListDAQExecutionDetailsReportGeneration(m_intCheckListExeId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLCheckListExecutionResultView)
        <OperationContract()>
        Function GetExecutionResultId(p_intCheckListExeId As Long) As Long
        <OperationContract()>
        Function GetExecutionResultObservation(p_ExeResultId As Long) As List(Of BLCheckListExeResultObser)
        ''' <summary>
        ''' Takes a list of result rows and returns a single Long, unlike UpdateResultview, which
        ''' takes one BLCheckListExeResult.
        ''' </summary>
        <OperationContract()>
        Function InsertAndUpdateResultview(p_LstExeResultView As List(Of BLCheckListExeResult)) As Long
        <OperationContract()>
        Function SaveCheckListResultObservation(p_LstObservation As BLCheckListExeResultObser) As Long
        <OperationContract()>
        Function UpdateBookmarkInCheckListResult(p_LstExeResultView As BLCheckListExeResult) As Boolean
        <OperationContract()>
        Function GetAgendamentorChecklistExecution(p_ProjectObjectId As Integer, p_Checklistid As Integer) As List(Of BLCheckListExecution)
        <OperationContract()>
        Function UpdateChecklistExecutionEndDate(p_intAgendamentorId As Integer) As Boolean
        <OperationContract()>
        Function GetSpecificationList(ChecklistId As Long) As List(Of BLSpecificationManagement)
        <OperationContract()>
        Function GetSynchronizationList(ChecklistId As Long) As List(Of BLSynchronizationManagement)
        ''' <summary>
        ''' ReferenceNumber is the only String key among the parameters. Every other id is passed as
        ''' Integer.
        ''' </summary>
        <OperationContract()>
        Function GetSchedule(p_projectid As Integer, p_projectobjectid As Integer, pChecklistId As Integer, p_AgendamentorId As Integer, ReferenceNumber As String) As List(Of LiteSchedule)
        <OperationContract()>
        Function LITE_CheckAllowMultipleAnswer(pChecklistExecutionId As Long, p_CheckListExeDetID As Long, p_ChecklistParentid As Long) As Boolean
        <OperationContract()>
        Function GetAttachmentsForCheckList(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages)
        <OperationContract()>
        Function GetAttachmentsForCheckListWithObservation(CheckListExeDetailId As Long) As List(Of BLCheckListExeImages)
        ''' <summary>
        ''' ErrorCode is ByRef, so one reply carries two values: the Long function result and the
        ''' ErrorCode set by the service. A caller must read both after the call. Every other input
        ''' is a separate primitive rather than a business object, so each parameter's position and
        ''' type form part of the wire contract.
        ''' </summary>
        <OperationContract()>
        Function SaveExecution(AgendamentorID_CH_tblAgendamentor As Integer, UserID As Integer, ID_PI_ChecklistConfiguration As Long, Scale As Integer, Observations As String, ID_PI_tblMastRiskFactor As Long, CorrectiveAction As String, ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, Optional NonConfirmation As String = "") As Long
    End Interface
End Namespace
