Imports System.ServiceModel.Activation
Imports System.ServiceModel
Imports TELTATRA.Business
Imports TELTATRA.ServiceContract
Imports PI.Business
Imports System.ServiceModel.Web
Imports TaskManager
Imports PI.Entity
Imports PI.TranslationLayer
Imports Newtonsoft.Json


<ServiceBehavior()>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Partial Public Class ProInspectorJson
    Implements IProInspectorJson
    ''' <summary>
    ''' LoginToken is public and no member shown here reads or writes it; the value sent to clients
    ''' comes from UserToken.
    ''' </summary>
    Public LoginToken As String
    ''' <summary>
    ''' UserToken is written only by GetValidEmployeeDetail. Each login replaces it with a new GUID
    ''' string, and that same value is saved through BLServiceToken and copied onto the first
    ''' returned employee.
    ''' </summary>
    Dim UserToken As String = String.Empty

#Region "User"
    ''' <summary>
    ''' Handles the login call. It issues a token, checks the app version, loads the employee,
    ''' registers the device and records notification and login details. The employee list comes
    ''' back empty when the credentials match no one or when errorCode is negative.
    ''' </summary>
    Public Function GetValidEmployeeDetail(ByVal uname As String, ByVal password As String, ByVal deviceId As String, ByVal deviceFamily As String, ByVal appVersion As String, ByVal errorCode As String) As List(Of BLEmployeeBasics) Implements IProInspectorJson.GetValidEmployeeDetail
        ' WebFaultException(Of ExceptionContainer) is caught first and rethrown, so faults that
        ' already have the service shape reach the client unchanged. Any other exception is
        ' wrapped by PIException and tagged with this method's name.
        Try


            Dim objEmployee As BLEmployeeBasics = New BLEmployeeBasics()
            Dim objValidEmployeeList As New List(Of BLEmployeeBasics)()

            Dim TechnicianDeviceId As String = String.Empty
            Dim strServerip As String = String.Empty
            Dim strClientBrowser As String = String.Empty

            ' A fresh GUID is made on every call, even a failing one, so two logins never share a
            ' token. Because a GUID string is never empty, the third test in the next condition
            ' always holds.
            Dim uid As guid = guid.NewGuid
            UserToken = Convert.ToString(uid)
            ' The token is stored only when both username and password are non-empty. With a blank
            ' credential this step is skipped, but the rest of the method still runs.
            If (Not String.IsNullOrEmpty(uname)) AndAlso (Not String.IsNullOrEmpty(password)) AndAlso (Not String.IsNullOrEmpty(UserToken)) Then
                Dim objBLServiceToken As New BLServiceToken
                ' The user agent is lowercased and kept with the caller's address. Both values are
                ' written to the login log at the end, and the address is also saved with the
                ' token.
                strClientBrowser = System.Web.HttpContext.Current.Request.UserAgent.ToString().ToLower()
                strServerip = System.Web.HttpContext.Current.Request.UserHostAddress
                ' If the token cannot be saved, the method returns Nothing instead of a list,
                ' before any version check, device registration or logging. Callers must handle
                ' both Nothing and an empty list.
                If Not objBLServiceToken.SaveServiceToken(uname, password, UserToken, strServerip) Then
                    Return Nothing
                End If
            End If
            Dim bLVersionManagement = New Business.BLVersionManagement()
            ' The version check runs before the employee lookup. Any exception it raises leaves
            ' through the catch blocks below, so the login stops before the device is registered.
            bLVersionManagement.ValidateVersion(appVersion, "")

            ' The third argument is a literal 0. Only the first element of the result is used
            ' later, for the employee id, the token and the login log.
            objValidEmployeeList = objEmployee.GetValidEmployeeDetail(uname, password, 0)

            ' deviceId can carry two ids joined by "#". For example, "abc#xyz" sets deviceId to
            ' "abc" and TechnicianDeviceId to "xyz". With no "#", the split gives one element,
            ' deviceId stays whole and TechnicianDeviceId stays empty.
            Dim idArray() As String = deviceId.Split("#")
            If idArray.Length > 1 Then
                deviceId = idArray(0)
                TechnicianDeviceId = idArray(1)
            End If
            ' The id is nullable so a failed lookup can still register the device with no employee
            ' attached.
            Dim EmployeeID As Long? = Nothing
            If objValidEmployeeList.Count > 0 Then
                EmployeeID = objValidEmployeeList(0).dbEmployeeId
                ' The token generated above is placed on the returned record. This is how the
                ' client learns its token value.
                objValidEmployeeList(0).UserToken = Me.UserToken
                ' The activity log always uses DeviceType.Ipad, whatever deviceFamily says.
                ' deviceFamily only changes the text of the log entry.
                PI.Logging.BLLogging.InsertLogging(EmployeeID.Value, BaseBusiness.GetCurrentDateTime(Nothing, Nothing), PI.Logging.BLLogging.DeviceType.Ipad, deviceFamily + " Login", "Login : " + uname)
            End If
            Dim deviceBus As New Device()
            ' Registration runs whether or not an employee was found, and before the errorCode
            ' check. A device is therefore recorded even for rejected logins.
            deviceBus.Register(deviceId, deviceFamily, EmployeeID, TechnicianDeviceId, errorCode, appVersion)
            If EmployeeID.HasValue Then
                Dim bLNotifications As New BLNotifications
                ' The notification target is updated only for a known employee who also sent a
                ' second id after "#".
                If (Not TechnicianDeviceId = String.Empty) Then
                    bLNotifications.UpdateDeviceIdforNotification(EmployeeID.Value, TechnicianDeviceId)
                End If
            End If

            ' errorCode is a String compared with a number, so VB converts it to a numeric value.
            ' For example, "-1" clears the list and "0" leaves it as it is. The clearing happens
            ' after device registration and activity logging, so those records remain.
            If errorCode < 0 Then
                objValidEmployeeList = New List(Of BLEmployeeBasics)()
            End If

            ' The login log is written only when a record survives both the lookup and the
            ' errorCode check. It uses the lowercased user agent and the caller address captured
            ' earlier, which stay empty when the token step was skipped.
            If objValidEmployeeList.Count > 0 Then
                Dim currentEmployeeId As Int32 = objValidEmployeeList(0).dbEmployeeId
                Dim BLUsers As New BLUsers()
                BLUsers.InsertLoginLog(objValidEmployeeList(0).dbUserName, objValidEmployeeList(0).dbEmployeeId, strClientBrowser, strServerip)
            End If
            Return objValidEmployeeList

        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetValidEmployeeDetail")
        End Try
    End Function

