' Exposes the property-inspection service operations and hands each one to a business or
' data-access object. The operations cover group inspection result settings, monthly commission
' budget plans, cascading dropdown masters, levels and values, external and client-portal users,
' execution checks, inspection cloning, and paged inspection, project, lookup and object lists.
' Every method creates a new business object for the call, so this code keeps no state between
' requests. Most operations share one error pattern: a WebFaultException(Of ExceptionContainer)
' raised lower down is rethrown unchanged, and any other exception is converted by
' ExceptionContainer.PIException with a text tag naming the operation. Paging totals and other
' outputs come back through ByRef parameters, and three list operations return their data as a
' JSON string instead of typed objects.
Imports TELTATRA.ServiceContract
Imports TELTATRA.Business
Imports System.Web
Imports PI.TranslationLayer
Imports System.ServiceModel.Web
Imports PI.Entity
Imports PI.Data
Imports PI.Business
Imports PI.Logging
Imports PI.Feedback.Business
Imports PI.WordReport
Imports PI.EscalationBusiness
Imports PI.Utilities
Imports System.Text.RegularExpressions
Imports TELTATRA.ServiceImplementation.Utilities
Imports TELTATRA.Business.BLStatusInformation
Imports TELTATRA.Business.BLFlashSparkle
Imports System.ServiceModel
Imports ACTReport
Imports TELTATRA.ServiceImplementation.Enums
Imports System.Web.Compilation
Imports Newtonsoft.Json

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "Group Inspection Result Details"

    ''' <summary>
    ''' Get Group  Inspection results to configure search criteria 
    ''' </summary>
    ''' <param name="jtStartIndex"></param>
    ''' <param name="jtPageSize"></param>
    ''' <param name="pageCount"></param>
    ''' <param name="productId"></param>
    ''' <param name="jtSorting"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetGroupInspectionResult(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, productId As Integer, jtSorting As String) As List(Of BLGroupInspectionResult) Implements IPropertyInspector.GetGroupInspectionResult
        ' Paged overload: the start index, page size, product id and sort text are forwarded
        ' unchanged. pageCount is never assigned here, so any value the caller reads afterwards
        ' comes from the business call. There is no Try block, so exceptions leave this method
        ' without the ExceptionContainer conversion that the save and delete operations beside it
        ' apply.
        Return New BLGroupInspectionResult().GetGroupInspectionResult(jtStartIndex, jtPageSize, pageCount, productId, jtSorting)
    End Function

    ''' <summary>
    ''' Save Group  Inspection to configure search criteria 
    ''' </summary>
    ''' <param name="ProductChecklist"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function SaveGroupInspectionResult(ProductChecklist As BLGroupInspectionResult, ByRef messageKey As String) As Long Implements IPropertyInspector.SaveGroupInspectionResult
        ' Declared as a Long, so it starts at zero, but it is only returned after the business
        ' save completes without throwing.
        Dim ProductChecklistID As Long
        Try
            ' messageKey is ByRef and is not assigned in this method, so any message key the
            ' caller reads afterwards is the one set by the business layer.
            ProductChecklistID = New BLGroupInspectionResult().SaveGroupInspectionResult(ProductChecklist, messageKey)
            Return ProductChecklistID
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' This specific Catch must stay above the general one, because VB tests Catch clauses
            ' from top to bottom. Faults that already carry an ExceptionContainer pass through
            ' here as they are, instead of being wrapped a second time by the handler below.
            Throw ex
        Catch ex As Exception
            ' Any other exception is turned into the service's fault form by
            ' ExceptionContainer.PIException. The operation name is passed as a tag, so a fault
            ' can be traced to the method that raised it.
            Throw ExceptionContainer.PIException(ex, "SaveGroupInspectionResult")
        End Try

    End Function
    ''' <summary>
    ''' Get Group  Inspection to configure search criteria 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetGroupInspectionResult(groupId As Long) As BLGroupInspectionResult Implements IPropertyInspector.GetGroupInspectionResult
        ' Single-record overload, chosen by its one Long argument. Like the paged overload, it has
        ' no exception conversion.
        Return New BLGroupInspectionResult().GetGroupInspectionResult(groupId)


    End Function
    ''' <summary>
    ''' Delete Group  Inspection to configure search criteria 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function DeleteGroupInspectionResult(groupId As Long) As Long Implements IPropertyInspector.DeleteGroupInspectionResult
        Dim Result As Long
        Try
            ' The business layer's Long result is returned unchanged, with no interpretation here.
            Result = New BLGroupInspectionResult().DeleteGroupInspectionResult(groupId)
            Return Result
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteGroupInspectionResult")
        End Try
    End Function

