Imports CH.Business
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.ServiceModel.Activation
Imports CH.ServiceContract
Imports PI.Data
Imports CH.Business.CHReports
Imports TaskManager
Imports System.Web
Imports PI.WordReport
Imports WELMERIA.MSWord
Imports PI.Feedback.Business

''' <summary>
''' Each public method fulfils one IChecklistBasicBinding operation, mostly by creating a business
''' object and returning its result unchanged. The class declares no fields, so calls share no state
''' here. Any order between operations, such as getting a report generation id before building its
''' document, is kept by the client or by the business layer. With AspNetCompatibilityRequirements
''' set to Allowed, the service runs whether or not ASP.NET compatibility is switched on in the
''' host.
''' </summary>
<ServiceBehavior()>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class ChecklistBasicBinding
    Implements IChecklistBasicBinding

    Public Sub DoWork() Implements IChecklistBasicBinding.DoWork

    End Sub

    ''' <summary>
    ''' Returns every employee record that BLEmployeeBasics accepts for the user name, password and
    ''' enterprise. An empty list means no match. The credentials are handed on as they are, so all
    ''' checking happens inside the business call.
    ''' </summary>
    Public Function GetValidEmployeeDetail(ByVal uname As String, ByVal password As String, ByVal enterpriseId As Integer) As System.Collections.Generic.List(Of BLEmployeeBasics) Implements IChecklistBasicBinding.GetValidEmployeeDetail

        Return New BLEmployeeBasics().GetValidEmployeeDetail(uname, password, enterpriseId)

    End Function

    ''' <summary>
    ''' Signs the user in and also returns the user's access levels through the ByRef AccessLevel.
    ''' The access-level query needs the employee's database id, so it can only run after a match is
    ''' found. The returned employee is Nothing when the credentials are not accepted.
    ''' </summary>
    Public Function GetValidEmployeeDetailAccessLevel(ByVal uname As String, ByVal password As String, ByVal enterpriseId As Integer, ByRef AccessLevel As BL_WELMERIA_UI_AccessLevels) As BLEmployeeBasics Implements IChecklistBasicBinding.GetValidEmployeeDetailAccessLevel
        Dim objEmployee As New BLEmployeeBasics()
        Dim objAccessLevels As BL_WELMERIA_UI_AccessLevels
        ' Filled in advance so that a failed sign-in still gives the client an empty access-level
        ' object rather than Nothing.
        AccessLevel = New BL_WELMERIA_UI_AccessLevels()

        ' FirstOrDefault keeps only the first match when several rows come back and gives Nothing
        ' on an empty list. The instance created above serves only to make this call.
        objEmployee = (objEmployee.GetValidEmployeeDetail(uname, password, enterpriseId)).FirstOrDefault()

        If (objEmployee IsNot Nothing) Then

            objAccessLevels = New BL_WELMERIA_UI_AccessLevels()

            ' Queries access rows for the matched employee in the same enterprise, with 0 as the
            ' second argument and the Common UI type. When no row matches, FirstOrDefault replaces
            ' the pre-filled object with Nothing, so callers must still test AccessLevel for
            ' Nothing after a successful sign-in.
            AccessLevel = objAccessLevels.GetWELMERIA_UI_AccessLevelData(objEmployee.dbEmployeeId, 0, BLSHLOK_UI.UI_Type.Common, enterpriseId).FirstOrDefault()
        End If

        ' The client should test this for Nothing before relying on AccessLevel, because
        ' AccessLevel is only looked up when an employee was found.
        Return objEmployee
    End Function