#End Region


#Region "Task Manager"
    ''' <summary>
    ''' This method is used to fetch project list with paging in the Technician
    ''' </summary>
    Public Function GetScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements IProInspectorJson.GetScheduledProjectsWithPaging
        ' Each contract method below first calls IsValidateUserWithToken. When it returns False,
        ' an "Authentication Failed" fault named after the method is thrown. This method has no
        ' Try block, so business-layer exceptions propagate unwrapped.
        If IsValidateUserWithToken() Then
            Dim objBLAgendamentor As New BLAgendamentor()
            ' Closed inspections are always included (True), and status and project id are fixed
            ' at 0. RecordCount is ByRef and passed straight through, so the total is whatever the
            ' business layer sets.
            Return objBLAgendamentor.GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, True, 0, productId, AllInspection, 0)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetScheduledProjectsWithPaging")
        End If
    End Function


    Public Function GetScheduledProjectsUsingObjectCode(ByVal userId As Integer, code As String, statusId As Integer, ByVal searchText As String, dateFrom As DateTime, dateTo As DateTime, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements IProInspectorJson.GetScheduledProjectsUsingObjectCode
        If IsValidateUserWithToken() Then
            Dim objBLAgendamentor As New BLAgendamentor()
            Return objBLAgendamentor.GetScheduledProjectsUsingObjectCode(userId, code, statusId, searchText, dateFrom, dateTo, startIndex, PageSize, RecordCount, AllInspection)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetScheduledProjectsUsingObjectCode")
        End If
    End Function

    ''' <summary>
    ''' Unlike its neighbours, this method returns its result as text. JsonConvert serializes the
    ''' business object, and the client gets that JSON string rather than a contract object.
    ''' </summary>
    Public Function GetProjectListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Int64, ByVal strCommonFilter As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal statusFieldId As Integer, ByVal productId As Integer, ByVal isShowClosedInspection As Integer, ByVal isShowCancledInspection As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As String Implements IProInspectorJson.GetProjectListPagingData
        ' The Try block here covers the authentication failure too. The fault thrown in the Else
        ' branch is a WebFaultException and passes through the first Catch unchanged.
        Try
            If IsValidateUserWithToken() Then
                Dim objBLDynamicMobileList As New BLDynamicMobileList()
                Dim objDashboardInspectionlist As DashboardInspectionlist = objBLDynamicMobileList.GetProjectListPagingData(clientId, languageId, verticalId, userId, strCommonFilter, fromDate, toDate, statusFieldId, productId, isShowClosedInspection, isShowCancledInspection, pageIndex, pageSize, recordCount)
                Dim jsonString As String = JsonConvert.SerializeObject(objDashboardInspectionlist)
                Return jsonString
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetProjectListPagingData")
            End If
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectListPagingData")
        End Try
    End Function

    ''' <summary>
    ''' This variant shares the business call with GetScheduledProjectsWithPaging but exposes
    ''' status, project id and the closed-inspections switch.
    ''' </summary>
    Public Function GetScheduledProjectsWithPagingOnStatus(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Short, ID_status As Integer, productId As Integer, ByVal AllInspection As Integer, ByVal projectId As Integer) As List(Of ScheduledProjects) Implements IProInspectorJson.GetScheduledProjectsWithPagingOnStatus
        If IsValidateUserWithToken() Then
            Dim objBLAgendamentor As New BLAgendamentor()
            ' Convert.ToBoolean on the Short maps 0 to False and any other value to True. For
            ' example, 1 and -1 both include closed inspections.
            Return objBLAgendamentor.GetScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText, System.Convert.ToBoolean(IsShowClosedInspection), ID_status, productId, AllInspection, projectId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetScheduledProjectsWithPagingOnStatus")
        End If
    End Function

    Public Function GetGroupUsersScheduledListWithPaging(ByVal technicianId As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, startIndex As Integer, PageSize As Integer, ByVal searchText As String, ByVal IsShowClosedInspection As Short, ByVal inspectionStatusId As Integer, ByVal filterTechnicianId As Integer, ByRef RecordCount As Integer, ByVal productId As Integer, ByVal AllInspection As Integer) As List(Of ScheduledProjects) Implements IProInspectorJson.GetGroupUsersScheduledListWithPaging
        If IsValidateUserWithToken() Then
            Dim objBLAgendamentor As New BLAgendamentor()
            ' IsShowClosedInspection goes through the same Short-to-Boolean mapping (0 is False,
            ' anything else True). filterTechnicianId is passed through alongside the caller's
            ' technicianId.
            Return objBLAgendamentor.GetGroupUsersScheduledListWithPaging(technicianId, entityName, dateFrom, dateTo, startIndex, PageSize, searchText, System.Convert.ToBoolean(IsShowClosedInspection), inspectionStatusId, filterTechnicianId, RecordCount, productId, AllInspection)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetGroupUsersScheduledListWithPaging")
        End If
    End Function

    Public Function GetUnScheduledProjectsWithPaging(ByVal technicianID As Integer, ByVal entityName As String, ByVal dateFrom As Date, ByVal dateTo As Date, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer, ByVal searchText As String) As List(Of ScheduledProjects) Implements IProInspectorJson.GetUnScheduledProjectsWithPaging
        If IsValidateUserWithToken() Then
            Dim objBLAgendamentor As New BLAgendamentor()
            ' Of the four schedule listings, only this one has no product, status or
            ' all-inspection filter.
            Return objBLAgendamentor.GetUnScheduledProjectsWithPaging(technicianID, entityName, dateFrom, dateTo, startIndex, PageSize, RecordCount, searchText)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetUnScheduledProjectsWithPaging")
        End If
    End Function

    Public Function GetAllPostalCode(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of PostalcodeIpad) Implements IProInspectorJson.GetAllPostalCode
        If IsValidateUserWithToken() Then
            Dim objBLPostalCode As New BLPostalCode()
            ' existingRecordCount and pageSize are passed through unchanged, and dataCount is
            ' ByRef, so the total count is whatever GetAllDDPostalCode writes.
            Return objBLPostalCode.GetAllDDPostalCode(searchText, existingRecordCount, pageSize, dataCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetAllPostalCode")
        End If
    End Function

    ''' <summary>
    ''' The business layer fills recordCount, declared Long here, through ByRef. Page size comes
    ''' before start index in both the contract and the call.
    ''' </summary>
    Public Function GetChecklistConfigurations(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig) Implements IProInspectorJson.GetChecklistConfigurations
        If IsValidateUserWithToken() Then
            Dim objBlCheckListConfig As New BLCheckListConfig
            Return objBlCheckListConfig.GetChecklistConfigurations(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetChecklistConfigurations")
        End If
    End Function
    ''' <summary>
    ''' Same arguments and count handling as GetChecklistConfigurations, but it calls the Lite
    ''' business method.
    ''' </summary>
    Public Function GetChecklistConfigurationsLite(ByVal checklistId As Integer, ByVal pAgendaMendorId As Integer, ByVal pageSize As Integer, ByVal startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig) Implements IProInspectorJson.GetChecklistConfigurationsLite
        If IsValidateUserWithToken() Then
            Dim objBlCheckListConfig As New BLCheckListConfig
            Return objBlCheckListConfig.GetChecklistConfigurationsLite(checklistId, pAgendaMendorId, pageSize, startIndex, recordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetChecklistConfigurationsLite")
        End If
    End Function

    ''' <summary>
    ''' This endpoint has no ByRef count, so callers learn nothing about the total size from this
    ''' call alone.
    ''' </summary>
    Public Function GetQuestionAnswers_Paging(ByVal pCheckListID As Int64, ByVal pAgendamentoId As Integer, ByVal pageSize As Integer, ByVal pStartIndex As Integer) As List(Of BLSimpleExecution) Implements IProInspectorJson.GetQuestionAnswers_Paging
        If IsValidateUserWithToken() Then
            Dim objBlSimpleExecution As New BLSimpleExecution
            Return objBlSimpleExecution.GetQuestionAnswers_Paging(pCheckListID, pAgendamentoId, pageSize, pStartIndex)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetQuestionAnswers_Paging")
        End If
    End Function

    Public Function GetExecutionDetailsdata(ByVal executionDetailsId As Int64) As BLCheckListExecutionDetails Implements IProInspectorJson.GetExecutionDetailsdata
        If IsValidateUserWithToken() Then
            Dim objCheckListExecution As BLCheckListExecutionDetails = New BLCheckListExecutionDetails()
            ' An instance method on a new, empty BLCheckListExecutionDetails does the lookup by
            ' id.
            Return objCheckListExecution.GetExecutionDetailsdata(executionDetailsId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetExecutionDetailsdata")
        End If
    End Function


    Public Function GetCascadingValuesByExecutionID(ByVal executionDetailsId As Int64) As String Implements IProInspectorJson.GetCascadingValuesByExecutionID

        If IsValidateUserWithToken() Then
            Dim objCheckListExecution As BLCheckListExecutionDetails = New BLCheckListExecutionDetails()
            ' The cascading values come back as one string, exactly as the business layer produces
            ' them.
            Return objCheckListExecution.GetCascadingValuesByExecutionID(executionDetailsId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetCascadingValuesByExecutionID")
        End If
    End Function

    Public Function GetExecutionDetailsList(ByVal p_intCheckListConfiqId As Int64, ByVal p_intCheckListID As Int64, ByVal p_intExecutionDetailsId As Int64, ByVal p_intExecutionId As Int64, ByVal p_intAgendamentorId As Integer, ByVal p_intProjectID As Integer, ByVal p_intProjectServiceID As Integer) As List(Of BLCheckListExecutionDetails) Implements IProInspectorJson.GetExecutionDetailsList

        If IsValidateUserWithToken() Then
            ' This calls the seven-argument shared overload of GetExecutionDetailsdata, not the
            ' instance method used by GetExecutionDetailsdata above. All seven ids go through
            ' unchanged.
            Return BLCheckListExecutionDetails.GetExecutionDetailsdata(p_intCheckListConfiqId, p_intCheckListID, p_intExecutionDetailsId, p_intExecutionId, p_intAgendamentorId, p_intProjectID, p_intProjectServiceID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetExecutionDetailsList")
        End If
    End Function

    ''' <summary>
    ''' The results come back through the ByRef pConfigurationScale and pExecutionScale, which
    ''' GetScoreValues fills. The function's own return value is always an empty string. Only
    ''' pAgendamentorId is passed to the score calculation.
    ''' </summary>
    Public Function GetScaleValues(ByVal pServiceID As Double, pAgendamentorId As Double, ByRef pConfigurationScale As Long, ByRef pExecutionScale As Long) As String Implements IProInspectorJson.GetScaleValues
        If IsValidateUserWithToken() Then
            Dim objBsoreCalculation As BLInspectionsScoreCalculation = New BLInspectionsScoreCalculation
            ' GetScoreValues also produces a question total through this local, but it is not
            ' returned to the caller.
            Dim pTotalQuestions As Double = Nothing
            objBsoreCalculation.GetScoreValues(pAgendamentorId, pConfigurationScale, pExecutionScale, pTotalQuestions)
            Return String.Empty
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetScaleValues")
        End If
    End Function

    Public Function InsertTableData(ByVal listTableData As List(Of BLCheckListExeObservation), ByVal executionDetailId As Long) As Boolean Implements IProInspectorJson.InsertTableData
        If IsValidateUserWithToken() Then
            Dim objBlCheckListExeObservation As BLCheckListExeObservation = New BLCheckListExeObservation()
            Dim listTableDataFromDB As New List(Of BLCheckListExeObservation)
            listTableDataFromDB = objBlCheckListExeObservation.GetCheckListExecutionObservationData(executionDetailId, 0)
            ' This collects observation texts present in the request but absent from stored data,
            ' comparing case-insensitively. For example, "Crack" in the request matches a stored
            ' "crack".
            Dim listDiffrence = listTableData.Select(Of String)(Function(a) a.dbObservationText).AsEnumerable.Except((listTableDataFromDB.Select(Of String)(Function(a) a.dbObservationText).AsEnumerable), System.StringComparer.OrdinalIgnoreCase).ToList()
            ' The full request list is inserted for the execution detail, not only the differing
            ' texts.
            Return objBlCheckListExeObservation.InsertCheckListExecutionObservationDetails(listTableData, executionDetailId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "InsertTableData")
        End If
    End Function

    Public Function GetTableColumns(ByVal checklistConfigurationId As Int64) As List(Of BLCheckListExeObservation) Implements IProInspectorJson.GetTableColumns
        If IsValidateUserWithToken() Then
            Dim objBlCheckListExeObservation As BLCheckListExeObservation = New BLCheckListExeObservation()
            ' The second argument to GetObservationColumns is Nothing, so columns are fetched by
            ' configuration id alone.
            Return objBlCheckListExeObservation.GetObservationColumns(checklistConfigurationId, Nothing)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTableColumns")
        End If
    End Function

    Public Function GetTableData(ByVal IDCheckListExecutionDetails As Int64) As List(Of BLCheckListExeObservation) Implements IProInspectorJson.GetTableData
        If IsValidateUserWithToken() Then
            Dim objBlCheckListExeObservation As BLCheckListExeObservation = New BLCheckListExeObservation()
            ' The second argument 0 matches the value InsertTableData uses when reading stored
            ' rows for comparison.
            Return objBlCheckListExeObservation.GetCheckListExecutionObservationData(IDCheckListExecutionDetails, 0)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTableData")
        End If
    End Function

    Public Function DeleteTableData_row(ByVal executionDetailsId As Int64, ByVal rowNumber As Int64) As Boolean Implements IProInspectorJson.DeleteTableData_row
        If IsValidateUserWithToken() Then
            Dim objBlCheckListExeObservation As New BLCheckListExeObservation()
            ' This and DeleteTableDataByRow take the same arguments but call different business
            ' methods (DeleteTableData_row versus DeleteServiceExecutionObservation).
            Return objBlCheckListExeObservation.DeleteTableData_row(executionDetailsId, rowNumber)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteTableData_row")
        End If
    End Function

    Public Function DeleteTableDataByRow(ByVal executionDetailsId As Int64, ByVal rowNumber As Int64) As Boolean Implements IProInspectorJson.DeleteTableDataByRow
        If IsValidateUserWithToken() Then
            Dim objBlCheckListExeObservation As BLCheckListExeObservation = New BLCheckListExeObservation
            ' Both outcomes, the Boolean result or an exception, come straight from
            ' DeleteServiceExecutionObservation without wrapping.
            Return objBlCheckListExeObservation.DeleteServiceExecutionObservation(executionDetailsId, rowNumber)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteTableDataByRow")
        End If
    End Function

    Public Function GetInspectionDetails(ByVal pScheduleID As Long) As List(Of BLInspectionData) Implements ServiceContract.IProInspectorJson.GetInspectionDetails
        If IsValidateUserWithToken() Then
            Dim objInspection As New Inspection
            ' The schedule id is passed to a new Inspection instance, and its list is returned as
            ' is.
            Return objInspection.GetInspectionDetails(pScheduleID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionDetails")
        End If
    End Function
    Public Function GetExecutionDetailsByScheduleID(ByVal p_AgendamentorID As Long) As List(Of BLCheckListExecutionDetails) Implements ServiceContract.IProInspectorJson.GetExecutionDetailsByScheduleID
        If IsValidateUserWithToken() Then
            ' Shared method. The schedule id here is a Long, while the paging methods use Integer
            ' ids.
            Return BLCheckListExecutionDetails.GetExecutionDetailsByScheduleID(p_AgendamentorID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetExecutionDetailsByScheduleID")
        End If
    End Function

    Public Function GetExecutionDetails(ByVal lst_AgendamentorID As List(Of Long)) As List(Of ProjectsExecutionDetailsList) Implements ServiceContract.IProInspectorJson.GetExecutionDetails
        If IsValidateUserWithToken() Then
            ' Takes a list of schedule ids in one request and returns one
            ' ProjectsExecutionDetailsList per result the business layer produces.
            Return BLCheckListExecutionDetails.GetExecutionDetails(lst_AgendamentorID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetExecutionDetails")
        End If
    End Function

    ''' <summary>
    ''' Saves one checklist answer. checklistExecutionId and ErrorCode are ByRef and are handed to
    ''' the business layer to be set. Optional numeric defaults of Nothing become 0, and Scale
    ''' becomes 0D.
    ''' </summary>
    Public Function SaveExecution(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByVal Longitude As String, ByVal Lattitude As String, ByVal isOnline As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ByVal isDisagree As Boolean = False, Optional ByVal Scale As Decimal = Nothing, Optional ByVal NumericStepper As Boolean = False, Optional ByVal RepeatQuestionId As String = "", Optional ByVal RepeatOrder As Integer = Nothing, Optional ByVal alternateText As String = "", Optional ByVal ID_InternalTable As Long = Nothing, Optional ByVal FreeText As String = "", Optional ByVal RepeatLevelId As String = "", Optional ByVal RepeatLevelOrder As Integer = Nothing, Optional ByVal FormulaResultData As FormulaResultHeader = Nothing) As Int64 Implements IProInspectorJson.SaveExecution
        Try
            If IsValidateUserWithToken() Then
                Dim objBLCheckListExecution As BLCheckListExecution = New BLCheckListExecution()
                Dim objBLBPMDefinition As New PI.Business.BLBPMDefinition()
                If (Not String.IsNullOrEmpty(Observations)) Then
                    ' Restores ampersands the client sends percent-encoded. For example, "A %26 B"
                    ' becomes "A & B". Null or empty observations are left as they are.
                    Observations = Observations.Replace("%26", "&")
                End If
                Dim executionDetailsId As Long = Nothing
                Dim objBLCheckListExecutionDetails As New BLCheckListExecutionDetails()
                ' Stored observation rows for this schedule and configuration are loaded before
                ' the save.
                Dim executionObservationDataList As List(Of BLCheckListExecutionDetails) = BLCheckListExecutionDetails.GetExecutionObservationData(scheduleID, ID_PI_ChecklistConfiguration)

                ' The argument order differs from this method's own signature. Scale goes fourth,
                ' and the formula header id follows ErrorCode. Several business arguments are
                ' fixed at "", Nothing or 0. The returned Int64 is the business layer's result,
                ' used by SaveExecutionList as the execution detail id.
                Return objBLCheckListExecution.SaveExecution(scheduleID, userID, ID_PI_ChecklistConfiguration, Scale, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ErrorCode, ID_PI_FormulaResultsHeader, "", Longitude, Lattitude, checklistExecutionId, Nothing, Nothing, "", Nothing, isOnline, 0, RepeatQuestionId, RepeatOrder, isDisagree, NumericStepper, alternateText, ID_InternalTable, FreeText, RepeatLevelId, RepeatLevelOrder, FormulaResultData)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveExecution")
            End If
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveExecution")
        End Try
    End Function

    ''' <summary>
    ''' Saves answers in order through SaveExecution above. Each item therefore repeats the token
    ''' check, the "%26" decoding and the fault wrapping, and the list comes back with ids filled
    ''' in.
    ''' </summary>
    Public Function SaveExecutionList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements IProInspectorJson.SaveExecutionList
        If IsValidateUserWithToken() Then
            ' One variable serves every item. It is passed ByRef, so each call receives the
            ' execution id left by the previous item, and the first item starts from 0.
            Dim lngExecutionId As Int64 = Nothing
            For Each objExec As ExecutionDetailsList In lstEXEDList
                ' Nullable fields fall back to False or 0 through GetValueOrDefault. The literal
                ' Nothing passed for ErrorCode goes through a temporary, so the error code is not
                ' kept. isOnline is sent as 1.
                objExec.ExecutionDetailsId = SaveExecution(objExec.ScheduleId, userID, objExec.AnswerId, objExec.Observations, Nothing, 0, Nothing, objExec.dbLongitude, objExec.dbLatitude, 1, lngExecutionId, Nothing, objExec.IsDisagree.GetValueOrDefault(False), objExec.Scale.GetValueOrDefault(Nothing), objExec.NumericStepper.GetValueOrDefault(False), objExec.RepeatQuestionId, objExec.RepeatOrder.GetValueOrDefault(Nothing), objExec.AlternateText, objExec.ID_InternalTable.GetValueOrDefault(Nothing), objExec.FreeText, objExec.RepeatLevelId, objExec.RepeatLevelOrder.GetValueOrDefault(Nothing), objExec.FormulaResultData)
                ' The execution id is copied after the call, so each item records the value
                ' current once its own save finished.
                objExec.ExecutionId = lngExecutionId
            Next
            Return lstEXEDList
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveExecutionList")
        End If
    End Function

    ''' <summary>
    ''' Saves answers straight through BLCheckListExecution, without this class's SaveExecution
    ''' wrapper, and optionally saves a task per answer. The same execution-id variable is carried
    ''' ByRef across items.
    ''' </summary>
    Public Function SaveExecutionDetailsList(ByVal userID As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements IProInspectorJson.SaveExecutionDetailsList
        If IsValidateUserWithToken() Then
            Dim objBsTaskmanager As New TaskManager()
            Dim objBlCheckListExecution As New BLCheckListExecution()
            Dim objTaskManagerMaster = New TaskManagerMaster()
            Dim lngExecutionId As Int64 = Nothing
            Dim executionDetailsId As Int64 = Nothing
            For Each objExec As ExecutionDetailsList In lstEXEDList
                If (Not String.IsNullOrEmpty(objExec.Observations)) Then
                    ' The "%26" decoding is repeated here because this path does not go through
                    ' SaveExecution.
                    objExec.Observations = objExec.Observations.Replace("%26", "&")
                End If
                ' Only schedule, user, answer, observations and repeat fields come from the item.
                ' Risk factor, coordinates, scale and the remaining options are fixed at 0, "",
                ' False or Nothing, and the online flag is 1.
                executionDetailsId = objBlCheckListExecution.SaveExecution(objExec.ScheduleId, userID, objExec.AnswerId, Nothing, objExec.Observations, 0, 0, 0, 0, "", "", "", lngExecutionId, 0, 0, "", 0, 1, 0, objExec.RepeatQuestionId, objExec.RepeatOrder, False, False, "", 0, "", "", 0, Nothing)
                objExec.ExecutionDetailsId = executionDetailsId
                objExec.ExecutionId = lngExecutionId
                If Not objExec.objTask Is Nothing Then
                    ' The task is linked to the execution detail just saved, so the save must come
                    ' first. Without it the task would carry an empty id.
                    objExec.objTask.ID_PI_ChecklistExecutionDetails = executionDetailsId
                    ' The item's task is replaced by the object SaveTask returns, so the caller
                    ' receives the saved version.
                    objExec.objTask = objBsTaskmanager.SaveTask(userID, objExec.objTask, 0, 0, 0)
                End If
            Next
            Return lstEXEDList
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveExecutionDetailsList")
        End If
    End Function

    Public Function SaveReportAndDocumentDetails(ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal ID_PI_CHECKLISTEXECUTIONDETAILS As Long) As Long Implements IProInspectorJson.SaveReportAndDocumentDetails
        If IsValidateUserWithToken() Then
            Dim objDocument As New BLExecDocumentPresent()
            ' Documents are saved before reports, both keyed by configuration and execution
            ' detail. The return value is simply the id the caller passed in.
            objDocument.SaveDocumentExecutionDetials(ID_PI_ChecklistConfiguration, ID_PI_CHECKLISTEXECUTIONDETAILS, userID)
            Dim objReportExecution As New BLExecReportTemplate()
            objReportExecution.SaveReportExecutionDetials(ID_PI_ChecklistConfiguration, ID_PI_CHECKLISTEXECUTIONDETAILS, userID)
            Return ID_PI_CHECKLISTEXECUTIONDETAILS
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveReportAndDocumentDetails")
        End If
    End Function

    Public Function DeleteReportAndDocumentDetails(ByVal pExecutionDetailsId As Long) As Boolean Implements IProInspectorJson.DeleteReportAndDocumentDetails
        If IsValidateUserWithToken() Then
            Dim objBsReport As New BLExecReportTemplate()
            Dim objTaskManager As New TaskManager()
            ' Tasks tied to the execution detail are deleted first, with Nothing as the first
            ' argument, and then report and document details. The result is True whenever neither
            ' call throws.
            objTaskManager.DeleteTaskManager(Nothing, pExecutionDetailsId)
            objBsReport.DeleteReportAndDocumentDetails(pExecutionDetailsId)
            Return True
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteReportAndDocumentDetails")
        End If
    End Function

    ''' <summary>
    ''' A variant save that passes subcategory, repeat group, cascading values and asset ids in the
    ''' business-layer positions that SaveExecution fills with Nothing or "". TagReferenceCount is
    ''' ByRef so the business layer can report a count back.
    ''' </summary>
    Public Function SaveExecutionV3(ByVal scheduleID As Integer, ByVal userID As Integer, ByVal ID_PI_ChecklistConfiguration As Long, ByVal Observations As String, ByVal ID_PI_tblMastRiskFactor As Long, ByVal CorrectiveAction As String, ByVal ID_PI_FormulaResultsHeader As Long, ByVal Longitude As String, ByVal Lattitude As String, ByRef TagReferenceCount As Integer, ByRef checklistExecutionId As Int64, ByRef ErrorCode As Int64, Optional ByVal ID_PI_ObjectSubCategory As Long = Nothing, Optional ByVal ID_RepeatQuestionsGroup As Long = Nothing, Optional ByVal ID_CascadingDropDownValues As String = "", Optional ByVal ID_PI_InspectionAssets As Long = Nothing, Optional ByVal RepeatQuestionId As String = "", Optional ByVal RepeatOrder As Integer = Nothing) As Int64 Implements ServiceContract.IProInspectorJson.SaveExecutionV3
        Try
            If IsValidateUserWithToken() Then
                Dim objBLCheckListExecution As BLCheckListExecution = New BLCheckListExecution()

                ' The online flag is True here, where SaveExecution forwards its Integer isOnline.
                ' Scale is Nothing, and the disagree, stepper, text and repeat-level options are
                ' fixed. Observations are forwarded without "%26" decoding.
                Return objBLCheckListExecution.SaveExecution(scheduleID, userID, ID_PI_ChecklistConfiguration, Nothing, Observations, ID_PI_tblMastRiskFactor, CorrectiveAction, ErrorCode, ID_PI_FormulaResultsHeader, "", Longitude, Lattitude, checklistExecutionId, ID_PI_ObjectSubCategory, ID_RepeatQuestionsGroup, ID_CascadingDropDownValues, ID_PI_InspectionAssets, True, TagReferenceCount, RepeatQuestionId, RepeatOrder, False, False, "", 0, "", "", 0, Nothing)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveExecutionV3")
            End If
        Catch ex As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveExecutionV3")
        End Try
    End Function

    Public Function UpdateStatusInformation(pId As Integer, pStatusId As Integer, updateType As Integer, ByVal clientId As Integer) As Boolean Implements IProInspectorJson.UpdateStatusInformation
        If IsValidateUserWithToken() Then
            Dim objBLStatusMaintenance As BLStatusMaintenance = New BLStatusMaintenance()
            ' Convert.ToInt32 leaves the Integer updateType unchanged. pId is interpreted by the
            ' business layer according to updateType.
            Return objBLStatusMaintenance.UpdateStatusInformation(pId, pStatusId, Convert.ToInt32(updateType), clientId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateStatusInformation")
        End If
    End Function

#Region "Report"

    Public Function EmailReport(ByVal userId As Integer, ByVal pUser As String, ByVal pToAddress As String, ByVal pSubject As String, ByVal reportURL As String, ByVal executionID As Integer, ByRef errorCode As String) As Boolean Implements IProInspectorJson.EmailReport
        If IsValidateUserWithToken() Then
            Dim objEmailContainer As New EmailDataSource()
            ' errorCode is ByRef and filled by ReportPDFMailContent. The Boolean result and any
            ' exception come straight from that call, because this method has no Try block.
            Return objEmailContainer.ReportPDFMailContent(userId, pUser, pToAddress, pSubject, reportURL, executionID, errorCode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "EmailReport")
        End If
    End Function

#End Region

#End Region


End Class