#End Region

#Region "Budget Plans - Monthly Commission Plans"

    ''' <summary>
    ''' The budget plan operations call their business objects without Try blocks. Exceptions from
    ''' this region therefore reach the caller without the ExceptionContainer conversion used
    ''' elsewhere.
    ''' </summary>
    Public Function GetBudgetPlanDetails(ID_PI_BudgetPlan As Integer) As BudgetPlans Implements IPropertyInspector.GetBudgetPlanDetails
        Dim Result = New BLBudgetPlans
        ' Reads go through BLBudgetPlans.GetBudgetPlanValues, while SaveBudgetPlanDetails below
        ' writes through BLADOConnection. Reading and writing the same plan therefore happen in
        ' two different classes.
        Return Result.GetBudgetPlanValues(ID_PI_BudgetPlan)
    End Function

    Public Function GetPIBudgetPlanValuesByID(userId As Integer, ID_PI_BudgetPlan As Integer) As DataTable Implements IPropertyInspector.GetPIBudgetPlanValuesByID
        ' Returns a raw DataTable from BLADOConnection, filtered by both user and plan id, rather
        ' than the typed BudgetPlans object that GetBudgetPlanDetails returns.
        Dim _DS = New BLADOConnection().GetPIBudgetPlanValuesByID(userId, ID_PI_BudgetPlan)
        Return _DS
    End Function
    Public Function SaveBudgetPlanDetails(BudgetPlanDetails As BudgetPlans) As Integer Implements IPropertyInspector.SaveBudgetPlanDetails
        ' Saves through BLADOConnection.SaveMonthlyCommissionBudgetPlans and returns its Integer
        ' result as it is.
        Dim Result = New BLADOConnection().SaveMonthlyCommissionBudgetPlans(BudgetPlanDetails)
        Return Result
    End Function
    Public Function GetMonthlyCommissionPlanDetails(Year As Integer, Month As Integer) As List(Of BudgetPlans) Implements IPropertyInspector.GetMonthlyCommissionPlanDetails
        ' Year and Month are forwarded unchanged. No range check is made here, so values such as 0
        ' or 13 reach the business layer as given.
        Dim _result = New BLBudgetPlans().GetMonthlyCommissionBudgetPlan(Year, Month)
        Return _result
    End Function
    Public Function GetMonthlyCommissionPIBudgetPlanValues(Year As Integer, Month As Integer) As DataTable Implements IPropertyInspector.GetMonthlyCommissionPIBudgetPlanValues
        ' Uses the same year and month filter as GetMonthlyCommissionPlanDetails, but returns an
        ' untyped DataTable from the data-access class.
        Dim _DS = New BLADOConnection().GetMonthlyCommissionPIBudgetPlanValues(Year, Month)
        Return _DS
    End Function
    Public Function DeleteCommissionPlan(budgetId As Long) As Boolean Implements IPropertyInspector.DeleteCommissionPlan
        Return New BLBudgetPlans().DeleteCommissionPlan(budgetId)
    End Function
    Public Function UpdateERPIntegrateStatus(id As Long, exportedFileName As String) As Long Implements IPropertyInspector.UpdateERPIntegrateStatus
        ' Passes the id and the export file name to the business layer and returns its Long result
        ' without inspecting it.
        Return New BLBudgetPlans().UpdateERPIntegrateStatus(id, exportedFileName)
    End Function
    Public Function GetMonthlyCommissionReportCount(year As Integer, month As Integer, budgetPlanid As Long) As Integer Implements IPropertyInspector.GetMonthlyCommissionReportCount
        ' All three filters, year, month and plan id, are forwarded unchanged, and the Integer
        ' count comes straight from BLBudgetPlans.
        Return New BLBudgetPlans().GetMonthlyCommissionReportCount(year, month, budgetPlanid)
    End Function
    Public Function DeleteMonthlyExportedRecord(year As Integer, month As Integer) As Integer Implements IPropertyInspector.DeleteMonthlyExportedRecord
        ' Year and month are the only filters passed; no budget plan id is sent with this delete.
        Return New BLBudgetPlans().DeleteMonthlyExportedRecord(year, month)
    End Function
    Public Function CheckDuplicateCommissionRecords(budgetId As Long, commissionPlan As String, year As Integer, quarter As String) As Integer Implements IPropertyInspector.CheckDuplicateCommissionRecords
        ' The contract name maps to BLBudgetPlans.CheckDuplicateRecords. Quarter travels as a
        ' String while year is an Integer, and the Integer result is returned as it is.
        Return New BLBudgetPlans().CheckDuplicateRecords(budgetId, commissionPlan, year, quarter)
    End Function

#End Region


#Region "Cascading Dropdown"
    ''' <summary>
    ''' Each cascading dropdown operation forwards its arguments to one of
    ''' BLCascadingDropdownMaster, BLCascadingDropdown or BLCascadingLevelDetails, inside the shared
    ''' error pattern.
    ''' </summary>
    Public Function GetCascadingDropdownMasterByID(ID As Integer) As CascadingDropdownMaster Implements IPropertyInspector.GetCascadingDropdownMasterByID
        Try
            Return New BLCascadingDropdownMaster().GetCascadingDropdownMasterByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCascadingDropdownMasterByID")
        End Try
    End Function


    Public Function SaveCascadingMaster(objData As CascadingDropdownMaster) As Integer Implements IPropertyInspector.SaveCascadingMaster
        Try
            ' Maps to SaveCascadingMasterType on the business object, and the Integer it returns
            ' is passed straight back.
            Return New BLCascadingDropdownMaster().SaveCascadingMasterType(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCascadingMaster")
        End Try
    End Function

    Public Function DeleteCascadingMaster(ID As Integer) As Boolean Implements IPropertyInspector.DeleteCascadingMaster
        Try
            Return New BLCascadingDropdownMaster().DeleteCascadingMaster(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCascadingMaster")
        End Try
    End Function


    Public Function DeleteCascadingDropdownValues(ID As Long, CascadingMasterID As Integer, ParentID As Long) As Long? Implements IPropertyInspector.DeleteCascadingDropdownValues
        Try
            ' Deletion takes the value id together with its master and parent ids. The result is a
            ' nullable Long, so a caller can receive Nothing.
            Return New BLCascadingDropdown().DeleteCascadingDropdownValues(ID, CascadingMasterID, ParentID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCascadingDropdownValues")
        End Try
    End Function


    Public Function GetCascadingDropdownValuesByParentID(CascadingMasterID As Integer, ParentID As Long) As List(Of CascadingDropdown) Implements IPropertyInspector.GetCascadingDropdownValuesByParentID
        Try
            ' Returns the values of one master under one parent. ParentID is passed as given, and
            ' a zero parent gets no special handling here.
            Return New BLCascadingDropdown().GetCascadingDropdownValuesByParentID(CascadingMasterID, ParentID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCascadingDropdownValuesByParentID")
        End Try
    End Function

    Public Function GetCascadingLevelDetailsByLevelID(CascadingMasterID As Integer, LevelID As Integer) As List(Of CascadingLevelDetails) Implements IPropertyInspector.GetCascadingLevelDetailsByLevelID
        Try
            Return New BLCascadingLevelDetails().GetCascadingLevelDetailsByLevelID(CascadingMasterID, LevelID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCascadingLevelDetailsByLevelID")
        End Try
    End Function


    Public Function SaveCascadingDropDownValue(objData As CascadingDropdown) As Long Implements IPropertyInspector.SaveCascadingDropDownValue
        Try
            Return New BLCascadingDropdown().SaveCascadingDropDown(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCascadingDropDownValue")
        End Try
    End Function

    Public Function SaveOrUpdateCascadingLevel(objData As CascadingLevelDetails) As Long Implements IPropertyInspector.SaveOrUpdateCascadingLevel
        Try
            ' Returns the Long from BLCascadingLevelDetails.SaveOrUpdateCascadingLevel unchanged.
            Return New BLCascadingLevelDetails().SaveOrUpdateCascadingLevel(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveOrUpdateCascadingLevel")
        End Try
    End Function

    Public Function GetCascadingMasterPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CascadingDropdownMaster) Implements IPropertyInspector.GetCascadingMasterPaging
        Try
            ' Maps to GetAllCascadingDropdownMaster. RecordCount is ByRef and never assigned here,
            ' so the total a pager needs comes only from that call. The search text, start index,
            ' page size and sort text pass through unchanged.
            Return New BLCascadingDropdownMaster().GetAllCascadingDropdownMaster(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCascadingMasterPaging")
        End Try
    End Function

    Public Function GetCascadingMasterDescriptions() As List(Of CascadingDropdownMaster) Implements IPropertyInspector.GetCascadingMasterDescriptions
        Try
            Return New BLCascadingDropdownMaster().GetCascadingMasterDescriptions()
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCascadingMasterDescriptions")
        End Try
    End Function

#End Region
#Region "External User Login Methods"

    ''' <summary>
    ''' The full PI.Business qualification fixes which BLExternalUsers is used, even though
    ''' TELTATRA.Business is also imported. Every external user operation below creates its own
    ''' instance.
    ''' </summary>
    Public Function GetUserTypeByEmail(emailId As String, clientID As Integer) As String Implements IPropertyInspector.GetUserTypeByEmail
        Try
            Return New PI.Business.BLExternalUsers().GetUserTypeByEmail(emailId, clientID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserTypeByEmail")
        End Try
    End Function
    Public Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser Implements IPropertyInspector.ValidateExternalUserLogin
        Try
            ' The e-mail, password, user type and client id are forwarded as received. Whatever
            ' ExternalUser comes back, including on a failed match, is decided by the business
            ' layer.
            Return New PI.Business.BLExternalUsers().ValidateExternalUserLogin(emailId, password, userType, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateExternalUserLogin")
        End Try
    End Function

    ''' <summary>
    ''' Get Password Expiry Duration for User
    ''' </summary>
    Public Function GetPasswordExpiry(userId As Integer, IsExternalUser As Boolean, ISExternalV2User As Boolean) As Boolean Implements IPropertyInspector.GetPasswordExpiry
        Try
            ' Both user-kind flags are forwarded unchanged. This method does not check how they
            ' combine before passing them on.
            Return New PI.Business.BLExternalUsers().GetPasswordExpiry(userId, IsExternalUser, ISExternalV2User)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPasswordExpiry")
        End Try
    End Function
    Public Function GetExternalUserbyId(entityID As Nullable(Of Long), establishmentId As Nullable(Of Long), contactId As Nullable(Of Long)) As ExternalUser Implements IPropertyInspector.GetExternalUserbyId
        Try
            ' All three ids are Nullable(Of Long), so any of them may arrive as Nothing and is
            ' forwarded that way.
            Return New PI.Business.BLExternalUsers().GetExternalUserbyId(entityID, establishmentId, contactId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExternalUserbyId")
        End Try
    End Function
    Public Function GetExternalUserbyEmailId(emailId As String) As ExternalUser Implements IPropertyInspector.GetExternalUserbyEmailId
        Try
            Return New PI.Business.BLExternalUsers().GetExternalUserbyEmailId(emailId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExternalUserbyEmailId")
        End Try
    End Function
    Public Function CheckExistingPasswordForClientPortal(userEmail As String, password As String, clientId As Integer) As Boolean Implements IPropertyInspector.CheckExistingPasswordForClientPortal
        Try
            ' The contract name CheckExistingPasswordForClientPortal maps to
            ' BLExternalUsers.CheckExistingPassword, with the same three arguments.
            Return New PI.Business.BLExternalUsers().CheckExistingPassword(userEmail, password, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckExistingPasswordForClientPortal")
        End Try
    End Function

    Public Function ValidateClientPortalAccess(clientId As Integer, entityID As Long, establishmentId As Long, contactId As Long, emailId As String) As Boolean Implements IPropertyInspector.ValidateClientPortalAccess
        Try
            Return New PI.Business.BLExternalUsers().ValidateClientPortalAccess(clientId, entityID, establishmentId, contactId, emailId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateClientPortalAccess")
        End Try
    End Function
    Public Function ValidateClientPortalUserEmailId(clientId As Integer, entityID As Long, establishmentId As Long, externalUserId As Integer, contactId As Long, emailId As String) As List(Of Object) Implements IPropertyInspector.ValidateClientPortalUserEmailId
        Try
            ' Unlike ValidateClientPortalAccess, which returns a Boolean, this check also takes
            ' externalUserId and returns a List(Of Object). Callers have to cast each element
            ' themselves.
            Return New PI.Business.BLExternalUsers().ValidateClientPortalUserEmailId(clientId, entityID, establishmentId, externalUserId, contactId, emailId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateClientPortalUserEmailId")
        End Try
    End Function

    Public Function GetPortalLink(clientId As Integer, verticalId As Long) As String Implements IPropertyInspector.GetPortalLink
        Try
            ' Both ids are forwarded unchanged, and the String returned comes straight from the
            ' business layer.
            Return New PI.Business.BLExternalUsers().GetPortalLink(clientId, verticalId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPortalLink")
        End Try
    End Function

#End Region
#Region" Contact Details"
    Public Function GetContactDetails(userId As String) As Contacts Implements IPropertyInspector.GetContactDetails
        Try
            ' userId arrives here as a String, while other user ids in this class are Integer. It
            ' is passed to GetContactDetails without conversion.
            Return New PI.Business.BLExternalUsers().GetContactDetails(userId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetContactDetails")
        End Try
    End Function
#End Region
#Region"External User Email Generation"
    Public Function GetExternalUserDetails(emailId As String, userType As String, clientId As Integer) As ExternalUser Implements IPropertyInspector.GetExternalUserDetails
        Try
            ' The e-mail, user type and client id are passed unchanged, in the same order the
            ' contract receives them.
            Return New PI.Business.BLExternalUsers().GetExternalUserDetails(emailId, userType, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExternalUserDetails")
        End Try
    End Function
#End Region

#Region "Execution Started"


    Public Function IsExecutionStarted(scheduleId As Integer, Optional inspectionStatusId As StatusInformation = Nothing) As Boolean Implements IPropertyInspector.IsExecutionStarted
        Try
            ' When inspectionStatusId is omitted, its optional default of Nothing is forwarded to
            ' BLAgendamentor.IsExecutionStarted. The fault tag below contains spaces, so log
            ' searches for the method name will not find it.
            Return New BLAgendamentor().IsExecutionStarted(scheduleId, inspectionStatusId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "Is Execution Started")
        End Try
    End Function

#End Region
#Region" Clone Inspections"
    Public Function CloneInspectionDetails(userId As Integer, ScheduleID As Long, inspectorId As Integer, scheduleDate As String, scheduleStartTime As String, scheduleEndTime As String, price As Decimal, vatPercentage As Decimal, copyInspectionData As Boolean, requestTypeId As Long) As String Implements IPropertyInspector.CloneInspectionDetails
        Try
            ' This instance only serves to run the clone. The next line replaces it with the
            ' object the call returns, which is then read for bReturn and ScheduleCode.
            Dim scheduleFieldInfo = New BLCloneInspection()
            scheduleFieldInfo = scheduleFieldInfo.CloneInspectionDetails(userId, ScheduleID, inspectorId, scheduleDate, scheduleStartTime, scheduleEndTime, price, vatPercentage, copyInspectionData, requestTypeId)
            ' The outcome is reported as text rather than a status. Success and failure both
            ' return a message, so a caller can only tell them apart by its content.
            If scheduleFieldInfo.bReturn Then
                ' GetDBString looks up the message by key, with a literal as its second argument,
                ' and the {0} placeholder receives ScheduleCode. In VB, the \n in the literal is
                ' two plain characters, not a line break.
                Return String.Format(BaseBusiness.GetDBString("msg_ReInspectionSuccess", "Re-agendamento criado com sucesso!\nInspecção : {0}"), scheduleFieldInfo.ScheduleCode)
            Else
                Return BaseBusiness.GetDBString("msg_ReInspectionFail", "Erro na createing a re-agendamento")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "Clone Inspection Details")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Gets the entity details based on email 
    ''' </summary>
    ''' <param name="emailId"></param>
    ''' <param name="clientID"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetEntityOrEstablishmentIDByEmail(emailId As String, clientID As Integer, ByRef contactId As Long) As Long Implements IPropertyInspector.GetEntityOrEstablishmentIDByEmail
        Try
            ' contactId is ByRef and never assigned here, so it comes back only through the
            ' business call. The single Long return value carries whichever id that call produces.
            Dim entityId As Long = New PI.Business.BLExternalUsers().GetEntityOrEstablishmentIDByEmail(emailId, clientID, contactId)
            Return entityId
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityOrEstablishmentIDByEmail")
        End Try
    End Function

    ''' <summary>
    ''' Method to get AllInspectionList
    ''' </summary> 
    ''' <returns>List of Inspections</returns>
    ''' <remarks></remarks>
    Public Function GetAllInspectionsListNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, EntityID As Long, EstablishmentID As Long, productId As Integer, ChecklistID As Integer, StartDate As String, EndDate As String, IsShowClosedInspection As Boolean, filterCondition As String, pageSize As Integer, pageIndex As Integer, ShowDownloadedInspection As Boolean, ByRef recordCount As Long) As String Implements IPropertyInspector.GetAllInspectionsListNew
        Try
            ' Arguments are positional. The fifth, tenth, eleventh and nineteenth are fixed to 0,
            ' 0, False and 0, so this contract cannot set them, and any parameter added to the
            ' business method has to be matched by position.
            Dim _AllInspectionsList = New BLADOConnection().GetAllInspectionsList(clientId, languageId, verticalId, UserID, 0, EntityID, EstablishmentID, productId, ChecklistID, 0, False, StartDate, EndDate, IsShowClosedInspection, filterCondition, pageSize, pageIndex, ShowDownloadedInspection, 0, recordCount)
            ' Newtonsoft.Json turns the result into a string for the response; a Nothing result
            ' becomes the text null.
            Return JsonConvert.SerializeObject(_AllInspectionsList)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllInspectionsListNew")
        End Try
    End Function

    ''' <summary>
    ''' Method to get AllProjectObject
    ''' </summary>
    ''' <returns>List of Projects based on Search Filters</returns>
    ''' <remarks></remarks>
    Public Function GetAllProjectObjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, projectId As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional attributesFamilyId As Long = 0) As String Implements IPropertyInspector.GetAllProjectObjectNew
        Try
            ' The seventh argument is fixed to False and the last to 0. attributesFamilyId
            ' defaults to 0 when omitted, and recordCount comes back through ByRef from the
            ' business call.
            Dim _AllProjectObject = New BLADOConnection().GetAllProjectObject(clientId, languageId, verticalId, UserID, projectId, ScheduleID, False, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, attributesFamilyId, 0)
            Return JsonConvert.SerializeObject(_AllProjectObject)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllProjectObjectNew")
        End Try
    End Function
    ''' <summary>
    ''' Method to get AllProject
    ''' </summary>
    ''' <returns>List of Projects based on Search Filters</returns>
    ''' <remarks></remarks>
    Public Function GetAllProjectNew(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IPropertyInspector.GetAllProjectNew
        Try
            ' The sixth argument is fixed to False and the last to 0. The start and end dates stay
            ' strings and are passed on without any parsing here.
            Dim _AllProject = New BLADOConnection().GetAllProject(clientId, languageId, verticalId, UserID, ScheduleID, False, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, 0)
            Return JsonConvert.SerializeObject(_AllProject)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllProjectNew")
        End Try
    End Function
    Public Sub GetEmailContacts(entityId As Integer, pExecutionid As Integer, ByRef strToEmail As String, ByRef strCCEmail As String, type As String) Implements IPropertyInspector.GetEmailContacts
        Try
            ' Call is required because a VB statement cannot start with New. The three trailing
            ' flags are fixed to True, False and True. As a Sub, this method returns the e-mail
            ' lists only through the ByRef strToEmail and strCCEmail.
            Call New EmailBusiness().GetEntity_ContactEmail(entityId, pExecutionid, strToEmail, strCCEmail, type, True, False, True)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmailContacts")
        End Try
    End Sub

    ''' <summary>
    ''' Declared without an access modifier, so in a VB class this function is Public. parentsIDs
    ''' defaults to an empty string when omitted.
    ''' </summary>
    Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, ByVal parentId As Long, parentId1 As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional parentsIDs As String = "") As List(Of Lookup) Implements IPropertyInspector.GetAllLookUpItems
        Try
            ' A fixed empty string is placed in the twelfth position, just before parentsIDs, so
            ' that business argument cannot be set through this contract. The typed list is
            ' returned as it is, not as JSON.
            Dim _AllLookUpItems = New BLLookup().GetAllLookUpItems(clientId, languageId, verticalId, userId, lookUpType, parentId, parentId1, filterCondition, pageSize, pageIndex, recordCount, "", parentsIDs)
            Return _AllLookUpItems
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLookUpItems")
        End Try
    End Function
    Function GetAllObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Nullable(Of Long), ObjectType As Integer, isShowParentObject As Nullable(Of Boolean), ByRef recordCount As Long) As List(Of Establishment) Implements IPropertyInspector.GetAllObjectPartialView
        Try
            ' ObjectId and isShowParentObject are nullable and are forwarded as they are, Nothing
            ' included. The last argument is fixed to an empty string, and recordCount comes back
            ' through ByRef.
            Dim _AllObjectPartialView = New BLLookup().GetAllObjectPartialView(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, ObjectId, ObjectType, isShowParentObject, recordCount, "")
            Return _AllObjectPartialView
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectPartialView")
        End Try
    End Function

End Class