#Region "Calculation Engine"

    ''' <summary>
    ''' Forwards to the formula configuration lookup. DynamicOnly and executionDetailID (0 when the
    ''' client omits it) pass unchanged, and formulaText is handed on ByRef so text produced by the
    ''' business call can reach the client.
    ''' </summary>
    Public Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Long, DynamicOnly As Boolean, ByRef formulaText As String, Optional executionDetailID As Long = 0) As System.Collections.Generic.List(Of BLFormulaConfigDetails) Implements IChecklistBasicBinding.GetFormulaConfigDetailsForHeaderId
        Return New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(FormulaHeaderId, DynamicOnly, formulaText, executionDetailID)
    End Function

    ''' <summary>
    ''' Evaluates a formula from its parameter definitions and their values. The computed value and
    ''' the checklist execution id are passed ByRef to BLFormulaResults so they can flow back to the
    ''' client. Whether anything is stored depends on Save, which is decided inside that call, as is
    ''' the user recorded.
    ''' </summary>
    Public Function GetDynamicAnswer(formulaParameters As System.Collections.Generic.List(Of BLFormulaParameters), formulaParameterValues As System.Collections.Generic.List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig Implements IChecklistBasicBinding.GetDynamicAnswer
        Return New BLFormulaResults().GetDynamicAnswer(formulaParameters, formulaParameterValues, Save, userId, formulaResultValue, checklistExecutionId)
    End Function
#End Region

    Public Function GetProjectNameForPI(ByVal Technicoid As Long) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistBasicBinding.GetProjectNameForPI
        ' Shared (static) business method. No instance is created, and the Technicoid argument is
        ' the only filter.
        Return CHLiteProjects.GetProjectNameLITEForPI(Technicoid)
    End Function

    Public Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(ByVal TechnicoId As Long, ByVal pProjectId As Integer) As System.Collections.Generic.List(Of CHLiteProjects) Implements IChecklistBasicBinding.GetClientProjWithOnlyProjectObjectAndcheckListForPI
        ' Shared call that narrows the same project data to one project for the given TechnicoId.
        Return CHLiteProjects.GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId, pProjectId)
    End Function

    Public Function GetConfiqurationInitialSetWithExecutionSet(ByVal PChecklistId As Long, ByVal pCurrentId As Long, ByVal pAgendaMendorId As Integer) As System.Collections.Generic.List(Of BLCheckListConfig) Implements IChecklistBasicBinding.GetConfiqurationInitialSetWithExecutionSet
        ' Returns the initial configuration rows of a checklist together with their execution data
        ' for the current item and schedule. A new BLCheckListConfig is created for each call.
        Return New BLCheckListConfig().GetConfiqurationInitialSetWithExecutionSet(PChecklistId, pCurrentId, pAgendaMendorId)
    End Function

    Public Function GetConfiqurationParentSetWithExecutionSet(ByVal pParentID As Long, ByVal pChecklistID As Long, ByVal pAgendaMendorId As Integer) As System.Collections.Generic.List(Of BLCheckListConfig) Implements IChecklistBasicBinding.GetConfiqurationParentSetWithExecutionSet
        ' The business method takes the checklist id before the parent id, which is the reverse of
        ' this method's parameter order. Keep the swap if either signature changes, or parent and
        ' checklist ids will be exchanged without any error.
        Return New BLCheckListConfig().GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
    End Function

    Public Function GetExecutionData(ByVal p_intCheckListConfiqId As Long, ByVal p_intCheckListID As Long, ByVal p_intExecutionId As Long, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer, ByVal p_intAgendamentorId As Integer) As System.Collections.Generic.List(Of BLCheckListExecution) Implements IChecklistBasicBinding.GetExecutionData
        ' The six ids are forwarded in the order they arrive, so the contract and business
        ' signatures must stay aligned.
        Return New BLCheckListExecution().GetExecutiondata(p_intCheckListConfiqId, p_intCheckListID, p_intExecutionId, p_intProjectID, p_intProjectServiceID, p_intAgendamentorId)
    End Function

    Public Function GetExecutionDetailsdata(ByVal p_intCheckListConfiqId As Long, ByVal p_intCheckListID As Long, ByVal p_intExecutionDetailsId As Long, ByVal p_intExecutionId As Long, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As System.Collections.Generic.List(Of BLCheckListExecutionDetails) Implements IChecklistBasicBinding.GetExecutionDetailsdata
        ' Shared call. The schedule id goes before the project and project service ids, which
        ' matches this method's own parameter order.
        Return BLCheckListExecutionDetails.GetExecutionDetailsdata(p_intCheckListConfiqId, p_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
    End Function


    ''' <summary>
    ''' Translates the client's "0" placeholders before filtering schedules. A ReferenceNo of "0"
    ''' becomes an empty string, and a Scheduledate of "0" becomes no date, so the filter can treat
    ''' those fields as absent. IsNeedScheduleDate defaults to False and passes through unchanged.
    ''' </summary>
    Public Function GetAgendamentorFilterList(ByVal p_projectid As Integer, ByVal p_projectobjectid As Integer, ByVal ReferenceNo As String, ByVal ChecklistId As Long, ByVal Scheduledate As String, p_TechnicoID As Integer, ByVal Optional IsNeedScheduleDate As Boolean = False) As System.Collections.Generic.List(Of BLAgendamentor) Implements IChecklistBasicBinding.GetAgendamentorFilterList
        Dim objAgendaList As List(Of BLAgendamentor)
        ' Only the exact string "0" is mapped. Nothing or an empty string reaches the business
        ' filter as given.
        If ReferenceNo = "0" Then
            ReferenceNo = ""
        End If
        Dim vScheduleDate As Date?
        ' Nothing for Scheduledate does not match "0", so it goes on to Convert.ToDateTime, which
        ' returns DateTime.MinValue for a null string.
        If (Scheduledate = "0") Then
            vScheduleDate = Nothing
        Else

            ' The parsed value becomes a short date string and is then implicitly converted back
            ' into Date?, which drops the time of day. Both steps use the server's current
            ' culture, so the client must send text that culture can parse, or Convert.ToDateTime
            ' throws FormatException. For example, a value carrying 14:30 reaches the filter as
            ' the same day at midnight.
            vScheduleDate = Convert.ToDateTime(Scheduledate).ToShortDateString

        End If
        ' The business filter receives the cleaned reference, the nullable date and the technician
        ' id. An empty reference or a Nothing date tells it not to filter on that field.
        objAgendaList = BLAgendamentor.GetAgendamentorFilterList(p_projectid, p_projectobjectid, ReferenceNo, ChecklistId, vScheduleDate, p_TechnicoID, IsNeedScheduleDate)

        Return objAgendaList
    End Function

    ''' <summary>
    ''' Builds one new schedule record and inserts it, returning the insert's integer result. The
    ''' calling user is stored both as technician and as creator. message and ProjectServiceId are
    ''' shared with the insert call by reference, so values the insert reports can reach the client.
    ''' </summary>
    Public Function InsertAgendamentorNew(ByRef message As String, ProjectID As Integer, ProjectObjectID As Integer, ByRef ProjectServiceId As Integer, ScheduleDate As String, ReferenceNumber As String, UserId As Integer) As Integer Implements IChecklistBasicBinding.InsertAgendamentorNew
        Dim objAgendaList As BLAgendamentor = New BLAgendamentor

        ' Every schedule created through this operation starts with status id 4.
        objAgendaList.dbAgendamentorStatusId = 4
        objAgendaList.dbProjectId = ProjectID
        objAgendaList.dbProjectObjectId = ProjectObjectID
        ' The client's ProjectServiceId is written onto the record here, and the same ByRef
        ' variable is also given to the insert below.
        objAgendaList.dbProjectServiceId = ProjectServiceId
        ' "0" means the client chose no date. The current date-time from BaseBusiness is then used
        ' and keeps its time of day, while a supplied date is cut to midnight by the short-date
        ' round trip in the Else branch. That round trip depends on the server culture to parse
        ' the text.
        If (ScheduleDate = "0") Then
            objAgendaList.dbScheduleDate = BaseBusiness.GetCurrentDateTime()
        Else
            objAgendaList.dbScheduleDate = Convert.ToDateTime(ScheduleDate).ToShortDateString
        End If


        ' The reference number is stored as sent. Unlike GetAgendamentorFilterList, a "0" is not
        ' turned into an empty string here.
        objAgendaList.dbReferenceNumber = ReferenceNumber
        objAgendaList.dbTechnicoId = UserId
        objAgendaList.dbCreatedUserId = UserId
        ' Cleared before the insert so that text left over from the client's request cannot be
        ' read as the insert's result.
        message = String.Empty
        ' The shared insert receives the record, the message and the project service id. Its
        ' integer result is returned unchanged.
        Return BLAgendamentor.InsertAgendamentorNew(objAgendaList, message, ProjectServiceId)

    End Function


#Region "Simple Execution Functions"

    ''' <summary>
    ''' Gets data for new execution screen
    ''' </summary>
    ''' <param name="pCheckListId">ChecklistId</param>
    ''' <param name="pAgendaMendorId">ScheduleId</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCheckListConfigurationQuestionForIPad(ByVal pCheckListId As Long, ByVal pAgendaMendorId As Integer) As System.Collections.Generic.List(Of BLSimpleExecution) Implements IChecklistBasicBinding.GetCheckListConfigurationQuestionForIPad
        ' A fresh BLSimpleExecution is created for each call, so no question data is cached
        ' between requests.
        Return New BLSimpleExecution().GetCheckListConfigurationQuestionForIPad(pCheckListId, pAgendaMendorId)
    End Function

    ''' <summary>
    ''' Fills the parent questions for a checklist
    ''' </summary>
    ''' <param name="pChecklistId">Checklist id</param>
    ''' <returns></returns>
    ''' <remarks>Handled for Modified on 17 Sep 2014, Changes were done </remarks>
    Public Function GetQuestions(ByVal pChecklistId As Long) As System.Collections.Generic.List(Of ChecklistQuestions) Implements IChecklistBasicBinding.GetQuestions
        ' Question loading is delegated to ExecuteInspection. The empty list on the next line is
        ' replaced at once by the returned one, so what an unknown checklist yields depends
        ' entirely on ExecuteInspection.
        Dim executeInspection As New ExecuteInspection
        Dim listOfQuestions As New List(Of ChecklistQuestions)
        listOfQuestions = executeInspection.GetQuestions(pChecklistId)
        Return listOfQuestions
    End Function

    ''' <summary>
    ''' Method for getting Answer
    ''' </summary>
    ''' <param name="pScheduleId"></param>
    ''' <param name="pQuestionId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAnswers(ByVal pScheduleId As Long, ByVal pQuestionId As Long) As System.Collections.Generic.List(Of ChecklistAnswers) Implements IChecklistBasicBinding.GetAnswers
        ' Same pattern as GetQuestions, but keyed by schedule and question, so the answers
        ' returned belong to one schedule only.
        Dim executeInspection As New ExecuteInspection
        Dim listOfAnswers As New List(Of ChecklistAnswers)
        listOfAnswers = executeInspection.GetAnswers(pScheduleId, pQuestionId)
        Return listOfAnswers
    End Function
#End Region

    Public Function GetAgendamentorChecklistExecution(ByVal p_ProjectObjectId As Integer, ByVal p_Checklistid As Integer) As System.Collections.Generic.List(Of BLCheckListExecution) Implements IChecklistBasicBinding.GetAgendamentorChecklistExecution
        ' Lists the executions of a checklist for one project object, read through a new
        ' BLCheckListExecution.
        Return New BLCheckListExecution().GetAgendamentorChecklistExecution(p_ProjectObjectId, p_Checklistid)
    End Function

    Public Function UpdateChecklistExecutionEndDate(ByVal p_intAgendamentorId As Integer) As Boolean Implements IChecklistBasicBinding.UpdateChecklistExecutionEndDate
        ' Writes the execution end date for the schedule. The Boolean is whatever
        ' BLCheckListExecution reports, with no extra checking here.
        Return New BLCheckListExecution().UpdateChecklistExecutionEndDate(p_intAgendamentorId)
    End Function

    ''' <summary>
    ''' Method to save execution data as it is
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveExecution(ByVal AgendamentorID_CH_tblAgendamentor As Integer, ByVal UserID As Integer,
                                   ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String,
                                   ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long) As Long Implements IChecklistBasicBinding.SaveExecution
        ' The schedule status is changed through UpdateStatusPI_IPad before the answer is saved,
        ' so the status change stays in place even if the save then throws.
        Dim objBLCheckListExecution As New BLCheckListExecution()
        BLAgendamentor.UpdateStatusPI_IPad(AgendamentorID_CH_tblAgendamentor)
        ' The save hands back an execution id through its last ByRef argument. This overload keeps
        ' it in a local variable, so the client sees only the return value and ErrorCode.
        Dim checlistExecutionId As Long = 0
        ' The three empty strings fill text arguments. In SaveExecutionWithCoordinates the second
        ' and third of these positions carry longitude and latitude, so this overload sends none.
        Return objBLCheckListExecution.SaveExecution(AgendamentorID_CH_tblAgendamentor, UserID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, "", "", "", checlistExecutionId)
    End Function
    ''' <summary>
    ''' Same sequence as SaveExecution: status update first, then the save. This version also
    ''' forwards the device coordinates and returns the execution id to the client through
    ''' checklistExecutionId.
    ''' </summary>
    Public Function SaveExecutionWithCoordinates(ByVal AgendamentorID_CH_tblAgendamentor As Integer, ByVal UserID As Integer,
                                   ByVal ID_PI_ChecklistConfiguration As Long, ByVal Scale As Integer, ByVal Observations As String,
                                   ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String,
                                   ByVal ID_PI_FormulaResultsHeader As Long, ByRef ErrorCode As Long, ByVal Longitude As String, ByVal Lattitude As String, ByRef checklistExecutionId As Long) As Long Implements IChecklistBasicBinding.SaveExecutionWithCoordinates
        Dim objBLCheckListExecution As New BLCheckListExecution()
        ' Runs before the save, as in SaveExecution, so the status update does not depend on the
        ' save succeeding.
        BLAgendamentor.UpdateStatusPI_IPad(AgendamentorID_CH_tblAgendamentor)

        ' Longitude comes before Lattitude, after one empty string. Swapping them would exchange
        ' the stored coordinates without any error.
        Return objBLCheckListExecution.SaveExecution(AgendamentorID_CH_tblAgendamentor, UserID,
                                                                            ID_PI_ChecklistConfiguration, Scale,
                                                                            Observations, ID_PI_tblMastRiskFactor,
                                                                            CorrectiveAction, ID_PI_FormulaResultsHeader, ErrorCode, "", Longitude, Lattitude, checklistExecutionId)
    End Function

    ''' <summary>
    ''' Deleting execution detail data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LITE_DeleteExecutionDetailsIPad(pProjectServiceID As Long, pProjectID As Long, pChecklistId As Long, pUserId As Long, pAgendamentorID As Long, pPI_ChecklistConfiguration As Long, pProjectObjectID As Long, pParentId As Long) As Long Implements IChecklistBasicBinding.LITE_DeleteExecutionDetailsIPad
        ' A new LiteCheckListExecution handles the deletion from the project, checklist, schedule,
        ' configuration, object and parent ids. Its Long result is returned unchanged.
        Return New LiteCheckListExecution().DeleteExecutionDetailsIPad(pProjectServiceID, pProjectID, pChecklistId, pUserId, pAgendamentorID, pPI_ChecklistConfiguration, pProjectObjectID, pParentId)
    End Function


    ''' <summary>
    ''' Removes one execution detail. When the detail's client has the TaskManagement module
    ''' enabled, linked task-manager entries are cleared first. The Boolean result reflects only the
    ''' detail deletion.
    ''' </summary>
    Public Function DeleteExecutionDetails(pExecutionDetailsId As Long) As Boolean Implements IChecklistBasicBinding.DeleteExecutionDetails
        ' The client is resolved from the detail id before anything is deleted, while the detail
        ' can still be looked up.
        Dim ClientId = New BLClients().GetClientIdbyExecutionDetailId(pExecutionDetailsId)
        ' The module check is made per client, so clients without TaskManagement skip the task
        ' cleanup entirely.
        If (BaseBusiness.IsEnabledModule(ClientId, BaseBusiness.Modules.TaskManagement)) Then
            Dim objTaskManager As New TaskManager()
            ' Runs before the detail delete, with 0 as the first argument and the detail id as the
            ' second, so task entries keyed by this detail are removed while it still exists.
            objTaskManager.DeleteTaskManager(0, pExecutionDetailsId)
        End If
        ' Shared delete. An exception from the task step above stops the method before this line,
        ' so the detail is then left in place.
        Return BLCheckListExecutionDetails.DeleteCheckListExecutionDetails(pExecutionDetailsId)
    End Function


    ''' <summary>
    ''' This function "Deprecated" in the improved version of IPAD App 1.2 
    ''' </summary>
    ''' <param name="m_intChecklistExeDetailsId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("Alternate method created in ProInspectorJson. This will be removed soon")>
    Public Function GetImageData(ByVal m_intChecklistExeDetailsId As Long, Optional ByVal m_intImageId As Long = 0) As System.Collections.Generic.List(Of BLCheckListExeImages) Implements IChecklistBasicBinding.GetImageData
        ' Reads the images attached to an execution detail. When the client omits m_intImageId it
        ' is 0, and it is passed by name to the iPad-specific reader.
        Dim objBLCheckListExeImages As New BLCheckListExeImages()
        Return objBLCheckListExeImages.GetImageData_Ipad(m_intChecklistExeDetailsId, m_intImageId:=m_intImageId)
    End Function

    ''' <summary>
    ''' Builds the document for a report generation id that already exists. ReportGeneration below
    ''' gets the id and makes this same call in one step.
    ''' </summary>
    Public Function GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID As Long, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String Implements IChecklistBasicBinding.GenerateDocumentFileForTemplateCheckListExecution
        Return CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID, MainReport, p_strReportType, isDetailReport, pVersion, pGeneratePDF,
                                                                                  pFormatType, pVersionDetails)
    End Function


    Public Function GetPositiveNegativeCount(ByVal pAgendamentorId As Long, ByRef pPositiveCount As Integer, ByRef pNegativeCount As Integer, ByRef pGeneral As Integer) As Integer Implements IChecklistBasicBinding.GetPositiveNegativeCount
        ' Shared call. The three counts come back through the ByRef arguments, and the integer
        ' return value is whatever the business method returns.
        Return BLCheckListExecution.GetPositiveNegativeCount(pAgendamentorId, pPositiveCount, pNegativeCount, pGeneral)
    End Function

    ''' <summary>
    ''' Results reach the client only through pConfigurationScale and pExecutionScale, which
    ''' GetScoreValues fills for the schedule. The returned string is always empty, and the average
    ''' computed by the call is not passed back.
    ''' </summary>
    Public Function GetScaleValues(ByVal pServiceID As Double, ByVal pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String Implements IChecklistBasicBinding.GetScaleValues
        Dim objBLInspectionsScoreCalculation As BLInspectionsScoreCalculation
        objBLInspectionsScoreCalculation = New BLInspectionsScoreCalculation()
        Dim pExecutionAverage As Double
        ' The schedule id arrives as a Double and is passed on unchanged. The two ByRef scale
        ' arguments are handed straight through so the call writes into the client's variables.
        objBLInspectionsScoreCalculation.GetScoreValues(pAgendamentorId, pConfigurationScale, pExecutionScale, pExecutionAverage)

        Return String.Empty
    End Function


    ''' <summary>
    ''' Registers a report generation for a schedule, technician, template and file name and returns
    ''' its id. Template version 0 is sent here, while ReportGeneration forwards a version chosen by
    ''' the caller. ErrorCode is filled by the business call.
    ''' </summary>
    Public Function InsertTblReportGeneration(pAgendamentorId As Integer, pTechniqId As Integer,
                                              pRelatorioTemplateId As Integer,
                                              pFileName As String, ByRef ErrorCode As Integer) As Integer Implements IChecklistBasicBinding.InsertTblReportGeneration

        Dim objReports As New BLGerarRelatorio
        Return objReports.GetReportGenerationId(pAgendamentorId, pTechniqId, pRelatorioTemplateId, 0, pFileName, ErrorCode)
    End Function


    ''' <summary>
    ''' Two dependent steps. First a report generation id is obtained from BLGerarRelatorio, then
    ''' the document is produced for that id. They cannot be reordered because the second step needs
    ''' the first step's id. ErrorCode carries the first step's outcome back to the client, and the
    ''' string result comes from document generation.
    ''' </summary>
    Public Function ReportGeneration(ByVal pAgendamentorId As Integer, ByVal pTechniqId As Integer, ByVal pRelatorioTemplateId As Integer, ByVal pRelatorioTemplateVersionId As Integer,
                                     ByVal pFileName As String, ByRef ErrorCode As Integer, MainReport As Boolean, p_strReportType As String,
                                     isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String Implements IChecklistBasicBinding.ReportGeneration

        Dim objReports As New BLGerarRelatorio
        ' Same registration as InsertTblReportGeneration, but with the caller's template version
        ' id instead of 0.
        Dim ReportGenarationId As Long = objReports.GetReportGenerationId(pAgendamentorId, pTechniqId, pRelatorioTemplateId, pRelatorioTemplateVersionId, pFileName, ErrorCode)


        ' All remaining report options are forwarded unchanged, so this call behaves like
        ' GenerateDocumentFileForTemplateCheckListExecution given the newly registered id.
        Return CHReports.ReportGeneration.GenerateDocumentFileForTemplateCheckListExecution(ReportGenarationId, MainReport, p_strReportType, isDetailReport, pVersion, pGeneratePDF,
                                                                                  pFormatType, pVersionDetails)

    End Function

#Region "IPAD Method"

#Region "Image Insert"

    ''' <summary>
    ''' This function "Deprecated" in the improved version of IPAD App 1.2 
    ''' </summary>
    ''' <param name="pChecklistExecutionDetails"></param>
    ''' <param name="pImageName"></param>
    ''' <param name="pObservationText"></param>
    ''' <param name="pImageText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("Alternate method created in ProInspectorJson(UploadInspectionImages). This will be removed soon")>
    Public Function InsertChecklistImages_Ipad(ByVal pChecklistExecutionDetails As Long, ByVal pImageName As String, ByVal pObservationText As String, ByVal fileBytes As Byte(), ByVal pLongitude As String,
                                       ByVal pLattitude As String) As String Implements IChecklistBasicBinding.InsertChecklistImages_Ipad
        ' Inserts an image record for an execution detail and then stores the file bytes. The file
        ' is named after the new record, so two images with the same name do not overwrite each
        ' other.
        Dim objBLCheckListExeImages As New BLCheckListExeImages()
        Try
            ' dbID is set to 0 on every call. The record's id comes from the insert's return value
            ' below.
            objBLCheckListExeImages.dbID = 0
            objBLCheckListExeImages.dbID_PI_ChecklistExecutionDetails = pChecklistExecutionDetails
            objBLCheckListExeImages.dbImageName = pImageName
            objBLCheckListExeImages.dbObservationText = pObservationText
            objBLCheckListExeImages.dbLongitude = pLongitude
            objBLCheckListExeImages.dbLattitude = pLattitude
            ' The returned id becomes the file name prefix, which is why the insert must come
            ' before the upload.
            Dim objectImageExecution As Long = objBLCheckListExeImages.InsertChecklistImages(objBLCheckListExeImages)
            Dim objFileUpload As New BLFile()
            ' For example, if the insert returns 812 and pImageName is "door.jpg", the file is
            ' stored as "812_door.jpg" under ImageExeModule. The upload's return code is not
            ' checked here.
            objFileUpload.UploadFile(fileBytes, objectImageExecution & "_" & pImageName, BLFile.FileDirectory.ImageExeModule)
            ' On success the client gets back the image name it sent.
            Return pImageName
        Catch ex As Exception
            Dim errorMessage As String = String.Empty
            If Not String.IsNullOrEmpty(ex.Message) Then
                errorMessage = ex.Message
            End If
            Return "Error::" & errorMessage
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Stores a signature PNG for the schedule's execution. It returns True only when the upload
    ''' returns 0, and any exception gives False.
    ''' </summary>
    Public Function UploadSignature(ByVal AgendamentorId_CH_tblAgendamentor As Long, ByVal signatureImage As Byte()) As Boolean Implements IChecklistBasicBinding.UploadSignature
        Dim objBlFile As New BLFile()
        Dim objBlCheckListExecuion As New BLCheckListExecution()
        Dim executionId As Integer
        Try
            ' The file is named after the execution id returned here, not after the schedule id
            ' passed in.
            executionId = objBlCheckListExecuion.GetAgendamentorExecution(AgendamentorId_CH_tblAgendamentor)
            ' For example, execution 57 writes "57.png" under ImageSignatureModule. A non-zero
            ' upload result counts as failure.
            If (objBlFile.UploadFile(signatureImage, [String].Format("{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule) = 0) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Like UploadSignature, but signatureFor chooses the file name prefix. It returns True only
    ''' when the chosen upload returns 0, and False on any exception.
    ''' </summary>
    Public Function UploadSignatureImage(ByVal AgendamentorId_CH_tblAgendamentor As Long, ByVal signatureImage As Byte(), ByVal signatureFor As String) As Boolean Implements IChecklistBasicBinding.UploadSignatureImage
        Dim objBlFile As New BLFile()
        Dim objBlCheckListExecuion As New BLCheckListExecution()
        Dim executionId As Integer
        Dim CheckUploadMethod As Integer
        Try
            executionId = objBlCheckListExecuion.GetAgendamentorExecution(AgendamentorId_CH_tblAgendamentor)
            ' "T" keeps the plain "{id}.png" name that UploadSignature uses, so both methods write
            ' the same file in that case. "C" adds "CUS_" and "D" adds "DIS_", so execution 57
            ' with "D" becomes "DIS_57.png".
            If signatureFor = "T" Then
                CheckUploadMethod = objBlFile.UploadFile(signatureImage, [String].Format("{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
            ElseIf signatureFor = "C" Then
                CheckUploadMethod = objBlFile.UploadFile(signatureImage, [String].Format("CUS_{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
            ElseIf signatureFor = "D" Then
                CheckUploadMethod = objBlFile.UploadFile(signatureImage, [String].Format("DIS_{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
            Else
                ' Any other signatureFor value returns False before anything is uploaded.
                Return False
            End If
            ' As in UploadSignature, 0 from UploadFile is treated as the only success value.
            If CheckUploadMethod = 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Both date strings are parsed under the server culture and cut to midnight by the short-date
    ''' round trip. Unlike GetAgendamentorFilterList, there is no "0" placeholder, so unparsable
    ''' text throws FormatException and Nothing becomes DateTime.MinValue. ErrorCode is passed ByRef
    ''' to the report call.
    ''' </summary>
    Public Function GetScheduleReport(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, ByVal pCheckListId As Long, pType As Integer, pFromDate As String, pToDate As String, ByRef ErrorCode As Integer) As System.Collections.Generic.List(Of CHReports.ReportSchedule) Implements IChecklistBasicBinding.GetScheduleReport
        Dim pFromDateval As Date?
        Dim pToDateval As Date?
        pFromDateval = Convert.ToDateTime(pFromDate).ToShortDateString
        pToDateval = Convert.ToDateTime(pToDate).ToShortDateString
        Return CHReports.ReportSchedule.GetScheduleReport(pProjectBasicsId, pProjectObjectId, pCheckListId, pType, pFromDateval, pToDateval, ErrorCode)
    End Function

    Public Function GetRiskFactorForRelavantScale(ByVal p_intScaleid As Integer) As System.Collections.Generic.List(Of BLCheckListExecutionDetails) Implements IChecklistBasicBinding.GetRiskFactorForRelavantScale
        ' Shared lookup of the risk factors that belong to one scale id.
        Return BLCheckListExecutionDetails.GetRiskFactorForRelavantScale(p_intScaleid)
    End Function

    Public Function GetCheckListExecutionObservationData(ByVal p_ID_CheckListExecutionDetails As Long, ByVal p_intObservationID As Long) As System.Collections.Generic.List(Of BLCheckListExeObservation) Implements IChecklistBasicBinding.GetCheckListExecutionObservationData
        ' Reads observation rows for an execution detail through a new BLCheckListExeObservation,
        ' filtered by the observation id as well.
        Return New BLCheckListExeObservation().GetCheckListExecutionObservationData(p_ID_CheckListExecutionDetails, p_intObservationID)
    End Function

    Public Function GetObservationColumnsForExecution(ByVal m_intChecklistConfiqId As Integer) As System.Collections.Generic.List(Of BLCheckListExeObservation) Implements IChecklistBasicBinding.GetObservationColumnsForExecution
        ' The configuration id is used to fetch the observation columns to show during an
        ' execution.
        Return New BLCheckListExeObservation().GetObservationColumns(m_intChecklistConfiqId)
    End Function
    Public Function DeleteCheckListExecutionObservation(ByVal m_intCheckListExecution As Long, ByVal m_intObservationID As Long) As Boolean Implements IChecklistBasicBinding.DeleteCheckListExecutionObservation
        ' Forwards to DeleteServiceExecutionObservation. The Boolean result comes from that call.
        Return New BLCheckListExeObservation().DeleteServiceExecutionObservation(m_intCheckListExecution, m_intObservationID)
    End Function
    Public Function InsertCheckListExecutionObservationDetails(ByVal p_lstServExecutionObs As List(Of BLCheckListExeObservation), Optional m_intChecklistExecutionId As Long = 0) As Boolean Implements IChecklistBasicBinding.InsertCheckListExecutionObservationDetails
        ' The whole list is handed over in one call. m_intChecklistExecutionId is 0 when the
        ' client omits it.
        Return New BLCheckListExeObservation().InsertCheckListExecutionObservationDetails(p_lstServExecutionObs, m_intChecklistExecutionId)
    End Function

    Public Function UpdateObjectLocation(ByVal pObjectId As Long, ByVal pLattitude As Double, ByVal pLongitude As Double) As Integer Implements IChecklistBasicBinding.UpdateObjectLocation
        ' Latitude is passed before longitude, in the same order as this method's parameters.
        BLProjectObjects.UpdateObjectLocation(pObjectId, pLattitude, pLongitude)

    End Function


    Public Function GetCommentsFromExecutionForQuestion(ByVal pProjectBasicsId As Long, ByVal pProjectObjectId As Long, ByVal pCheckListId As Long, ByVal pQuestionId As Long) As System.Collections.Generic.List(Of CHReports.ReportSchedule) Implements IChecklistBasicBinding.GetCommentsFromExecutionForQuestion
        ' Shared call returning the comments recorded for one question, limited by project, object
        ' and checklist.
        Return CHReports.ReportSchedule.GetCommentsFromExecutionForQuestion(pProjectBasicsId, pProjectObjectId, pCheckListId, pQuestionId)
    End Function

    ''' <summary>
    ''' Maps the client's numeric fileType to a storage directory: 1 ImageClientModule, 2
    ''' CKEditorModule, 3 ImageModule, 4 ImageExeModule. Any other value, including 0 or a negative,
    ''' uses FileDirectory.None. UploadFile's integer result is returned as is, and the signature
    ''' methods here read 0 as success.
    ''' </summary>
    Public Function UploadFile(ByVal fileBytes As Byte(), ByVal fileName As String, ByVal fileType As Integer) As Integer Implements IChecklistBasicBinding.UploadFile
        Dim objBLFile As New BLFile()
        If fileType = 1 Then
            Return objBLFile.UploadFile(fileBytes, fileName, BLFile.FileDirectory.ImageClientModule)
        ElseIf fileType = 2 Then
            Return objBLFile.UploadFile(fileBytes, fileName, BLFile.FileDirectory.CKEditorModule)
        ElseIf fileType = 3 Then
            Return objBLFile.UploadFile(fileBytes, fileName, BLFile.FileDirectory.ImageModule)
        ElseIf fileType = 4 Then
            Return objBLFile.UploadFile(fileBytes, fileName, BLFile.FileDirectory.ImageExeModule)
        Else
            Return objBLFile.UploadFile(fileBytes, fileName, BLFile.FileDirectory.None)
        End If
    End Function

    ''' <summary>
    ''' fileName and ErrorCode are passed ByRef to the download, so values the business call writes
    ''' back reach the client along with the bytes.
    ''' </summary>
    Public Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte() Implements IChecklistBasicBinding.DownloadFile_Ipad
        Dim objBLFile As New BLFile()
        Return objBLFile.DownloadFile_Ipad(fileName, ErrorCode)
    End Function


    ''' <summary>
    ''' Returns the client lookup list that BLClients builds for searchText. The list created on the
    ''' next line is replaced by that result.
    ''' </summary>
    Public Function GetClientsLookup(ByVal searchText As String) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetClientsLookup
        Dim objBLClients As New BLClients()
        Dim lookupData As New List(Of LookupData)
        lookupData = objBLClients.GetClientsLookupSortBySearchResults(searchText)
        Return lookupData

    End Function


    Public Function GetProjectsLookup(ByVal clientId As Integer, ByVal entityId As Long, ByVal searchText As String) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetProjectsLookup
        ' A new BLProjects filters the project lookup by client, entity and search text.
        Return New BLProjects().GetProjectsLookup(clientId, entityId, searchText)
    End Function

    Public Function GetTechnicianProjectsLookup(ByVal technicianID As Integer) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetTechnicianProjectsLookup
        ' Uses QuickProcess instead of BLProjects, and takes only the technician id.
        Return New QuickProcess().GetProjectsLookup(technicianID)
    End Function

    Public Function GetEntitiesForTechnician(technicianID As Long) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetEntitiesForTechnician
        ' Lookup of the entities linked to a technician, read through a new BLAgendamentor.
        Return New BLAgendamentor().GetEntitiesForTechnician(technicianID)
    End Function

    Public Function GetProjectDetails(ByVal projectID As Integer) As System.Collections.Generic.List(Of ProjectDetails) Implements IChecklistBasicBinding.GetProjectDetails
        ' Returns project details as a list for one project id.
        Return New BLProjects().GetProjectDetails(projectID)
    End Function


    Public Function GetProjectObjectDetails(ByVal objectID As Integer) As System.Collections.Generic.List(Of ProjectObjectDetails) Implements IChecklistBasicBinding.GetProjectObjectDetails
        ' Same pattern for one project object id.
        Return New BLProjectObjects().GetProjectObjectDetails(objectID)
    End Function

    ''' <summary>
    ''' This function is obsolete, use GetScheduledProjectsWithPaging instead.
    ''' </summary>
    ''' <param name="technicianID"></param>
    ''' <param name="entityName"></param>
    ''' <param name="dateFrom"></param>
    ''' <param name="dateTo"></param>
    ''' <param name="startIndex"></param>
    ''' <param name="PageSize"></param>
    ''' <param name="RecordCount"></param>
    ''' <returns></returns>
    Public Function GetScheduledProjectsByPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As System.Collections.Generic.List(Of ScheduledProjects) Implements IChecklistBasicBinding.GetScheduledProjectsByPaging
        ' RecordCount is passed ByRef so the business call can report the total back to the
        ' client. AllInspection is forwarded unchanged.
        Return New BLAgendamentor().GetScheduledProjectsByPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, AllInspection)
    End Function

    Public Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Boolean, ByVal AllInspection As Integer) As System.Collections.Generic.List(Of ScheduledProjects) Implements IChecklistBasicBinding.GetScheduledProjectsWithPaging
        ' The two zeros fill extra filter arguments of the business method. searchText and
        ' IsShowClosedInspection are what this version adds over GetScheduledProjectsByPaging.
        Return New BLAgendamentor().GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, IsShowClosedInspection, 0, 0, AllInspection)
    End Function

    Public Function GetScheduledProjects(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As System.DateTime, ByVal dateTo As System.DateTime) As System.Collections.Generic.List(Of ScheduledProjects) Implements IChecklistBasicBinding.GetScheduledProjects
        ' Unpaged version, filtered by technician, entity name and date range.
        Return New BLAgendamentor().GetScheduledProjects(technicianID, entityName, dateFrom, dateTo)
    End Function

    Public Function GetCheckListLookup(ByVal projectId As Integer) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetCheckListLookup
        ' QuickProcess lookup of the checklists for a project.
        Return New QuickProcess().GetCheckListLookup(projectId)
    End Function


    Public Function GetTechniciansLookup(ByVal checklistID As Integer) As List(Of LookupData) Implements IChecklistBasicBinding.GetTechniciansLookup
        ' Technicians for a checklist, taken from BLEmployeeBasics.
        Return New BLEmployeeBasics().GetTechniciansLookup(checklistID)
    End Function


    Public Function GetEntityLookup(ByVal searchText As String) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetEntityLookup
        ' Entity lookup by search text through QuickProcess.
        Return New QuickProcess().GetEntityLookup(searchText)
    End Function

    Public Function GetEstablishmentLookup(ByVal entityId As Integer) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetEstablishmentLookup
        ' Establishments belonging to one entity, through QuickProcess.
        Return New QuickProcess().GetEstablishmentLookup(entityId)
    End Function

    Public Function GetReportTemplates(ByVal intProductID As Integer, ByVal ChecklistID As Integer) As List(Of LookupData) Implements IChecklistBasicBinding.GetReportTemplates
        ' Report templates for a product and checklist, read through a new BLRelatorioTemplate.
        Return New BLRelatorioTemplate().GetReportTemplates(intProductID, ChecklistID)

    End Function

    Public Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData) Implements IChecklistBasicBinding.GetTemplateVersions
        ' Versions of one report template.
        Return New BLRelatorioTemplateVersion().GetTemplateVersions(ReportTemplateId)
    End Function

    Public Function GetProjectObjectSchedules(ByVal projectServiceID As Integer, ByVal currentScheduleId As Integer) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetProjectObjectSchedules
        ' Schedules of a project service. The current schedule id is passed as well.
        Return New BLAgendamentor().GetProjectObjectSchedules(projectServiceID, currentScheduleId)
    End Function

    Public Function GetInspectionInfo(ByVal scheduleId As Integer, ByVal questionId As Long) As InspectionInformation Implements IChecklistBasicBinding.GetInspectionInfo
        ' Inspection information for one question within a schedule.
        Return New BLCheckListExecution().GetInspectionInfo(scheduleId, questionId)
    End Function


    ''' <summary>
    ''' Creates a client through QuickProcess. The result goes through CInt before being widened to
    ''' Long, so it must fit in Integer or CInt throws OverflowException. strMsg carries the
    ''' business message back.
    ''' </summary>
    Public Function CreateClient(ByVal ClientName As String, ByVal loginUserId As Integer, ByRef strMsg As String) As Long Implements IChecklistBasicBinding.CreateClient
        Return CInt(New QuickProcess().CreateClient(ClientName, loginUserId, strMsg))
    End Function
    Public Function CreateProject(ByVal ProjectName As String, ByVal ClientId As Integer, ByVal loginUserId As Integer, EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Long Implements IChecklistBasicBinding.CreateProject
        ' Same CInt narrowing as CreateClient. productId and strMsg are passed ByRef so the
        ' business call can report them back.
        Return CInt(New QuickProcess().CreateProject(ProjectName, ClientId, loginUserId, EntityId, productId, strMsg))
    End Function


    Public Function CreateEstablishment(ByVal EstablishmentName As String, ByVal PostalCode As String, ByVal Address As String, ByVal Concelho As String, ByVal EntityId As Integer, ByVal ProjectId As Integer, ByVal loginUserId As Integer, ByRef strMsg As String) As Long Implements IChecklistBasicBinding.CreateEstablishment
        ' Creates an establishment under an entity and project. The id passes through the same
        ' CInt conversion, and strMsg reports the outcome.
        Return CInt(New QuickProcess().CreateEstablishment(EstablishmentName, PostalCode, Address, Concelho, EntityId, ProjectId, loginUserId, strMsg))
    End Function

    ''' <summary>
    ''' Msg and Field are passed ByRef so QuickProcess can return a message and the field it refers
    ''' to.
    ''' </summary>
    Public Function CreateEntity(ByVal EntityName As String, ByVal NIF As String, ByRef Msg As String, ByRef Field As String, ByVal userId As Integer) As Long Implements IChecklistBasicBinding.CreateEntity

        ' The entity id is narrowed by CInt before being returned as Long, as in the other Create
        ' methods.
        Return CInt(New QuickProcess().CreateEntity(EntityName, NIF, Msg, Field, userId))
    End Function

    Public Function CheckScheduleExist(ByVal ProjectId As Long, ByVal EstablishmentId As Integer, ByVal ChecklistId As Integer, ByVal pScheduleDate As Date, ByVal pStartTime As Date, ByVal TechnicoId As Integer, ByVal Carga As Double, ByRef strMsg As String) As Boolean Implements IChecklistBasicBinding.CheckScheduleExist
        ' Checks for a conflicting schedule for the given project, establishment, checklist, date,
        ' start time, technician and Carga. Details come back in strMsg.
        Return New QuickProcess().CheckScheduleExist(ProjectId, EstablishmentId, ChecklistId, pScheduleDate, pStartTime, TechnicoId, Carga, strMsg)
    End Function

    Public Function CreateQuickSchedule(ByVal lstQuickSchedule As List(Of QuickProcess), ByRef strReturnMessage As String, ByRef scheduleIds As List(Of String)) As Boolean Implements IChecklistBasicBinding.CreateQuickSchedule
        ' QuickProcess.CreateQuickSchedule returns a collection, and success means that collection
        ' is empty. For example, if two schedules are sent and one is rejected, Count is 1 and the
        ' client gets False. strReturnMessage and scheduleIds are passed ByRef for the details.
        Return New QuickProcess().CreateQuickSchedule(lstQuickSchedule, strReturnMessage, scheduleIds).Count = 0
    End Function
    Public Function CreateQuickScheduleForFeedback(quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Long) As Boolean Implements IChecklistBasicBinding.CreateQuickScheduleForFeedback
        ' Single-schedule version, whose Boolean result is returned directly. The created id comes
        ' back through scheduleId.
        Return New QuickProcess().CreateQuickScheduleForFeedback(quickSchedule, strReturnMessage, scheduleId)
    End Function

    Public Function GetInspectionStatistics(ByVal inspectionID As Long) As InspectionStatistics Implements IChecklistBasicBinding.GetInspectionStatistics
        ' Statistics for one inspection, built by a new InspectionStatistics.
        Return New InspectionStatistics().GetInspectionStatistics(inspectionID)
    End Function
    Public Function GetQuestionAnswersWithCount(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pPositiveAnswers As Boolean?, ByVal pDateFrom As System.DateTime, ByVal pDateTo As System.DateTime) As System.Collections.Generic.List(Of QuestionAnswers) Implements IChecklistBasicBinding.GetQuestionAnswersWithCount
        ' pPositiveAnswers is a nullable Boolean passed unchanged, so Nothing reaches BLStatistics
        ' as a third state.
        Return New BLStatistics().GetQuestionAnswersWithCount(pProjectId, pObjectId, pChecklistId, pPositiveAnswers, pDateFrom, pDateTo)
    End Function
    Public Function ExecutionCounts(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As System.DateTime, ByVal pDateTo As System.DateTime) As CH.Business.BLStatistics Implements IChecklistBasicBinding.ExecutionCounts
        ' Returns a BLStatistics object holding the execution counts for the filters and date
        ' range.
        Return New BLStatistics().ExecutionCounts(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
    End Function
    Public Function GetQuestionIDs(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As System.DateTime, ByVal pDateTo As System.DateTime) As System.Collections.Generic.List(Of Long) Implements IChecklistBasicBinding.GetQuestionIDs
        ' Returns the ids of the questions answered within the same filters.
        Return New BLStatistics().GetQuestionIDs(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
    End Function
    Public Function GetComments(ByVal pProjectId As Integer, ByVal pObjectId As Integer, ByVal pChecklistId As Integer, ByVal pDateFrom As DateTime, ByVal pDateTo As DateTime) As List(Of Comments) Implements IChecklistBasicBinding.GetComments
        ' Returns the comments recorded within the same filters.
        Return New BLStatistics().GetComments(pProjectId, pObjectId, pChecklistId, pDateFrom, pDateTo)
    End Function

#Region "Simple Executions Functions"

    ''' <summary>
    ''' Gets answers for all questions
    ''' </summary>
    ''' <param name="pCheckListID"></param>
    ''' <param name="pAgendamentoId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetQuestionAnswers(pCheckListID As Long, pAgendamentoId As Integer) As System.Collections.Generic.List(Of BLSimpleExecution) Implements IChecklistBasicBinding.GetQuestionAnswers
        ' Unpaged version. GetQuestionAnswers_Paging and GetCheckListConfigQuestion_Count let a
        ' client load the same data in pages.
        Return New BLSimpleExecution().GetQuestionAnswers(pCheckListID, pAgendamentoId)
    End Function

    ''' <summary>
    ''' Gets answers for limited number of questions based on page size and starting index
    ''' </summary>
    ''' <param name="pCheckListID"></param>
    ''' <param name="pAgendamentoId"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pStartIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetQuestionAnswers_Paging(pCheckListID As Long, pAgendamentoId As Integer, pageSize As Integer, pStartIndex As Integer) As System.Collections.Generic.List(Of BLSimpleExecution) Implements IChecklistBasicBinding.GetQuestionAnswers_Paging
        ' pageSize and pStartIndex are forwarded unchanged, and the paging arithmetic is left to
        ' BLSimpleExecution.
        Return New BLSimpleExecution().GetQuestionAnswers_Paging(pCheckListID, pAgendamentoId, pageSize, pStartIndex)
    End Function

    ''' <summary>
    ''' Gets the count of Checklist Questions based on the Checklist Id
    ''' </summary>
    ''' <param name="pChecklistID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCheckListConfigQuestion_Count(pChecklistID As Long) As Integer Implements IChecklistBasicBinding.GetCheckListConfigQuestion_Count
        ' The total number of questions, so a client can work out how many pages
        ' GetQuestionAnswers_Paging will need.
        Return New BLSimpleExecution().GetCheckListConfigQuestion_Count(pChecklistID)
    End Function

#End Region


    Public Function GetProductsLookupData() As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.GetProductsLookupData
        ' Product lookup from BLPIServiceTypes.
        Return New BLPIServiceTypes().GetProductsLookupData()
    End Function

    'OnlyUsedIn PI
    Public Function GetReportFormats() As List(Of BLReportFormat) Implements IChecklistBasicBinding.GetReportFormats
        Dim Objreportformat As New List(Of BLReportFormat)
        ' Shared call. Its list replaces the empty one created above.
        Objreportformat = BLReportFormat.GetReportFormats()
        Return Objreportformat
    End Function

    Public Function GeAdHocSchedules(ByVal ReferenceNo As String, ByVal p_TechnicoID As Integer) As System.Collections.Generic.List(Of BLAgendamentor) Implements IChecklistBasicBinding.GeAdHocSchedules
        ' Ad hoc schedules for a reference number and technician.
        Return New BLAgendamentor().GeAdHocSchedules(ReferenceNo, p_TechnicoID)

    End Function

    Public Function Insert_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long Implements IChecklistBasicBinding.Insert_AdHocExecution
        ' Shared insert. The Long returned is the business layer's result for the new ad hoc
        ' execution.
        Return BLAdHocExecution.Insert_AdHocExecution(objBLAdHocExecution)
    End Function

    Public Function Update_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long Implements IChecklistBasicBinding.Update_AdHocExecution
        ' Shared update of the same object type.
        Return BLAdHocExecution.Update_AdHocExecution(objBLAdHocExecution)
    End Function

    Public Function InsertAdHocExecutionImages(ID_AdhocExecution As Long, ID_User As Long, fileBytes As Byte()) As Long Implements IChecklistBasicBinding.InsertAdHocExecutionImages
        ' Builds the image object for an ad hoc execution. The bytes travel in dbFileBytes, and
        ' the creating user is recorded.
        Dim insertImageSaved = New BLAdHocExeImages() With {
            .dbID_PI_AdHocExecution = ID_AdhocExecution,
            .dbCreatedUserId = ID_User,
             .dbFileBytes = fileBytes
        }

        ' Shared insert. Its Long result is returned to the client.
        Return BLAdHocExeImages.InsertAdHocExecutionImages(insertImageSaved)
    End Function
    Public Function UpdateAdHocExecutionImages(ID_AdhocImage As Long, ID_User As Long, fileBytes As Byte()) As Long Implements IChecklistBasicBinding.UpdateAdHocExecutionImages
        ' Same shape as the insert, but keyed by the image's own id and recording the modifying
        ' user instead of the creator.
        Dim insertImageSaved = New BLAdHocExeImages() With {
            .dbID = ID_AdhocImage,
            .dbModifiedUserId = ID_User,
             .dbFileBytes = fileBytes
        }

        Return BLAdHocExeImages.UpdateAdHocExecutionImage(insertImageSaved)
    End Function
    Public Function GetAdHocExecution(AdHocExecutionId As Long) As AdHocExecution Implements IChecklistBasicBinding.GetAdHocExecution
        ' Shared read of one ad hoc execution.
        Return AdHocExecution.getAdHocExecution(AdHocExecutionId)
    End Function

    Public Function Get_AdHocStatus() As System.Collections.Generic.List(Of AdHocStatus) Implements IChecklistBasicBinding.Get_AdHocStatus
        ' Status list for ad hoc executions.
        Return BLAdHocExecution.Get_AdHocStatus()
    End Function

    Public Function GetAdHocExeIdList(AgendamentorId As Long) As System.Collections.Generic.List(Of Long) Implements IChecklistBasicBinding.GetAdHocExeIdList
        ' Ids of all ad hoc executions under one schedule.
        Return AdHocExecution.getAdHocExeIdList(AgendamentorId)
    End Function

    Public Function GenerateAdhocReport(AgendamentorId As Long, TemplateId As Long, TemplateVersionId As Long, UserId As Long, pGeneratePDF As Boolean) As String Implements IChecklistBasicBinding.GenerateAdhocReport
        ' Builds the ad hoc report for a schedule from the given template and version.
        ' pGeneratePDF is forwarded unchanged.
        Return CHReports.ReportGeneration.GenerateAdhocReport(AgendamentorId, TemplateId, TemplateVersionId, UserId, pGeneratePDF)
    End Function

    Public Function DeleteAdHocExecution(AdHocExecutionId As Long) As Boolean Implements IChecklistBasicBinding.DeleteAdHocExecution
        ' Shared delete. Its Boolean result is returned directly.
        Return BLAdHocExecution.Delete_AdHocExecution(AdHocExecutionId)
    End Function

    Public Function DeleteAdHocExecutionImage(ImageId As Long) As Boolean Implements IChecklistBasicBinding.DeleteAdHocExecutionImage
        ' The shared delete returns a number. Any non-zero value is reported as True and zero as
        ' False.
        Return BLAdHocExeImages.DeleteAdHocExecutionImage(ImageId) <> 0
    End Function
    'This is for Login 
    Public Function LoginDevice(pDeviceId As String) As String Implements IChecklistBasicBinding.LoginDevice
        ' Device sign-in through QuickInspection. The string result is returned as is.
        Return New QuickInspection().LoginDevice(pDeviceId)
    End Function

    Public Function Signup(ByVal userName As String, emailId As String, ByVal deviceId As String, ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.Signup
        ' messageKey is passed ByRef so QuickInspection can report the sign-up outcome.
        Return New QuickInspection().SignUp(userName, emailId, deviceId, messageKey)
    End Function

    Public Function ForgotPassword(ByVal userName As String, ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.ForgotPassword
        ' Same messageKey pattern as Signup, for a user name only.
        Return New QuickInspection().ForgotPassword(userName, messageKey)
    End Function

    Public Function CheckCommonIdsForDeviceUser(pDeviceId As String, pUserId As Integer) As QuickInspection Implements IChecklistBasicBinding.CheckCommonIdsForDeviceUser
        ' Returns the QuickInspection object built for the device and user pair.
        Return New QuickInspection().CheckCommonIdsForDeviceUser(pDeviceId, pUserId)
    End Function
    'For the iPad download the image (Not Based On LANG Specific ID)
    'Used in PI Ipad App
    Public Function GetAdvertisementURL() As String Implements IChecklistBasicBinding.GetAdvertisementURL
        ' Returns a fixed string. No lookup, language or client setting changes it.
        Return ("http://products.example/PIDemo/WEB/Data/Images/pi_advertisement.png")
    End Function
    ''' <summary>
    ''' Gets Execution data based on schedule ID
    ''' </summary>
    ''' <param name="p_AgendamentorID"></param>
    ''' <returns></returns>
    Public Function GetExecutionDetailsByScheduleID(p_AgendamentorID As Long) As System.Collections.Generic.List(Of BLCheckListExecutionDetails) Implements IChecklistBasicBinding.GetExecutionDetailsByScheduleID
        ' Shared read of every execution detail under one schedule.
        Return BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(p_AgendamentorID)
    End Function

    Public Function GetAllRiskFactorScale() As System.Collections.Generic.List(Of BLRiskFactor) Implements IChecklistBasicBinding.GetAllRiskFactorScale
        ' Shared list of all risk factor scales.
        Return BLRiskFactor.GetAllRiskFactorScale()
    End Function

    Public Function GetUserLicenseInfo(userId As Integer) As BLLicenseInfo Implements IChecklistBasicBinding.GetUserLicenseInfo
        ' Licence information for one user.
        Return New BLLicenseInfo().GetUserLicenseInfo(userId)
    End Function

    Public Function GetUserEquipmentsInfo(userId As Integer) As System.Collections.Generic.List(Of UserEquipmentsData) Implements IChecklistBasicBinding.GetUserEquipmentsInfo
        ' Uses PI.Entity.UserEquipments rather than a CH.Business type.
        Return New PI.Entity.UserEquipments().GetUserEquipmentsInfo(userId)
    End Function

    Public Function GetAllPIEntities() As List(Of BLEntity) Implements IChecklistBasicBinding.GetAllPIEntities
        ' Every PI entity, with no filter.
        Return New BLEntity().GetAllPIEntities()
    End Function

    Public Function GetLoggedinUserClients(ByVal userId As Integer) As System.Collections.Generic.List(Of BLEntity) Implements IChecklistBasicBinding.GetLoggedinUserClients
        ' Entities linked to the signed-in user.
        Return New BLEntity().GetLoggedinUserClients(userId)
    End Function
    Public Function GetAllServiceTypes() As List(Of BLServiceTypes) Implements IChecklistBasicBinding.GetAllServiceTypes
        ' Shared property or method called without arguments.
        Return BLServiceTypes.GetAllServiceTypes
    End Function

    Public Function GetPublicServiceTypes() As List(Of BLServiceTypes) Implements IChecklistBasicBinding.GetPublicServiceTypes
        ' Shared read of the public service types.
        Return BLServiceTypes.GetPublicServiceTypes()
    End Function


    Public Function CreateScheduleFromMobile(ByVal pEntityId As Integer, ByVal pEntityName As String, ByVal pLoginUserId As Integer, ByVal pCheckListId As Integer, pScheduleDate As Date, ReferenceNumber As String, ByRef scheduleId As Long, ByVal pMsg As String) As Long Implements IChecklistBasicBinding.CreateScheduleFromMobile
        ' The QuickProcess result is not used. The new schedule id reaches the client only through
        ' scheduleId.
        Call New QuickProcess().CreateScheduleFromMobile(pEntityId, pEntityName, pLoginUserId, pCheckListId, pScheduleDate, ReferenceNumber, scheduleId, pMsg)
        Return 0
    End Function

    Public Function GetEstablishmentByEntity(ByVal pEntityId As Integer) As System.Collections.Generic.List(Of BLEstablishment) Implements IChecklistBasicBinding.GetEstablishmentByEntity
        ' Establishments of one entity.
        Return New BLEstablishment().GetEstablishmentByEntity(pEntityId)
    End Function


    Public Function GetAllPIEntitiesByType(ByVal pEntityType As Char) As System.Collections.Generic.List(Of BLEntity) Implements IChecklistBasicBinding.GetAllPIEntitiesByType
        ' The entity type is a single Char filter passed unchanged.
        Return New BLEntity().GetAllPIEntitiesByType(pEntityType)
    End Function

    '' Client or Project


    Public Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long Implements IChecklistBasicBinding.SaveInspectionDetail
        ' Saves one inspection. Postal-code validation is switched on, a source label is set when
        ' there is no project object id, and then the save runs. Afterwards, optional logging runs
        ' in its own Try so that it cannot cancel the saved result. Known faults pass through
        ' unchanged, and other exceptions are wrapped for WCF.
        Dim saveInspectionResult As Long
        Try

            Dim objInspection As New Inspection()
            Dim objClients As New BLClients()
            Dim objBaseParameter As New BLClientParameters()
            ' Forced to True on every save through this operation, whatever the client sent.
            pData.ValidatePostalcode = True
            ' Only when dbProjectObjectId is 0 is dbSource overwritten, with the localized
            ' "msg_SourceBackOffice" text (default "Manual BO"), " / " and the client's name. When
            ' no localized text exists, the result is "Manual BO / " followed by that name.
            ' Records with an object id keep their source.
            If (pData.dbProjectObjectId = 0) Then
                pData.dbSource = BaseBusiness.GetDBString("msg_SourceBackOffice", "Manual BO") +
               " / " + objClients.GetDataByClientid(pData.dbClientID).dbClientName
            End If

            ' messageKey, fieldKey and type are passed ByRef so that Inspection can report
            ' validation results back through them.
            saveInspectionResult = objInspection.SaveInspectionDetail(pData, messageKey, fieldKey, type)

            ' The empty Catch below means a logging failure never hides a save that has already
            ' succeeded.
            Try
                ' Only records flagged IsUpdated_Erp get a log entry. The flag is then cleared,
                ' and because pData is ByRef the cleared flag reaches the caller.
                If pData.IsUpdated_Erp Then
                    Dim objInspectionLogging As New InspectionLogging() With {
                        .CaptureLog = pData.CaptureLog
                        }
                    ' The log is keyed by project, project object and schedule, with the capture
                    ' log copied from pData above.
                    objInspectionLogging.SaveInspectionLog(pData.dbProjectId, pData.dbProjectObjectId, pData.dbScheduleID, True)
                    pData.IsUpdated_Erp = False
                End If
            Catch ex As Exception

            End Try

            Return saveInspectionResult
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveInspectionDetail")
        End Try
    End Function

    ''' <summary>
    ''' Saves only the first element of the list, labelled with the mobile source text. An empty
    ''' list throws ArgumentOutOfRangeException at pData(0). Unlike SaveInspectionDetail, the label
    ''' is set whatever the project object id is.
    ''' </summary>
    Public Function SaveInspectionDetails(ByRef pData As List(Of BLInspectionData), ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer) As Long Implements IChecklistBasicBinding.SaveInspectionDetails
        Dim saveInspectionResult As Long
        Dim objInspection As New Inspection()
        Dim objClients As New BLClients()
        Dim objBaseParameter As New BLClientParameters()
        ' The nullable client id is converted to Boolean, so the lookup runs only for a non-null,
        ' non-zero id. Otherwise objClients stays the empty instance created above.
        If (pData(0).dbClientID IsNot Nothing AndAlso pData(0).dbClientID) Then
            objClients = objClients.GetDataByClientid(pData(0).dbClientID)
        End If
        ' Forced to True on every call, as in SaveInspectionDetail.
        pData(0).ValidatePostalcode = True
        ' Without a client name the source is just the localized "msg_SourceMobile" text (default
        ' "Manual Mobile"). With a name, " / " and the name are appended.
        If Not IsNothing(objClients) AndAlso Not IsNothing(objClients.dbClientName) Then
            pData(0).dbSource = BaseBusiness.GetDBString("msg_SourceMobile", "Manual Mobile") +
                            " / " + objClients.dbClientName
        Else
            pData(0).dbSource = BaseBusiness.GetDBString("msg_SourceMobile", "Manual Mobile")
        End If
        ' FirstOrDefault picks the same element as pData(0), which the lines above have already
        ' used.
        saveInspectionResult = objInspection.SaveInspectionDetail(pData.FirstOrDefault(), messageKey, fieldKey, type)
        ' Exceptions from the save itself are outside this Try and reach the caller unwrapped.
        ' Only the logging below is covered.
        Try

            ' Same ERP logging as SaveInspectionDetail, applied to the first element. The cleared
            ' flag goes back through the ByRef list.
            If pData(0).IsUpdated_Erp Then
                Dim objInspectionLogging As New InspectionLogging() With {
                        .CaptureLog = pData(0).CaptureLog
                        }
                objInspectionLogging.SaveInspectionLog(pData(0).dbProjectId, pData(0).dbProjectObjectId, pData(0).dbScheduleID, True)
                pData(0).IsUpdated_Erp = False
            End If
            Return saveInspectionResult
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' Known faults from the logging step are rethrown unchanged.
            Throw ex
        Catch ex As Exception
            ' Any other logging error is swallowed and the save result is still returned.
            Return saveInspectionResult

        End Try


    End Function

    Public Function GetAgendamentorByScheduleFilter(ByVal pScheduleFilterId As Integer, ByVal ScheduleFilter As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As System.Collections.Generic.List(Of BLAgendamentor) Implements IChecklistBasicBinding.GetAgendamentorByScheduleFilter
        Dim lstSchedules As List(Of BLAgendamentor)
        Dim objSchedule As New BLAgendamentor()
        ' Schedules for the filter id and filter kind within the date range. The result is
        ' returned without changes.
        lstSchedules = objSchedule.GetAgendamentorByScheduleFilter(pScheduleFilterId, ScheduleFilter, dateFrom, dateTo)

        Return lstSchedules
    End Function

#Region "Inspection Offline"

    ''' <summary>
    ''' Only the first element of data is saved. An empty list hands the element type's default
    ''' value to QuickInspection.
    ''' </summary>
    Public Function SaveInspectionData(ByVal data As List(Of ProjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Long Implements IChecklistBasicBinding.SaveInspectionData
        Dim objQuickInspection As New QuickInspection()
        ' messageKey is passed ByRef so the business call can report its outcome.
        Dim result = objQuickInspection.SaveInspectionData(data.FirstOrDefault(), userId, messageKey)
        Return result
    End Function

    ''' <summary>
    ''' Same first-element rule as SaveInspectionData, for project object data.
    ''' </summary>
    Public Function SaveClientData(ByVal data As List(Of ProjectObjectDetails), ByVal userId As Integer, ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.SaveClientData
        Dim objQuickInspection As New QuickInspection()
        Dim result = objQuickInspection.SaveClientData(data.FirstOrDefault(), userId, messageKey)
        Return result

    End Function

    Public Function GetEmployeesBySelection(ByVal data As List(Of BLEmployeeBasics), ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As System.Collections.Generic.List(Of BLEmployeeBasics) Implements IChecklistBasicBinding.GetEmployeesBySelection
        ' The list of already selected employees goes in together with paging by
        ' existingRecordCount and pageSize. dataCount comes back ByRef.
        Return New BLEmployeeBasics().GetEmployeesBySelection(data, searchText, existingRecordCount, pageSize, dataCount)
    End Function

    Public Function GetRegionsBySelection(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As System.Collections.Generic.List(Of BLRegions) Implements IChecklistBasicBinding.GetRegionsBySelection
        ' Region paging with the same parameters, minus the selected list.
        Return New BLRegions().GetRegionsBySelection(searchText, existingRecordCount, pageSize, dataCount)
    End Function

    ''' <summary>
    ''' Gets the entity details from the service based on NIF number
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="pCountryCode"></param>
    ''' <param name="pNIFNumber"></param>
    ''' <param name="pTitleId"></param>
    ''' <param name="strMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function GetEstablishmentFromNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, ByVal pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService Implements IChecklistBasicBinding.GetEstablishmentFromNIFService
        ' Every argument, including the establishment and title ids, goes unchanged to
        ' BLEstablishment. The outcome message comes back through strMessage.
        Return New BLEstablishment().GetEstablishmentFromNIFService(clientId, languageId, verticalId, userId, pCountryCode, pNIFNumber, pEstablishmentId, pTitleId, strMessage)
    End Function
#End Region
    Public Function CompleteInspection(scheduleId As Integer, ByRef message As String) As System.Collections.Generic.List(Of LookupData) Implements IChecklistBasicBinding.CompleteInspection
        ' Returns a lookup list from the completion step. message is passed ByRef for the business
        ' message.
        Return New BLCheckListExecution().CompleteInspection(scheduleId, message)

    End Function

    ''' <summary>
    ''' Converts the client's integer code to InspectionResult. 3 becomes False, 2 becomes
    ''' GloballyNegative, and every other value, including 1, 0 or 5, becomes GloballyPositive.
    ''' </summary>
    Public Function UpdateInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, ByRef message As String) As Boolean Implements IChecklistBasicBinding.UpdateInspectionResult
        Dim objBLCheckListExecution As New BLCheckListExecution()
        Dim resultValue As BLCheckListExecution.InspectionResult
        If result = 3 Then
            resultValue = BLCheckListExecution.InspectionResult.[False]
        ElseIf result = 2 Then
            resultValue = BLCheckListExecution.InspectionResult.GloballyNegative
        Else
            resultValue = BLCheckListExecution.InspectionResult.GloballyPositive
        End If
        ' Nothing is passed as the sixth argument. message is passed ByRef so the commit's text
        ' can reach the client.
        Return objBLCheckListExecution.CommitInspectionResult(technicianId, scheduleId, resultValue, observation, newPrice, Nothing, message)
    End Function

    Public Function GetProjectIDByProjectObjectID(pProjectObjectID As Long) As Long Implements IChecklistBasicBinding.GetProjectIDByProjectObjectID
        ' Returns the project id that owns a project object.
        Return New BLProjectObjects().GetProjectIDByProjectObjectID(pProjectObjectID)
    End Function

    Public Function GetScheduleByScheduleID(ByVal pScheduleID As Long) As BLAgendamentor Implements IChecklistBasicBinding.GetScheduleByScheduleID
        ' One schedule record, or whatever BLAgendamentor returns when the id is unknown.
        Return New BLAgendamentor().GetScheduleByScheduleID(pScheduleID)
    End Function


    <Obsolete("This function is obsolete, it has been replaced by InspectionComplete")>
    Public Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef criticalQuestions As List(Of String), ByRef nonCriticalQuestions As List(Of String)) As System.Collections.Generic.List(Of BLChecklistExecutionResult) Implements IChecklistBasicBinding.GetInspectionResult

        Dim crticalQuestionss As New InspectionStatistics
        Dim keyQuestions As New List(Of CriticalQuestion)
        Dim lstPIExecutionResult As New List(Of BLChecklistExecutionResult)
        Dim objPIExecutionResult As New BLChecklistExecutionResult
        objPIExecutionResult.criticalQuestions = criticalQuestions
        objPIExecutionResult.nonCriticalQuestions = nonCriticalQuestions
        lstPIExecutionResult.Add(objPIExecutionResult)
        Return lstPIExecutionResult


    End Function
    ''' <summary>
    ''' Update schedule start and end time
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="startTime"></param>
    ''' <param name="endTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <remarks>Code modified due to change in 'UpdateScheduleTime' method</remarks>
    Public Function UpdateScheduleTime(scheduleId As Integer, startTime As DateTime, endTime As DateTime, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean Implements IChecklistBasicBinding.UpdateScheduleTime
        ' technicoId and loginUserId default to 0 when the client omits them.
        Return New BLAgendamentor().UpdateScheduleTime(scheduleId, startTime, endTime, technicoId, loginUserId)
    End Function

#Region "Execution Recommendation"

    ''' <summary>
    ''' Saves one recommendation linking an execution to a corrective action.
    ''' SaveExecutionRecommendation takes a list, so the single object is wrapped in a one-item list
    ''' and saved through that same object.
    ''' </summary>
    Public Function ExecutionRecommendation(userId As Integer, executionID As Integer, recomendationID As Integer) As Integer Implements IChecklistBasicBinding.ExecutionRecommendation
        Dim objExecutionRecommend As New BLExecutionRecommendation()
        objExecutionRecommend.dbID_PI_ChecklistExecution = executionID
        objExecutionRecommend.dbID_PI_tblCorrectiveActions = recomendationID
        objExecutionRecommend.dbCreatorUserId = userId
        Dim lstExecutionRecommendation As New List(Of BLExecutionRecommendation)
        lstExecutionRecommendation.Add(objExecutionRecommend)

        Return objExecutionRecommend.SaveExecutionRecommendation(lstExecutionRecommendation)
    End Function

    Public Function GetExecutionRecommendation(executionID As Integer) As System.Collections.Generic.List(Of BLExecutionRecommendation) Implements IChecklistBasicBinding.GetExecutionRecommendation
        Dim objExecutionRecommend As New BLExecutionRecommendation()
        Dim lstExecutionRecommend As New List(Of BLExecutionRecommendation)
        ' ToList copies whatever sequence GetRecomendationData returns into a List. The list
        ' created above is replaced.
        lstExecutionRecommend = objExecutionRecommend.GetRecomendationData(executionID).ToList
        Return lstExecutionRecommend
    End Function
    Public Function DeleteExecutionRecommendation(Id_ExecutionRecommendation As Long) As Boolean Implements IChecklistBasicBinding.DeleteExecutionRecommendation
        ' Deletes one execution recommendation by its id.
        Return New BLExecutionRecommendation().DeleteExecutionRecommendation(Id_ExecutionRecommendation)
    End Function

#End Region

    Public Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As System.Collections.Generic.List(Of BLLookupItems) Implements IChecklistBasicBinding.GetLookUpDataItems
        ' pParentID defaults to 0 when omitted.
        Return New BLLookupItems().GetLookUpDataItems(lookupType, pParentID)
    End Function

    Public Function GetPagingEntidadesInspection(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal pProjectID As Long) As List(Of BLEntidadesInspection) Implements IChecklistBasicBinding.GetPagingEntidadesInspection
        ' recordCount is passed ByRef for the total. filterCondition and pProjectID narrow the
        ' page.
        Return New BLEntidadesInspection().GetPagingEntidadesInspection(pageIndex, pageSize, recordCount, filterCondition, pProjectID)
    End Function

    Public Function DeleteEntidadesInspection(ByVal projectEntityId As Long) As Boolean Implements IChecklistBasicBinding.DeleteEntidadesInspection
        ' Known faults are rethrown unchanged. Other exceptions are wrapped by PIException with
        ' "DeleteEntidadesInspection" as context.
        Try
            Return New BLEntidadesInspection().DeleteEntidadesInspection(projectEntityId)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteEntidadesInspection")
        End Try
    End Function

    Public Function GetAllPostalCode(ByVal Code As String) As System.Collections.Generic.List(Of BLPostalCode) Implements IChecklistBasicBinding.GetAllPostalCode
        ' Postal codes matching the given code.
        Return New BLPostalCode().GetAllPostalCode(Code)
    End Function

    Public Function GetScheduleByChecklistID(pChecklistID As Long, ByVal lstEmployee As List(Of BLEmployeeBasics), pPreferenceDate As Date, pPreferenceTime As Date) As List(Of BLAgendamentor) Implements IChecklistBasicBinding.GetScheduleByChecklistID
        ' The employee list and the preferred date and time are passed together to the schedule
        ' search.
        Return New BLAgendamentor().GetScheduleByChecklistID(pChecklistID, lstEmployee, pPreferenceDate, pPreferenceTime)
    End Function

    Public Function GetPIEntity(ByVal pEntityId As Long) As System.Collections.Generic.List(Of BLEntity) Implements IChecklistBasicBinding.GetPIEntity
        ' Returns the matching entity in list form.
        Return New BLEntity().GetPIEntity(pEntityId)
    End Function

    Public Function GetAssociatedEntities(ByVal objectId As Long, ByVal productId As Integer) As BLAssociatedEntities Implements IChecklistBasicBinding.GetAssociatedEntities
        ' Associated entities for an object within one product.
        Return New BLAssociatedEntities().GetAssociatedEntities(objectId, productId)
    End Function

    Public Function GetEstablishmentByProjectObjectID(ByVal pProjectObjectID As Long) As System.Collections.Generic.List(Of BLEstablishment) Implements IChecklistBasicBinding.GetEstablishmentByProjectObjectID
        ' Establishments linked to a project object.
        Return New BLEstablishment().GetEstablishmentByProjectObjectID(pProjectObjectID)
    End Function

    Public Function GetContacts(ByVal p_intPatentId As Long, ByVal p_strType As String, ByVal p_intContactId As Long) As System.Collections.Generic.List(Of BLContacts) Implements IChecklistBasicBinding.GetContacts
        ' Contacts for a parent id, contact type text and contact id.
        Return New BLContacts().GetContacts(p_intPatentId, p_strType, p_intContactId)
    End Function

    Public Function GetContactForInspection(projectId As Long, objectId As Long, entityId As Long, projectObjectId As Long) As BLContacts Implements IChecklistBasicBinding.GetContactForInspection
        ' A single contact chosen from project, object, entity and project object ids.
        Return New BLContacts().GetContactForInspection(projectId, objectId, entityId, projectObjectId)
    End Function

    Public Function GetProjects(ByVal ProjectsID As Long) As System.Collections.Generic.List(Of BLProjects) Implements IChecklistBasicBinding.GetProjects
        ' Shared read of projects for one id.
        Return BLProjects.GetProjects(ProjectsID)
    End Function

    Public Function GetSchedulesByScheduleID(pScheduleID As Long) As System.Collections.Generic.List(Of BLAgendamentor) Implements IChecklistBasicBinding.GetSchedulesByScheduleID
        ' Always returns a one-item list. When GetScheduleByScheduleID gives Nothing, that single
        ' item is Nothing rather than the list being empty.
        Dim lstSchedules As List(Of BLAgendamentor)
        Dim objSchedule As New BLAgendamentor()
        lstSchedules = New List(Of BLAgendamentor)
        lstSchedules.Add(objSchedule.GetScheduleByScheduleID(pScheduleID))
        Return lstSchedules
    End Function

    Public Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As System.Collections.Generic.List(Of BLCheckListConfig) Implements IChecklistBasicBinding.GetChecklistConfigurations
        ' recordCount is a ByRef Long for the total. pageSize and startIndex pick the page.
        Return New BLCheckListConfig().GetChecklistConfigurations(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
    End Function

    Public Function GetProjectObjectForEdit(ByVal ProjectObjectId As Integer) As System.Collections.Generic.List(Of BLProjectObjects) Implements IChecklistBasicBinding.GetProjectObjectForEdit
        ' Shared read of a project object prepared for editing.
        Return BLProjectObjects.GetProjectObjectForEdit(ProjectObjectId)
    End Function

    Public Function GetPIProjectService(ByVal ProjectObjectId As Integer) As System.Collections.Generic.List(Of BLProjectServices) Implements IChecklistBasicBinding.GetPIProjectService
        ' Shared read of the project services under one project object.
        Return BLProjectServices.GetPIProjectService(ProjectObjectId)
    End Function

    Public Function GetInspectionDetails(ByVal pScheduleID As Long) As System.Collections.Generic.List(Of BLInspectionData) Implements IChecklistBasicBinding.GetInspectionDetails
        ' Inspection data for one schedule, read through a new Inspection.
        Return New Inspection().GetInspectionDetails(pScheduleID)
    End Function
    Public Function GetAllPIEntitiesNameAndNIF(searchText As String) As System.Collections.Generic.List(Of BLEntity) Implements IChecklistBasicBinding.GetAllPIEntitiesNameAndNIF
        ' Entities matched by name or NIF text.
        Return New BLEntity().GetAllPIEntitiesNameAndNIF(searchText)
    End Function

    Public Function GetNIFValid(ByVal NIF As String) As Boolean Implements IChecklistBasicBinding.GetNIFValid

    End Function

    Public Function GetAllPIServiceTypes(ByVal enterpriseId As Integer) As System.Collections.Generic.List(Of BLPIServiceTypes) Implements IChecklistBasicBinding.GetAllPIServiceTypes
        ' Shared read of the service types for one enterprise.
        Return BLPIServiceTypes.GetAllPIServiceTypes(enterpriseId)
    End Function

    Public Function GetAllTitle() As System.Collections.Generic.List(Of BLTitle) Implements IChecklistBasicBinding.GetAllTitle
        ' Every title, read through a new BLTitle.
        Return New BLTitle().GetAllTitle
    End Function

    Public Function GetInspectionProjectObjectEntities(pProjectObjectID As Long) As System.Collections.Generic.List(Of BLInspectionData) Implements IChecklistBasicBinding.GetInspectionProjectObjectEntities
        Dim objQuickInspection As New QuickInspection()
        Return Nothing

    End Function

    ''' <summary>
    ''' Generate SPFT Certificated for an Inspection
    ''' </summary>
    ''' <param name="executionId"></param>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SPFTCertificate(ByVal executionId As Long, ByRef filePath As String) As Boolean Implements IChecklistBasicBinding.SPFTCertificate
        ' Generates one certificate. The message key from the business call stays in a local
        ' variable, so clients that need it, or need to pass a login user, use
        ' SPFTCertificateGeneration instead.
        Try
            Dim objReportGeneration As New CHReports.ReportGeneration()
            Dim messageKey As String = String.Empty
            Return objReportGeneration.SPFTCertificate(executionId, filePath, messageKey)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' Known faults are rethrown unchanged. Other exceptions are wrapped with
            ' "SPFTCertificateGeneration" as context.
            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "SPFTCertificateGeneration")

        End Try
    End Function

    ''' <summary>
    ''' Generate SPFT Certificated for Multiple Inspections
    ''' </summary>
    ''' <param name="lstCertificates"></param>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SPFTCertificatesGeneration(lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean Implements IChecklistBasicBinding.SPFTCertificatesGeneration
        ' Batch version. strMessage is passed ByRef, and loginUserId is Nothing when omitted; both
        ' go to SPFTCertificates. filePath comes back by reference.
        Try
            Dim objReportGeneration As New CHReports.ReportGeneration()
            Return objReportGeneration.SPFTCertificates(lstCertificates, filePath, strMessage, loginUserId)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' Same fault handling and context text as SPFTCertificate.
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SPFTCertificateGeneration")
        End Try
    End Function


    ''' <summary>
    ''' Generate SPFT Certificate for an Inspection 
    ''' </summary>
    ''' <param name="executionId"></param>
    ''' <param name="filePath"></param>
    ''' <param name="messageKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SPFTCertificateGeneration(ByVal executionId As Long, ByRef filePath As String, ByRef messageKey As String, Optional ByVal loginUserId As Integer? = Nothing) As Boolean Implements IChecklistBasicBinding.SPFTCertificateGeneration
        ' Single certificate that exposes messageKey and forwards the optional login user. The
        ' fault handling is the same as in SPFTCertificate.
        Try
            Dim objReportGeneration As New CHReports.ReportGeneration()
            Return objReportGeneration.SPFTCertificate(executionId, filePath, messageKey, loginUserId)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SPFTCertificateGeneration")
        End Try
    End Function

    Public Function CertificateSignatureApprove(lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, isEnabledSignature As Boolean) As Long Implements IChecklistBasicBinding.CertificateSignatureApprove
        Dim objCertificate As New BLCertificateGeneration()
        ' Approves a batch of certificates. Certificates whose signature failed are reported
        ' through signatureFailedCertificates.
        Return objCertificate.CertificateSignatureApprove(lstCertificate, messageKey, signatureFailedCertificates, isEnabledSignature)
    End Function
    ''' <summary>
    ''' Approves SPFT Certificate for the Inspection
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="employeeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SPFTCertificateApprove(scheduleId As Long, employeeId As Integer, ByRef messageKey As String, isEnabledSignature As Boolean) As Boolean Implements IChecklistBasicBinding.SPFTCertificateApprove
        ' Both Catch blocks rethrow. Unlike the other certificate methods, no PIException wrapping
        ' happens here, so errors reach WCF as they are.
        Try
            Dim objReportGeneration As New CHReports.ReportGeneration()

            Return objReportGeneration.SPFTCertificateApprove(scheduleId, employeeId, messageKey, isEnabledSignature)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Send Certificate via email
    ''' </summary>
    ''' <param name="lstCertificate"></param>
    ''' <param name="Client_Id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SendCertificateEmail(lstCertificate As List(Of BLCertificateGeneration), Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean Implements IChecklistBasicBinding.SendCertificateEmail
        Dim objEmail As New EmailBusiness()
        ' Client_Id and languageId default to 0 when the client omits them.
        Return objEmail.SendCertificateEmail(lstCertificate, Client_Id, languageId)
    End Function

    ''' <summary>
    ''' Generates a PDF report for the schedule, sending zeros and an empty string for the other
    ''' options. Only pScheduleID and ErrorCode take part in the call, and the generated id stays in
    ''' a local variable. Faults follow the usual pattern, with "GetReportGeneratedUrl" as context.
    ''' </summary>
    Public Function GetReportGeneratedUrl(pProjectObjectID As Long, pScheduleID As Long, ByRef ErrorCode As String) As String Implements IChecklistBasicBinding.GetReportGeneratedUrl
        Try
            Dim objPIBLProcessosInspection As New BLProcessosInspection()
            Dim objReportGeneration As New BLReportGeneration()
            Dim ReportGeneratedId As Long = 0
            Return objReportGeneration.GenerateReport(pScheduleID, 0, 0, 0, ErrorCode, ReportGeneratedId, "PDF", "", 0, 0, False)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetReportGeneratedUrl")
        End Try
    End Function

    Public Function GenerateTicket(executionId As Long, strfilepath As String) As String Implements IChecklistBasicBinding.GenerateTicket
        Dim objBLSHIFTReportGeneration As New SPFTReportGeneration()
        ' Besides the execution id and file path, the ticket call receives 0, 0 and Nothing for
        ' its other arguments.
        Return objBLSHIFTReportGeneration.GenerateTicket(executionId, 0, strfilepath, 0, Nothing)

    End Function
    Public Function GetDeActiveCheckList(pServiceTypeId As Long, Optional pParentID As Long = 0) As BLLookupItems Implements IChecklistBasicBinding.GetDeActiveCheckList
        ' pParentID defaults to 0 when omitted.
        Return New BLLookupItems().GetDeActiveCheckList(pServiceTypeId, pParentID)

    End Function
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function GenerateSPFTReprot(executionId As Long) As SPFTReportGeneration Implements IChecklistBasicBinding.GenerateSPFTReprot
        ' Builds the report object for an execution, with 0 as the second argument.
        Return New SPFTReportGeneration().GenerateSPFTReprot(executionId, 0)
    End Function

    Public Function GetAllEstablishmentByNameAndNIF(searchText As String) As System.Collections.Generic.List(Of BLEstablishment) Implements IChecklistBasicBinding.GetAllEstablishmentByNameAndNIF
        ' Establishments matched by name or NIF text.
        Return New BLEstablishment().GetAllEstablishmentByNameAndNIF(searchText)
    End Function

    Public Function IsExecutionApproved(ExecutionId As Integer) As Boolean Implements IChecklistBasicBinding.IsExecutionApproved
        ' Asks CHReports whether the execution has been approved.
        Return New CHReports.ReportGeneration().IsExecutionApproved(ExecutionId)
    End Function

    ''' <summary>
    ''' The business call takes the schedule id, the execution id and then the technician id, while
    ''' this method takes technicoId first. Keep the reordering when editing either side. strurl
    ''' comes back ByRef.
    ''' </summary>
    Public Function GenerateSPFTCertificate(technicoId As Integer, pScheduleID As Integer, pExecutionid As Integer, ByRef strurl As String) As Boolean Implements IChecklistBasicBinding.GenerateSPFTCertificate
        Try
            Dim objPIBLProcessosInspection As New BLProcessosInspection()
            Return objPIBLProcessosInspection.GenerateSPFTCertificate(pScheduleID, pExecutionid, technicoId, strurl)

        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' Known faults are rethrown unchanged. Other exceptions are wrapped with
            ' "GenerateSPFTCertificate" as context.
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GenerateSPFTCertificate")
        End Try
    End Function

    Public Function GetPIServcieType(ByVal PIServiceTypeId As Long) As System.Collections.Generic.List(Of BLPIServiceTypes) Implements IChecklistBasicBinding.GetPIServcieType
        ' Shared read of one service type, returned as a list.
        Return BLPIServiceTypes.GetPIServiceType(PIServiceTypeId)
    End Function

    Public Function GetDefaultProduct() As BLPIServiceTypes Implements IChecklistBasicBinding.GetDefaultProduct
        ' Returns the default product record.
        Return New BLPIServiceTypes().GetDefaultProduct()
    End Function

    Public Function CertificatePrintingDownload(strFiles As String(), printwithDuplicate As Boolean) As String Implements IChecklistBasicBinding.CertificatePrintingDownload
        ' There is no separate WebFaultException catch here, so every exception, including one
        ' that is already a fault, is wrapped by PIException.
        Try
            Return New SPFTReportGeneration().CertificatePrintingDownload(strFiles, printwithDuplicate)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CertificatePrintingDownload")
        End Try
    End Function

    Public Function GetProjectDefaultValues() As System.Collections.Generic.List(Of BLProjectDefaultValues) Implements IChecklistBasicBinding.GetProjectDefaultValues
        ' Always a one-item list holding the default values returned by GetDefaultValues.
        Dim objBLDefault As New BLProjectDefaultValues()
        Dim lstData As List(Of BLProjectDefaultValues) = New List(Of BLProjectDefaultValues)()
        lstData.Add(objBLDefault.GetDefaultValues())
        Return lstData
    End Function

    Public Function GetLookUpWindowData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByRef lookupType As Integer, filterDescription As String, Optional countryId As Long = 0, Optional entityId As Long = 0) As System.Collections.Generic.List(Of LookupWindow) Implements IChecklistBasicBinding.GetLookUpWindowData
        Dim objLookup As New LookupWindow()
        ' lookupType is ByRef, so the business call can change it. countryId and entityId default
        ' to 0.
        Dim lstWindowData As List(Of LookupWindow) = objLookup.GetLookUpWindowData(pageIndex, pageSize, recordCount, filterCondition, lookupType, filterDescription, countryId, entityId)
        Return lstWindowData
    End Function

    <Obsolete("This method is obsolete, it has been moved to JSON Service")>
    Public Function GetOfflineEntities() As System.Collections.Generic.List(Of LookupWindow) Implements IChecklistBasicBinding.GetOfflineEntities
        ' Reads the offline entity list through a new LookupWindow.
        Return New LookupWindow().GetOfflineEntities()
    End Function

    Public Function GetInspectorPayment(TransactionId As Integer) As BLTransaction Implements IChecklistBasicBinding.GetInspectorPayment
        ' One transaction by id.
        Return New BLTransaction().GetTransactionById(TransactionId)
    End Function

    Public Function DeleteInspectorPayment(TransactionId As Integer, ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.DeleteInspectorPayment
        ' messageKey reports the outcome of the deletion.
        Return New BLTransaction().DeletePayment(TransactionId, messageKey)
    End Function

    Public Function UpdateInspectorCashPayment(transactionData As BLTransaction, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Long Implements IChecklistBasicBinding.UpdateInspectorCashPayment
        Try
            ' Both Catch blocks rethrow unchanged, so no PIException wrapping happens here.
            Return New BLTransaction().UpdateInspectorCashPayment(transactionData, lstSelectedTransactionIds, messageKey)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function AllocateInspectorExcessPayment(employeeId As Integer, lstSelectedTransactionIds As List(Of Long), ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.AllocateInspectorExcessPayment
        Try
            ' As in CertificatePrintingDownload, every exception is wrapped by PIException,
            ' including faults.
            Return New BLTransaction().AllocateInspectorExcessPayment(employeeId, lstSelectedTransactionIds, messageKey)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AllocateInspectorExcessPayment")
        End Try
    End Function

    Public Function UpdateInspectorCreditPayment(lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.UpdateInspectorCreditPayment
        ' Marks the listed transactions as credit payments. messageKey reports the outcome.
        Return New BLTransaction().UpdateInspectorCreditPayment(lstTransactionId, messageKey)
    End Function

    Public Function UpdateCreditInvoicePayment(loginuserId As Integer, technicianId As Long, lstTransactionId As List(Of Long), ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.UpdateCreditInvoicePayment
        ' The signed-in user and the technician are passed together with the transaction ids.
        Return New BLTransaction().UpdateCreditInvoicePayment(loginuserId, technicianId, lstTransactionId, messageKey)
    End Function

    Public Function GetInsectionBalance(scheduleId As Long, entityId As Long) As Decimal Implements IChecklistBasicBinding.GetInsectionBalance
        ' Balance for a schedule and entity pair.
        Return New BLTransaction().GetInsectionBalance(scheduleId, entityId)
    End Function

    Public Function GetInspectorCashBalance(employeeId As Long, transactionId As Long) As Decimal Implements IChecklistBasicBinding.GetInspectorCashBalance
        ' Cash balance for an employee, relative to one transaction id.
        Return New BLTransaction().GetInspectorCashBalance(employeeId, transactionId)
    End Function

    Public Function GetScheduleIdByScheduleCode(scheduleCode As String, employeeId As Long) As Long Implements IChecklistBasicBinding.GetScheduleIdByScheduleCode
        ' Resolves a schedule code to its id for the given employee.
        Return New BLAgendamentor().GetScheduleIdByScheduleCode(scheduleCode, employeeId)
    End Function

    Public Function GetEmployeeDefaultId(UserId As Integer) As Integer Implements IChecklistBasicBinding.GetEmployeeDefaultId
        ' Default employee id for a user.
        Return New BLEmployeeBasics().GetEmployeeDefaultId(UserId)
    End Function

    Public Function GetDocumentHeaderByInspectionId(scheduleId As Long) As BLDocumentHeader Implements IChecklistBasicBinding.GetDocumentHeaderByInspectionId
        ' Document header of one inspection schedule.
        Return New BLDocumentHeader().GetDocumentHeaderByInspectionId(scheduleId)
    End Function

    Public Function GetTemplateUsers(ByVal templateId As Long, productId As Integer) As System.Collections.Generic.List(Of BLLookupItems) Implements IChecklistBasicBinding.GetTemplateUsers
        ' Users of a template within a product.
        Return New BLLookupItems().GetTemplateUsers(templateId, productId)
    End Function

    Public Function GetPortalUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal userType As Integer, searchText As String) As System.Collections.Generic.List(Of BLExternalUser) Implements IChecklistBasicBinding.GetPortalUsers
        Try
            ' Paged portal users. recordCount comes back ByRef, and errors follow the usual fault
            ' pattern with "GetPortalUsers" as context.
            Return New BLExternalUser().GetPortalUsers(pageIndex, pageSize, recordCount, userType, searchText)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPortalUsers")
        End Try
    End Function

    Public Function CertificateGenerationBatch(loginUserId As Integer, lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean Implements IChecklistBasicBinding.CertificateGenerationBatch
        Try
            Dim objCertificateGeneration As New BLCertificateGeneration()
            ' Batch generation for the signed-in user. strMessage is passed ByRef, and other
            ' exceptions are wrapped with "CertificateGenerationBatch" as context.
            Return objCertificateGeneration.CertificateGenerationBatch(loginUserId, lstCertificates, strMessage)

        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "CertificateGenerationBatch")

        End Try
    End Function

    Public Function CertificateSignatureApprovedBatch(loginUserId As Integer, lstCertificate As List(Of BLCertificateGeneration), isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean Implements IChecklistBasicBinding.CertificateSignatureApprovedBatch
        Dim objCertificate As New BLCertificateGeneration()
        ' Batch approval with a signature switch. messageKey reports the outcome.
        Return objCertificate.CertificateSignatureApprovedBatch(loginUserId, lstCertificate, isEnabledSignature, messageKey)
    End Function

    Public Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs() As String, isEmail As Boolean, printWithDuplicate As Boolean) As String Implements IChecklistBasicBinding.CertificatePrintOrEmailByJobProcess
        Dim objCertificate As New BLCertificateGeneration()
        ' One call both prints and emails, depending on isEmail. scheduleIDs arrive as strings and
        ' are passed unchanged.
        Return objCertificate.CertificatePrintOrEmailByJobProcess(userID, productId, scheduleIDs, isEmail, printWithDuplicate)
    End Function
End Class
