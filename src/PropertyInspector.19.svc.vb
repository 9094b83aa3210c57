Imports System.ServiceModel
Imports CH.ServiceContract
Imports CH.Business
Imports PI.Business
Imports PI.Data
Imports PI.Entity

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "Index Module"


    ''' <summary>
    ''' Serves the IPropertyInspector operations by creating a new business object for each call and
    ''' returning whatever that object returns. The class keeps no fields, so no state is shared
    ''' between calls and operations can be called in any order. ByRef arguments such as record
    ''' counts and message keys are passed straight into the business method, so whatever it writes
    ''' there is what the caller gets back. Every operation from ValidateSupportPortalUsers through
    ''' GetUnscheduledInspectionList rethrows a WebFaultException of ExceptionContainer as it is,
    ''' and turns any other exception into one through ExceptionContainer.PIException, tagged with
    ''' the operation's name. The remaining operations let exceptions reach the caller as the
    ''' business layer raised them.
    ''' </summary>
    Public Function CheckDuplicationForTag(ByVal description As String, ByVal TagId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForTag
        Return New BLTag().CheckDuplicationForTag(description, TagId)
    End Function

    ''' <summary>
    ''' The incoming entity is handed to a second, freshly created BLPaymentTerm instance, so
    ''' nothing set on that new instance beforehand affects the result; the returned String is
    ''' whatever the business method produces.
    ''' </summary>
    Public Function InsertPaymentTerm(clientEntity As BLPaymentTerm) As String Implements IPropertyInspector.InsertPaymentTerm
        Return New BLPaymentTerm().InsertPaymentTerm(clientEntity)
    End Function

    Public Function UpdatePaymentTerm(clientEntity As BLPaymentTerm) As String Implements IPropertyInspector.UpdatePaymentTerm
        Return New BLPaymentTerm().UpdatePaymentTerm(clientEntity)
    End Function

    ''' <summary>
    ''' The Long id is forwarded unchanged; what comes back for an id with no matching record is
    ''' decided entirely by BLPaymentTerm.GetPaymentTerm.
    ''' </summary>
    Public Function GetPaymentTerm(PaymentTermID As Long) As BLPaymentTerm Implements IPropertyInspector.GetPaymentTerm
        Return New BLPaymentTerm().GetPaymentTerm(PaymentTermID)
    End Function

    Public Function DeletePaymentTerm(PaymentTermID As Long) As String Implements IPropertyInspector.DeletePaymentTerm
        Return New BLPaymentTerm().DeletePaymentTerm(PaymentTermID)
    End Function

    ''' <summary>
    ''' The bracketed [Sorting] parameter is forwarded as the last argument, after the filter, in
    ''' the same order the business method takes them.
    ''' </summary>
    Public Function GetPagingPaymentTerm(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByVal [Sorting] As String) As List(Of BLPaymentTerm) Implements IPropertyInspector.GetPagingPaymentTerm
        Dim obj As New BLPaymentTerm
        ' recordCount is ByRef, so the business method fills in the caller's own variable; a
        ' caller reading the total after this returns sees the value written by
        ' GetPagingPaymentTerm, not the one it passed in.
        Return obj.GetPagingPaymentTerm(pageIndex, pageSize, recordCount, filterCondition, [Sorting])
    End Function

    ''' <summary>
    ''' The three codes and the id are forwarded in the same order they arrive; the Integer result
    ''' is returned as is, so its meaning comes from BLPaymentTerm.CheckDuplicationForPaymentTerm.
    ''' </summary>
    Public Function CheckDuplicationForPaymentTerm(PICode As String, ERPCode As String, INTCode As String, PaymentTermId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForPaymentTerm
        Return New BLPaymentTerm().CheckDuplicationForPaymentTerm(PICode, ERPCode, INTCode, PaymentTermId)
    End Function

    Public Function InsertTaxrate(clientEntity As BLTaxRate) As String Implements IPropertyInspector.InsertTaxrate
        Return New BLTaxRate().InsertTaxRate(clientEntity)
    End Function

    Public Function UpdateTaxrate(clientEntity As BLTaxRate) As String Implements IPropertyInspector.UpdateTaxrate
        Return New BLTaxRate().UpdateTaxRate(clientEntity)
    End Function

    ''' <summary>
    ''' Although this method carries the VB name GetPagingTaxrate, the Implements clause binds it to
    ''' IPropertyInspector.GetTaxrate; it coexists with the paging overload below because the
    ''' parameter lists differ (one Long against four parameters), so renaming either must keep its
    ''' Implements target.
    ''' </summary>
    Public Function GetPagingTaxrate(TaxrateID As Long) As BLTaxRate Implements IPropertyInspector.GetTaxrate
        Return New BLTaxRate().GetTaxRate(TaxrateID)
    End Function

    Public Function DeleteTaxrate(TaxrateID As Long) As String Implements IPropertyInspector.DeleteTaxrate
        Return New BLTaxRate().DeleteTaxRate(TaxrateID)
    End Function

    ''' <summary>
    ''' Unlike the payment-term paging call, this one takes no sorting argument, so any ordering is
    ''' fixed inside BLTaxRate.GetPagingTaxRate.
    ''' </summary>
    Public Function GetPagingTaxrate(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTaxRate) Implements IPropertyInspector.GetPagingTaxrate
        Dim obj As New BLTaxRate
        Return obj.GetPagingTaxRate(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Only the ERP and INT codes plus the id are checked here; there is no PICode argument, unlike
    ''' the payment-term and language duplicate checks.
    ''' </summary>
    Public Function CheckDuplicationForTaxrate(ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForTaxrate
        Return New BLTaxRate().CheckDuplicationForTaxRate(ERPCode, INTCode, TaxrateId)
    End Function

    Public Function InsertLanguage(clientEntity As BLLanguage) As String Implements IPropertyInspector.InsertLanguage
        Return New BLLanguage().InsertLanguage(clientEntity)
    End Function

    Public Function UpdateLanguage(clientEntity As BLLanguage) As String Implements IPropertyInspector.UpdateLanguage
        Return New BLLanguage().UpdateLanguage(clientEntity)
    End Function

    ''' <summary>
    ''' Same pattern as the tax-rate lookup: the VB name GetPagingLanguage is overloaded with the
    ''' paging method, but this one-Long version implements IPropertyInspector.GetLanguage.
    ''' </summary>
    Public Function GetPagingLanguage(LanguageID As Long) As BLLanguage Implements IPropertyInspector.GetLanguage
        Return New BLLanguage().GetLanguage(LanguageID)
    End Function

    ''' <summary>
    ''' Calls the parameterless BLLanguage.GetLanguage overload, which returns a list rather than
    ''' the single entity returned by the id-taking overload above.
    ''' </summary>
    Public Function GetAllLanguages() As List(Of BLLanguage) Implements IPropertyInspector.GetAllLanguages
        Return New BLLanguage().GetLanguage()
    End Function

    Public Function DeleteLanguage(LanguageID As Long) As String Implements IPropertyInspector.DeleteLanguage
        ' The Catch only rethrows the same exception object, so the caller sees the business
        ' layer's exception type rather than a PIException wrapper.
        Try
            Return New BLLanguage().DeleteLanguage(LanguageID)
        Catch loEx As Exception
            Throw loEx
        End Try
    End Function

    Public Function GetPagingLanguage(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLLanguage) Implements IPropertyInspector.GetPagingLanguage
        Dim obj As New BLLanguage
        Return obj.GetPagingLanguage(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' The Integer argument named TaxrateId is forwarded as the fourth argument of the language
    ''' duplicate check, after the three codes.
    ''' </summary>
    Public Function CheckDuplicationForLanguage(PICode As String, ERPCode As String, INTCode As String, TaxrateId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForLanguage
        Return New BLLanguage().CheckDuplicationForLanguage(PICode, ERPCode, INTCode, TaxrateId)
    End Function
#End Region

    ''' <summary>
    ''' The two Catch clauses are tested in order: a WebFaultException of ExceptionContainer is
    ''' already in the fault form and goes out unchanged, while any other exception is wrapped by
    ''' PIException with "ValidateSupportPortalUsers" as its label. Putting the general Exception
    ''' clause first would catch the fault too and wrap it a second time.
    ''' </summary>
    Public Function ValidateSupportPortalUsers(userId As String, password As String) As Long Implements IPropertyInspector.ValidateSupportPortalUsers
        Try
            Return New BLSupportPortal().ValidateSupportPortalUsers(userId, password)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "ValidateSupportPortalUsers")
        End Try
    End Function

    ''' <summary>
    ''' Here pageSize comes before pageIndex and recordCount is a Long, unlike the Integer-based
    ''' paging methods above; callers must follow this order, because swapping the two Integer
    ''' arguments still compiles but asks for different rows.
    ''' </summary>
    Public Function GetUsersEnvironments(userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EnvironmentDetails) Implements IPropertyInspector.GetUsersEnvironments
        Try
            Return New BLSupportPortal().GetUsersEnvironments(userId, filterCondition, pageSize, pageIndex, recordCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetUsersEnvironments")
        End Try
    End Function

    Public Function GetEnvironmentbyId(id As Long) As EnvironmentDetails Implements IPropertyInspector.GetEnvironmentbyId
        Try
            ' The operation name says GetEnvironmentbyId, but it calls
            ' BLSupportPortal.GetUsersEnvironment with the id.
            Return New BLSupportPortal().GetUsersEnvironment(id)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEnvironmentbyId")
        End Try
    End Function

    Public Function SaveEnvironment(obj As EnvironmentDetails) As Long Implements IPropertyInspector.SaveEnvironment
        Try
            Return New BLSupportPortal().SaveEnvironment(obj)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveEnvironment")
        End Try
    End Function

    Public Function DeleteEnvironment(id As Long) As Boolean Implements IPropertyInspector.DeleteEnvironment
        Try
            Return New BLSupportPortal().DeleteEnvironment(id)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteEnvironment")
        End Try
    End Function

    Public Function GetSupportUsers() As List(Of Lookup) Implements IPropertyInspector.GetSupportUsers
        Try
            ' The support user list comes from BLSupportPortal.GetUsers as a list of Lookup items.
            Return New BLSupportPortal().GetUsers()
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetSupportUsers")
        End Try
    End Function

    ''' <summary>
    ''' All eight arguments are forwarded in the same order, including the ByRef RecordCount, which
    ''' the business method sets for the caller; jtStartIndex and jtPageSize reach BLTaskStatus
    ''' unchanged, with no conversion between start index and page here.
    ''' </summary>
    Public Function GetAllTaskStatusPaging(ClientID As Integer, VerticalId As Long, ComponentType As String, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of TM_TaskStatus) Implements IPropertyInspector.GetAllTaskStatusPaging
        Try
            Return New BLTaskStatus().GetAllTaskStatusPaging(ClientID, VerticalId, ComponentType, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskStatusPaging")
        End Try
    End Function

    Public Function GetTaskStatusbyID(ID As Integer) As TM_TaskStatus Implements IPropertyInspector.GetTaskStatusbyID
        Try
            Return New BLTaskStatus().GetTaskStatusbyID(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskStatusbyID")
        End Try
    End Function

    Public Function SaveTaskStatus(objStatus As TM_TaskStatus) As Long Implements IPropertyInspector.SaveTaskStatus
        Try
            Return New BLTaskStatus().SaveTaskStatus(objStatus)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskStatus")
        End Try
    End Function

    Public Function DeleteTaskStatus(ID As Integer) As Boolean Implements IPropertyInspector.DeleteTaskStatus
        Try
            Return New BLTaskStatus().DeleteTaskStatus(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteTaskStatus")
        End Try
    End Function

    ''' <summary>
    ''' The five arguments go to BLCheckListExecutionDetails in the same order, and its Long result
    ''' is returned unchanged.
    ''' </summary>
    Public Function ChangeResponseToPositive(clientID As Integer, languageId As Integer, verticalId As Integer, technicianId As Integer, executionDetailsId As Long) As Long Implements IPropertyInspector.ChangeResponseToPositive
        Try
            Return New BLCheckListExecutionDetails().ChangeResponseToPositive(clientID, languageId, verticalId, technicianId, executionDetailsId)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "ChangeResponseToPositive")
        End Try
    End Function

    ''' <summary>
    ''' ID_ReportConfig is passed ahead of the client and vertical ids, and RecordCount is ByRef
    ''' Long, so the total set by the business method reaches the caller.
    ''' </summary>
    Public Function GetAllGYRScoreConfigurationPaging(ID_ReportConfig As Long, ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI_GYRScoreConfiguration) Implements IPropertyInspector.GetAllGYRScoreConfigurationPaging
        Try
            Return New BLGYRScoreConfiguration().GetAllGYRScoreConfigurationPaging(ID_ReportConfig, ClientID, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllGYRScoreConfigurationPaging")
        End Try
    End Function

    Public Function GetGYRScoreConfigurationbyID(ID As Integer) As PI_GYRScoreConfiguration Implements IPropertyInspector.GetGYRScoreConfigurationbyID
        Try
            Return New BLGYRScoreConfiguration().GetGYRScoreConfigurationbyID(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetGYRScoreConfigurationbyID")
        End Try
    End Function

    ''' <summary>
    ''' The parameter is named objStatus but carries a PI_GYRScoreConfiguration, and it is forwarded
    ''' unchanged to BLGYRScoreConfiguration.SaveGYRConfiguration.
    ''' </summary>
    Public Function SaveGYRConfiguration(objStatus As PI_GYRScoreConfiguration) As Long Implements IPropertyInspector.SaveGYRConfiguration
        Try
            Return New BLGYRScoreConfiguration().SaveGYRConfiguration(objStatus)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveGYRConfiguration")
        End Try
    End Function

    Public Function DeleteGYRConfiguration(ID As Integer) As Boolean Implements IPropertyInspector.DeleteGYRConfiguration
        Try
            Return New BLGYRScoreConfiguration().DeleteGYRConfiguration(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteGYRConfiguration")
        End Try
    End Function

    Public Function GetAllInspectionStatusPaging(ClientID As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of InspectionStatus) Implements IPropertyInspector.GetAllInspectionStatusPaging
        Try
            Return New BLInspectionStatus().GetAllInspectionStatusPaging(ClientID, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllInspectionStatusPaging")
        End Try
    End Function

    Public Function GetInspectionStatusbyID(ID As Integer) As InspectionStatus Implements IPropertyInspector.GetInspectionStatusbyID
        Try
            Return New BLInspectionStatus().GetInspectionStatusbyID(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetInspectionStatusbyID")
        End Try
    End Function

    Public Function SaveInspectionStatus(objStatus As InspectionStatus) As Long Implements IPropertyInspector.SaveInspectionStatus
        Try
            Return New BLInspectionStatus().SaveInspectionStatus(objStatus)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveInspectionStatus")
        End Try
    End Function

    ''' <summary>
    ''' Twelve arguments, including the filter column list, the sort string and the ByRef Integer
    ''' recCount, are forwarded in the same order to BLOperationalDashboard, and the DataSet it
    ''' builds is returned as is.
    ''' </summary>
    Public Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As DataSet Implements IPropertyInspector.GetInspectionsLocationData
        Try
            Return New BLOperationalDashboard().GetInspectionsLocationData(clientId, languageId, verticalId, UserID, listCode, strCommonFilter, lstFilter, sorting, loChartShowBy, pageIndex, pageSize, recCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetInspectionsLocationData")
        End Try
    End Function

    Public Function GetAllChecklistKPIPaging(ClientId As Integer, VerticalId As Long, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ChecklistKPI) Implements IPropertyInspector.GetAllChecklistKPIPaging
        Try
            Return New BLChecklistKPI().GetAllChecklistKPIPaging(ClientId, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllChecklistKPIPaging")
        End Try
    End Function

    Public Function GetChecklistKPIbyID(ID As Integer) As ChecklistKPI Implements IPropertyInspector.GetChecklistKPIbyID
        Try
            Return New BLChecklistKPI().GetChecklistKPIbyID(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetChecklistKPIbyID")
        End Try
    End Function

    ''' <summary>
    ''' CInt narrows the business result to Integer. If the value lies outside -2,147,483,648 to
    ''' 2,147,483,647 (for example 3,000,000,000), the conversion throws, and the general Catch
    ''' below wraps that exception through PIException as "SaveChecklistKPI".
    ''' </summary>
    Public Function SaveChecklistKPI(objData As ChecklistKPI) As Integer Implements IPropertyInspector.SaveChecklistKPI
        Try
            Return CInt(New BLChecklistKPI().SaveChecklistKPI(objData))
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveChecklistKPI")
        End Try
    End Function

    Public Function DeleteChecklistKPI(ID As Integer) As Boolean Implements IPropertyInspector.DeleteChecklistKPI
        Try
            Return New BLChecklistKPI().DeleteChecklistKPI(ID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteChecklistKPI")
        End Try
    End Function

    Public Function ReInspection(loginUserId As Integer, scheduleID As Integer, scheduleStartDateTime As DateTime, scheduleEndDateTime As DateTime, inspector As Integer, checklistId As Integer, reInspectionComment As String) As CH_tblAgendamentor Implements IPropertyInspector.ReInspection
        Try
            ' ReInspectionSchedule takes more arguments than this operation exposes.
            ' scheduleStartDateTime is supplied in both positions ahead of scheduleEndDateTime,
            ' and the trailing three String arguments and the last numeric argument are always
            ' empty strings and 0, so callers of this operation cannot set them.
            Return New BLSchedule().ReInspectionSchedule(loginUserId, scheduleID, scheduleStartDateTime, scheduleStartDateTime, scheduleEndDateTime, inspector, checklistId, reInspectionComment, "", "", "", 0)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "ReInspection")
        End Try
    End Function

    ''' <summary>
    ''' The start, end, inspector and checklist arguments are Nullable and reach
    ''' BLSchedule.InspectionMassUpdate as given, Nothing included; no default is substituted here
    ''' for a missing value.
    ''' </summary>
    Public Function InspectionMassUpdate(ScheduleIds As Long(), ScheduleStartDateTime As Nullable(Of DateTime), ScheduleEndDateTime As Nullable(Of DateTime), Inspector As Nullable(Of Integer), ChecklistId As Nullable(Of Integer)) As Boolean Implements IPropertyInspector.InspectionMassUpdate
        Try
            Return New BLSchedule().InspectionMassUpdate(ScheduleIds, ScheduleStartDateTime, ScheduleEndDateTime, Inspector, ChecklistId)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "InspectionMassUpdate")
        End Try
    End Function

    ''' <summary>
    ''' Names such as UpdateSchduleTiming and TechnicoId are the contract's own spelling; the
    ''' arguments keep their order through to BLSchedule.
    ''' </summary>
    Public Function UpdateSchduleTiming(SchduleID As Integer, TechnicoId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean Implements IPropertyInspector.UpdateSchduleTiming
        Try
            Return New BLSchedule().UpdateSchduleTiming(SchduleID, TechnicoId, ScheduleDate, EndTime, UserId)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "UpdateSchduleTiming")
        End Try
    End Function

    ''' <summary>
    ''' Same shape as UpdateSchduleTiming, but with an ObjectId in the second position instead of a
    ''' technician id.
    ''' </summary>
    Public Function UpdateObjectandTiming(SchduleID As Integer, ObjectId As Integer, ScheduleDate As DateTime, EndTime As DateTime, UserId As Integer) As Boolean Implements IPropertyInspector.UpdateObjectandTiming
        Try
            Return New BLSchedule().UpdateObjectandTiming(SchduleID, ObjectId, ScheduleDate, EndTime, UserId)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "UpdateObjectandTiming")
        End Try
    End Function

    Public Function GetQuickInspectionInfo(SchduleID As Integer) As QuickInspectionInfo Implements IPropertyInspector.GetQuickInspectionInfo
        Try
            Return New BLSchedule().GetQuickInspectionInfo(SchduleID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetQuickInspectionInfo")
        End Try
    End Function

    ''' <summary>
    ''' ClientID is a Long here, while most other operations in this class take the client id as an
    ''' Integer.
    ''' </summary>
    Public Function GetUnscheduledInspectionList(ClientID As Long) As List(Of UnscheduleInspection) Implements IPropertyInspector.GetUnscheduledInspectionList
        Try
            Return New BLSchedule().GetUnscheduledInspectionList(ClientID)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetUnscheduledInspectionList")
        End Try
    End Function


#Region " User Settings"
#Region "User Default Selected Settings"


    ''' <summary>
    ''' The settings operations have no Try block, so any business-layer exception reaches the
    ''' caller without the PIException wrapping used by the operations above.
    ''' </summary>
    Public Function GetUserSettings(clientId As Integer, verticalId As Long, userId As Integer) As UserSettingsDetails Implements IPropertyInspector.GetUserSettings
        Return New BLDefaultSettings().GetUserSettings(clientId, verticalId, userId)
    End Function

    ''' <summary>
    ''' The UserSettingsDetails object is forwarded whole, and the Long returned by
    ''' BLDefaultSettings.SaveUserSettings goes back unchanged.
    ''' </summary>
    Public Function SaveUserSettings(objData As UserSettingsDetails) As Long Implements IPropertyInspector.SaveUserSettings
        Return New BLDefaultSettings().SaveUserSettings(objData)
    End Function

#End Region
#Region "User Defined Settings"


    ''' <summary>
    ''' The email string is forwarded unchanged to BLEmployeeBasics.GetUserID, and its Integer
    ''' result is returned as is.
    ''' </summary>
    Public Function GetUserID(email As String) As Integer Implements IPropertyInspector.GetUserID
        Return New BLEmployeeBasics().GetUserID(email)
    End Function

#End Region
#End Region

#Region "Backup And Restore"


    Public Function GetAllBackupTypes() As List(Of BLBackupTypes) Implements IPropertyInspector.GetAllBackupTypes
        Return New BLBackupTypes().GetAllBackupTypes()
    End Function

    ''' <summary>
    ''' messageKey is ByRef, so any text the business method assigns to it becomes visible to the
    ''' caller alongside the returned Long.
    ''' </summary>
    Public Function BackupHistorySaveOrUpdate(loBackup As BLBackupHistory, ByRef messageKey As String) As Long Implements IPropertyInspector.BackupHistorySaveOrUpdate
        Return New BLBackupHistory().BackupHistorySaveOrUpdate(loBackup, messageKey)
    End Function


    ''' <summary>
    ''' Both Catch clauses rethrow the exception they caught, so a general exception here is not
    ''' converted by PIException; callers may receive either the fault type or the raw
    ''' business-layer exception.
    ''' </summary>
    Public Function DeleteBackupHistory(loginUserId As Integer, backupHistoryId As Long) As Boolean Implements IPropertyInspector.DeleteBackupHistory
        Try
            Return New BLBackupHistory().DeleteBackupHistory(loginUserId, backupHistoryId)
        Catch fex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw fex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Transparancy"
    ''' <summary>
    ''' Takes no arguments and returns the list produced by
    ''' BLTransparancyData.GetTransparancyUserId, with no Try block, so exceptions reach the caller
    ''' as the business layer raised them.
    ''' </summary>
    Public Function GetTransparancyUserId() As List(Of BLTransparancyData) Implements IPropertyInspector.GetTransparancyUserId
        Return New BLTransparancyData().GetTransparancyUserId()
    End Function
#End Region

End Class
