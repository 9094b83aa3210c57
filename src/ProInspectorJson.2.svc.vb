Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports CH.Business
Imports CH.ServiceContract
Imports Newtonsoft.Json
Imports PI.Business
Imports PI.Data
Imports PI.Entity
Imports PI.Logging
Imports PI.TranslationLayer

Partial Public Class ProInspectorJson
    Implements IProInspectorJson

#Region "Send EMAIL"

    ''' <summary>
    ''' Send EMAIL to the email ID of the respective vendor
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="templateCode"></param>
    ''' <param name="executionId"></param>
    ''' <param name="pdfUrl"></param>
    ''' <param name="errorCode"></param>
    ''' <param name="client_ID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("This method is obsolete, it has been replaced by GetCompleteInspectionParameter in BLCompleteInspection")>
    Public Function EmailPreview(userId As Integer, templateCode As String, executionId As Long, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageId As Integer = 0) As EmailDataSource Implements IProInspectorJson.EmailPreview
        ' Every operation in this class starts with IsValidateUserWithToken. When the check fails,
        ' the method throws a PIException tagged with its own name instead of returning a value,
        ' so a caller never gets a default result for an unauthenticated request. Here the preview
        ' is built by a new EmailDataSource. The optional client, vertical and language ids are
        ' forwarded by name, with 0 when they are omitted, and errorCode is passed ByRef so that
        ' the data layer can report back to the caller.
        If (IsValidateUserWithToken()) Then
            Return (New EmailDataSource).EmailPreview(userId, templateCode, executionId, pdfUrl, errorCode, client_ID:=client_ID, verticalId:=verticalID, languageId:=languageId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "EmailPreview")
        End If
    End Function

    ''' <summary>
    ''' Picks one of two preview builders, depending on whether the project is tied to a BPM
    ''' definition. Projects with one get the project-report preview. Every other case, including a
    ''' project that is not found, falls back to the generic EmailPreview with the fixed template
    ''' code "RPEM" and the given executionId.
    ''' </summary>
    Public Function ProjectReportEmailPreview(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, templateCode As String, pdfUrl As String, ByRef errorCode As String) As EmailDataSource Implements IProInspectorJson.ProjectReportEmailPreview
        Try
            If (IsValidateUserWithToken()) Then
                Dim objemaildata As New EmailDataSource()
                Dim objProjectbasicsBL As New BLProjectBasics
                Dim objProjectbasics As New ProjectBasics
                ' GetProjectbyId replaces the ProjectBasics instance created on the line above, so
                ' the result can be Nothing when no project matches the projectId and clientId
                ' pair.
                objProjectbasics = objProjectbasicsBL.GetProjectbyId(projectId, clientId)
                If (Not objProjectbasics Is Nothing) Then
                    ' Only a positive ID_PI_BPMDefinition selects the project path. For example, a
                    ' value of 0 or a negative value drops through to the "RPEM" fallback below,
                    ' just as a missing project does.
                    If (objProjectbasics.ID_PI_BPMDefinition > 0) Then
                        Return objemaildata.ProjectReportEmailPreview(clientId, verticalId, languageId, loginUseId, projectId, templateCode, pdfUrl, errorCode)
                    End If
                End If
                ' The fallback passes loginUseId as the user id and does not use templateCode or
                ' projectId. The "RPEM" code is fixed here, whatever template the caller asked
                ' for.
                Return objemaildata.EmailPreview(loginUseId, "RPEM", executionId, pdfUrl, errorCode, client_ID:=clientId, verticalId:=verticalId, languageId:=languageId)
            Else
                ' Unlike the obsolete overloads, this failure carries the FailedAuthenticate error
                ' type as well as the message and the method name.
                Throw ExceptionContainer.PIException(Business.ErrorCode.ErrorType.FailedAuthenticate, "Authentication Failed", "ProjectReportEmailPreview")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)

            ' Faults that are already a WebFaultException(Of ExceptionContainer) are rethrown
            ' unchanged. This catch must stay ahead of the general one, or those faults would be
            ' wrapped a second time.
            Throw pEx
        Catch ex As Exception
            ' Any other exception is wrapped by PIException with the method name, so callers
            ' receive the same fault shape as for the handled cases.
            Throw ExceptionContainer.PIException(ex, "ProjectReportEmailPreview")
        End Try
    End Function

    ''' <summary>
    ''' The subject arrives URL-encoded for the ampersand only. The sending itself, with the
    ''' template, execution, sender, recipients and PDF link, is left to
    ''' EmailDataSource.SendMailReport.
    ''' </summary>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function SendMailReport(userId As Integer, templateCode As String, executionId As Long, mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalID As Integer = 0, Optional languageID As Integer = 0) As Boolean Implements IProInspectorJson.SendMailReport

        Try
            If (IsValidateUserWithToken()) Then
                Dim objSendMail = New EmailDataSource()
                ' The check guards the Replace call, which would otherwise be invoked on a Nothing
                ' subject. An empty or missing subject is passed on as it is.
                If (Not String.IsNullOrEmpty(mailSubject)) Then
                    ' "%26" is the percent-encoding of "&". For example, "Parts %26 Labour"
                    ' becomes "Parts & Labour" before it reaches the mail layer. No other escape
                    ' sequences are decoded.
                    mailSubject = mailSubject.Replace("%26", "&")
                End If
                Return objSendMail.SendMailReport(userId, templateCode, executionId, mailFrom, mailTo, mailCC, mailSubject, pdfUrl, errorCode, client_ID:=client_ID, verticalId:=verticalID, languageId:=languageID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SendMailReport")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException
            ' This catch handles the non-generic WebFaultException, which also covers the generic
            ' WebFaultException(Of T) forms, and rethrows it.
            Throw pEx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Triggers an HTML Email. (Email may contain images and formatted text.)
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="mailTo"></param>
    ''' <param name="mailCC"></param>
    ''' <param name="mailSubject"></param>
    ''' <param name="strmailbody"></param>
    ''' <param name="errorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendEmail(scheduleId As String, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean Implements IProInspectorJson.SendEmail
        ' Sends a caller-supplied HTML body. When a schedule id is given, the first argument to
        ' SendMail comes from EmailBusiness.GetFromEmailId for that schedule.
        Try
            If (IsValidateUserWithToken()) Then
                Dim email As New EmailDataSource()
                Dim bleamil As New EmailBusiness
                ' Stays an empty string when no scheduleId is supplied, so SendMail then receives
                ' "" as its first argument.
                Dim ICarSupplierId As String = ""
                If Not String.IsNullOrEmpty(mailSubject) Then
                    ' Turns an encoded "%26" back into "&", for the same reason as in
                    ' SendMailReport.
                    mailSubject = mailSubject.Replace("%26", "&")
                End If
                If (Not String.IsNullOrEmpty(scheduleId)) Then
                    ' The lookup runs only for a non-empty scheduleId, so an empty id never
                    ' reaches the business layer.
                    ICarSupplierId = bleamil.GetFromEmailId(scheduleId)
                End If
                Return email.SendMail(ICarSupplierId, mailTo, mailCC, mailSubject, strmailbody, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SendEmail")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException
            Throw pEx
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The sending counterpart of ProjectReportEmailPreview, using the same BPM-definition test.
    ''' BPM projects send with the "RPEM_PROJECT" template and record the sent date. Other projects
    ''' fall back to SendMailReport with "RPEM".
    ''' </summary>
    Public Function ProjectReportSendEmail(clientId As Integer, executionId As Long, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, mailTo As String, mailCC As String, mailSubject As String, strmailbody As String, ByRef errorCode As String) As Boolean Implements IProInspectorJson.ProjectReportSendEmail
        Try
            ' The subject is decoded before either branch runs, so both mail paths receive the
            ' same text.
            If (IsValidateUserWithToken()) Then
                Dim email As New EmailDataSource()
                If Not String.IsNullOrEmpty(mailSubject) Then
                    mailSubject = mailSubject.Replace("%26", "&")
                End If

                Dim objProjectbasicsBL As New BLProjectBasics
                Dim objProjectbasics As New ProjectBasics
                ' A Nothing result, meaning no project for this clientId, skips the BPM branch and
                ' goes to the generic send.
                objProjectbasics = objProjectbasicsBL.GetProjectbyId(projectId, clientId)
                If (Not objProjectbasics Is Nothing) Then
                    If (objProjectbasics.ID_PI_BPMDefinition > 0) Then
                        ' The result of ProjectReportSendMail decides both the return value and
                        ' whether the sent date is written.
                        If (email.ProjectReportSendMail(clientId, verticalId, languageId, loginUseId, projectId, "RPEM_PROJECT", mailTo, mailCC, mailSubject, strmailbody, errorCode)) Then
                            Dim objProjectReportTemplateVersionBL As New BLRelatorioTemplateVersion
                            ' The mail-sent date for the project is updated only after a
                            ' successful send. A failed send returns False and leaves the stored
                            ' date unchanged.
                            objProjectReportTemplateVersionBL.UpdateProjectReportMailSentDate(loginUseId, projectId)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
                ' In the fallback the sender is passed as an empty string, and the return value is
                ' whatever SendMailReport returns.
                Return email.SendMailReport(loginUseId, "RPEM", executionId, "", mailTo, mailCC, mailSubject, strmailbody, errorCode, client_ID:=clientId, verticalId:=verticalId, languageId:=languageId)
            Else
                Throw ExceptionContainer.PIException(Business.ErrorCode.ErrorType.FailedAuthenticate, "Authentication Failed", "ProjectReportSendEmail")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException

            Throw pEx
        Catch ex As Exception

            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' This function verifies if the object of the teritory is already in use
    ''' </summary>
    ''' <param name="projectObjectId">id of the project Object </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObjectAlreadyInUse(projectObjectId As Long, establishmentId As Long) As Boolean Implements IProInspectorJson.ObjectAlreadyInUse
        ' Delegates to BLProjectObjects, passing the project object id and the establishment id
        ' together, so the answer applies to that pairing.
        If (IsValidateUserWithToken()) Then
            Return (New BLProjectObjects).ObjectAlreadyInUse(projectObjectId, establishmentId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "ObjectAlreadyInUse")
        End If
    End Function

    ''' <summary>
    ''' Returns the objects for all the establishments that he has access to
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserEntities(userId As Integer) As List(Of LookupData) Implements IProInspectorJson.GetUserEntities
        ' The list is built by BLAgendamentor.GetEntitiesForTechnician for the given userId. The
        ' caller's own token only decides whether the call runs at all.
        If (IsValidateUserWithToken()) Then
            Return (New BLAgendamentor).GetEntitiesForTechnician(userId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetUserEntities")
        End If
    End Function

    ''' <summary>
    ''' Returns state,Country and Distance values
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDefaultValues(userId As Integer) As BLProjectDefaultValues Implements IProInspectorJson.GetDefaultValues
        ' Returns the BLProjectDefaultValues instance produced by a fresh BLProjectDefaultValues
        ' for the given userId.
        If (IsValidateUserWithToken()) Then
            Return (New BLProjectDefaultValues).GetDefaultValues(userId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDefaultValues")
        End If
    End Function

    ''' <summary>
    ''' This Function Returns state,Country,RangeKm values name
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="ComponentId"></param>
    ''' <returns>DefaultSettings</returns>
    ''' <remarks></remarks>
    Public Function GetDefaultValuesV3(clientId As Integer, userId As Integer, verticalId As Long, languageId As Integer, ComponentId As Integer) As PI.Entity.DefaultSettings Implements IProInspectorJson.GetDefaultValuesV3
        If (IsValidateUserWithToken()) Then
            ' BLDefaultSettings is given only clientId, verticalId and ComponentId, so the result
            ' depends on those three values alone.
            Return (New BLDefaultSettings).GetDefaultSettings(clientId, verticalId, ComponentId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDefaultValuesV3")
        End If
    End Function

    ''' <summary>
    ''' service to delete agendamentor
    ''' </summary>
    ''' <param name="AgendamentorId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteAgendamentorBasedOnCreatedId(AgendamentorId As Integer, LoginUserid As Integer, ByRef errorCode As String) As Boolean Implements IProInspectorJson.DeleteAgendamentorBasedOnCreatedId
        ' The business object is created before the Try, outside the exception handling below.
        Dim objAgendamentor As New BLAgendamentor
        Try
            If (IsValidateUserWithToken()) Then
                ' errorCode is passed ByRef, so the business layer can set it even when the call
                ' returns False.
                Return objAgendamentor.DeleteAgendamentorBasedOnCreatedId(AgendamentorId, LoginUserid, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteAgendamentorBasedOnCreatedId")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)

            Throw pEx
        Catch ex As Exception

            Throw ExceptionContainer.PIException(ex, "DeleteAgendamentorBasedOnCreatedId")
        End Try
    End Function

    ''' <summary>
    ''' Function is used to add the remaining results to the database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String) As String Implements IProInspectorJson.GenerateReport
        Try
            If (IsValidateUserWithToken()) Then
                Dim schedule As New BLAgendamentor
                Dim report As New BLReportGeneration
                Dim icar As New BLICarIntegration
                Dim documentTypeNo As String = String.Empty
                Dim reportTemplateCoe As Long = 0
                Dim strFormat As String = "PDF"
                ' Only the report generator is called. It receives a template code of 0 and the
                ' format string "PDF" alongside the caller's formatType, and its string result is
                ' returned as it is.
                Return report.GenerateReport(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode, reportTemplateCoe, strFormat)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GenerateReport")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)

            Throw pEx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Function is used to send Report to ERP system
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="errorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendReportToERP(clientID As Integer, userID As Integer, scheduleId As Integer, pdfURL As String, ByRef errorCode As String) As Boolean Implements IProInspectorJson.SendReportToERP
        Try
            ' Starts as False and is set only when the integration access check passes, so a
            ' client without that integration gets False and no document is sent.
            Dim result As Boolean
            If (IsValidateUserWithToken()) Then
                Dim icar As New BLICarIntegration
                Dim objSchedule As New BLAgendamentor

                'get last sent date
                Dim lastSent = BLAgendamentor.GetLastSentDate(scheduleId)
                ' GetICarIntegrationAccess is asked whether this client has the SendReportToERP
                ' integration type. The empty third argument is passed the same way as in
                ' CloseInspection.
                If (GetICarIntegrationAccess(ICarITGTypes.SendReportToERP, clientID, "")) Then  '3 = Report to ICAR
                    ' SendDocument receives the caller's pdfURL directly, and its Boolean result
                    ' becomes the method's return value.
                    result = icar.SendDocument(userID, scheduleId, pdfURL, errorCode)
                End If
                Return result
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SendReportToERP")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)

            Throw pEx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the completed questions in the checklist
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="ExecutedQuestionCount"></param>
    ''' <param name="ExecutedCriticalNegativeCount"></param>
    ''' <param name="ExecutedNonCriticalNegativeCount"></param>
    ''' <param name="price"></param>
    ''' <param name="observation"></param>
    ''' <param name="systemResult"></param>
    ''' <param name="inspectionDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("This function is obsolete, it has been replaced by InspectionComplete")>
    Public Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date) As List(Of CriticalQuestion) Implements IProInspectorJson.GetInspectionResult
        If (IsValidateUserWithToken()) Then
            ' The counters, price, observation, system result and inspection date are ByRef, so
            ' they reach the caller as values filled by InspectionStatistics.GetInspectionResult.
            ' The returned list holds the CriticalQuestion entries.
            Return (New InspectionStatistics).GetInspectionResult(scheduleId, ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionResult")
        End If
    End Function


    Public Function GetInspectionStatistics(inspectionID As Long) As InspectionStatistics Implements IProInspectorJson.GetInspectionStatistics
        If (IsValidateUserWithToken()) Then
            ' A new InspectionStatistics instance loads the statistics for the inspection id and
            ' returns them.
            Return (New InspectionStatistics).GetInspectionStatistics(inspectionID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionStatistics")
        End If
    End Function

    ''' <summary>
    ''' Updates the Result for a CompleteInspection
    ''' </summary>
    ''' <param name="technicianId"></param>
    ''' <param name="scheduleId"></param>
    ''' <param name="result"></param>
    ''' <param name="observation"></param>
    ''' <param name="newPrice"></param>
    ''' <param name="message"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, ByRef message As String) As Boolean Implements IProInspectorJson.UpdateInspectionResult
        If (IsValidateUserWithToken()) Then
            Dim objBlCheckList As New BLCheckListExecution

            ' The numeric result code is mapped onto the InspectionResult enum, in the same way as
            ' in CommitInspectionResult.
            Dim inspectionResult As BLCheckListExecution.InspectionResult
            ' Only 3 and 2 have their own cases. Every other value, such as 0, 1 or 5, falls
            ' through to Reprovado.
            If result = 3 Then
                inspectionResult = BLCheckListExecution.InspectionResult.Aprovado 'Approved
            Else
                If result = 2 Then
                    inspectionResult = BLCheckListExecution.InspectionResult.AprovadoParcial 'Partially approved
                Else
                    inspectionResult = BLCheckListExecution.InspectionResult.Reprovado 'Reproved
                End If
            End If

            ' The inspection date argument is passed as Nothing, and message is filled ByRef by
            ' the business layer.
            Return objBlCheckList.CommitInspectionResult(technicianId, scheduleId, inspectionResult, observation, newPrice, Nothing, message)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateInspectionResult")
        End If
    End Function

    ''' <summary>
    ''' This function is used to get the default values from the configuration table
    ''' </summary>
    ''' <returns>list of BLClientReportsConfiguration object</returns>
    ''' <remarks>as object</remarks>
    Public Function GetDataClientReports() As List(Of BLClientReportsConfiguration) Implements IProInspectorJson.GetDataClientReports
        If (IsValidateUserWithToken()) Then
            Dim objBlReportGeneration As New BLReportGeneration
            ' Takes no parameters, so every authenticated caller receives the same configuration
            ' list from BLReportGeneration.
            Return objBlReportGeneration.GetDataClientReports()
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDataClientReports")
        End If
    End Function

    Public Function ReportEmailTemplateList() As List(Of EmailDataSource) Implements IProInspectorJson.ReportEmailTemplateList
        If (IsValidateUserWithToken()) Then
            Dim ObjEmailDataSource As New EmailDataSource
            ' Returns the template list produced by EmailDataSource.ReportEmailTemplateList.
            Return ObjEmailDataSource.ReportEmailTemplateList()
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "ReportEmailTemplateList")
        End If
    End Function
    ''' <summary>
    ''' Saves or updates transaction data
    ''' </summary>
    ''' <param name="pTransaction">input object of type BLTransaction </param>
    ''' <returns>returns integer ID of saved or updated data</returns>
    ''' <remarks>as object</remarks>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function SaveOrUpdateTransacrions(pTransaction As BLTransaction) As Long Implements IProInspectorJson.SaveOrUpdateTransacrions
        If (IsValidateUserWithToken()) Then
            Dim objBlTransaction As New BLTransaction
            ' The business layer's result message is collected into this local variable and is not
            ' returned, so callers only see the saved or updated id.
            Dim resultMsg As String = ""
            ' A new BLTransaction instance performs the save, and the incoming pTransaction is
            ' passed to it as data.
            Return objBlTransaction.SaveOrUpdateTransacrions(pTransaction, resultMsg)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveOrUpdateTransacrions")
        End If
    End Function

    ''' <summary>
    ''' Gets the latest Transaction of a user
    ''' </summary>
    ''' <param name="scheduleId">inspection or service ID</param>
    ''' <param name="employeeId">transaction user</param>
    ''' <returns>List of BLTransaction</returns>
    ''' <remarks></remarks>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function GetTransactionByEmployee(scheduleId As Long, employeeId As Long) As BLTransaction Implements IProInspectorJson.GetTransactionByEmployee
        If (IsValidateUserWithToken()) Then
            Dim objBlTransaction As New BLTransaction
            ' Returns the single transaction found for the schedule and employee pair.
            Return objBlTransaction.GetTransactionByEmployee(scheduleId, employeeId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTransactionByEmployee")
        End If
    End Function

    ''' <summary>
    ''' Returns List of transactions of a user for the given date range
    ''' </summary>
    ''' <param name="employeeId">transaction user</param>
    ''' <param name="tranactionTypeId">type of transaction</param>
    ''' <param name="TransactionFromDate">transaction start date</param>
    ''' <param name="TransactionToDate">transaction end date</param>
    ''' <param name="employeeBalanceValue">available balance as a user</param>
    ''' <returns>List of BLTransaction object</returns>
    ''' <remarks>Returns List of transaction data</remarks>
    Public Function GetTransaction(employeeId As Long, tranactionTypeId As Long, TransactionFromDate As Date, TransactionToDate As Date, PIServiceTypeID As String, FilterCondition As String, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction) Implements IProInspectorJson.GetTransaction
        If (IsValidateUserWithToken()) Then
            Dim objBlTransaction As New BLTransaction
            ' employeeBalanceValue is ByRef and is filled by BLTransaction.GetTransaction. The
            ' date range, service type and filter condition are forwarded unchanged.
            Return objBlTransaction.GetTransaction(employeeId, tranactionTypeId, TransactionFromDate, TransactionToDate,
                                                   PIServiceTypeID, FilterCondition, employeeBalanceValue)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetTransaction")
        End If
    End Function
    ''' <summary>
    ''' returns the inspection result type which include boolean, verification or decision
    ''' </summary>
    ''' <param name="checklistId">takes checklistId as parameter</param>
    ''' <returns>returns inspectionresult type</returns>
    ''' <remarks></remarks>
    <Obsolete("This method is obsolete, it has been replaced by GetConfigurationParameters in BLConfigurationParameters, It is not useing after ipad version 2.6.3.14")>
    Public Function GetInspectionResultType(checklistId As Integer) As String Implements IProInspectorJson.GetInspectionResultType
        If (IsValidateUserWithToken()) Then
            Dim objblPIServiceTypes As New PI.Business.BLPIServiceTypes
            ' The result type string comes from BLPIServiceTypes for the given checklistId.
            Return (objblPIServiceTypes.GetInspectionResultType(checklistId))
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionResultType")
        End If
    End Function

    ''' <summary>
    ''' Returns List of contacts
    ''' </summary>
    ''' <returns>returns list of BLContacts object</returns>
    ''' <remarks></remarks>
    Public Function GetContact() As List(Of Business.BLContacts) Implements IProInspectorJson.GetContact
        If (IsValidateUserWithToken()) Then
            Dim objBlContacts As New BLContacts
            ' Takes no filter, so the full contact list from BLContacts.GetContact is returned.
            Return objBlContacts.GetContact()
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetContact")
        End If
    End Function

    ''' <summary>
    ''' This interface is used to Track device location
    ''' </summary>
    ''' <param name="UDID"></param>
    ''' <param name="UserId">userLogId</param>
    ''' <param name="Longitude">longitude</param>
    ''' <param name="Lattitude">latitude</param>
    ''' <param name="LogText">logtext - Location Address</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TrackDevice(UDID As String, UserId As Integer, Longitude As String, Lattitude As String, LogText As String, appVersion As String,
                                inspectionCode As String, ByRef errorCode As String) As Boolean Implements IProInspectorJson.TrackDevice
        If (IsValidateUserWithToken()) Then
            Dim objdevice As New Device
            ' Longitude and latitude are strings and are forwarded as they are, without parsing.
            ' The device layer sets errorCode ByRef.
            Return objdevice.TrackDevice(UDID, UserId, Longitude, Lattitude, LogText, appVersion, inspectionCode, errorCode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "TrackDevice")
        End If
    End Function

    ''' <summary>
    ''' Returns the completion status of the Checklist
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <param name="ExecutedQuestionCount"></param>
    ''' <param name="ExecutedCriticalNegativeCount"></param>
    ''' <param name="ExecutedNonCriticalNegativeCount"></param>
    ''' <param name="price"></param>
    ''' <param name="observation"></param>
    ''' <param name="systemResult"></param>
    ''' <param name="inspectionDate"></param>
    ''' <param name="errorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("This method is obsolete, it has been replaced by PublishInspection in BLCompleteInspection")>
    Public Function InspectionComplete(scheduleId As Integer, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date, ByRef errorCode As String) As List(Of LookupData) Implements IProInspectorJson.InspectionComplete
        If (IsValidateUserWithToken()) Then
            Dim objCheckListExecution As New BLCheckListExecution
            ' The statistics are returned through the ByRef parameters, as in GetInspectionResult,
            ' and errorCode is set by BLCheckListExecution.InspectionCompleted.
            Return objCheckListExecution.InspectionComplete(scheduleId, ExecutedQuestionCount, ExecutedCriticalNegativeCount, ExecutedNonCriticalNegativeCount, price, observation, systemResult, inspectionDate, errorCode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "InspectionComplete")
        End If
    End Function

    ''' <summary>
    ''' Performs the Complete InspectionAction
    ''' </summary>
    ''' <param name="technicianId"></param>
    ''' <param name="scheduleId"></param>
    ''' <param name="startTime"></param>
    ''' <param name="endTime"></param>
    ''' <param name="errorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InspectionCompleted(technicianId As Integer, scheduleId As Integer, startTime As Date, endTime As Date, ByRef errorCode As String, Optional ActivityType As String = "", Optional ClientID As Integer = 0, Optional activityID As Long = 0, Optional statusCode As String = "IN", Optional activityStatus As Integer = 1, Optional reviewall As Boolean = False, Optional ReviewAllActivity As Long = 0, Optional PinColorCode As String = "") As InspectionCompleteInfo Implements IProInspectorJson.InspectionCompleted
        ' Completes the checklist first, and then runs the follow-up steps in order. It unlocks
        ' the schedule, resets any disagreement, updates the BPM activity status, may change the
        ' schedule status, adds validity flags from the result description, replaces the
        ' observation with activity comments, and sets the pin colour. Most later steps apply only
        ' when activityID is non-zero.
        If (IsValidateUserWithToken()) Then

            Dim objCheckListExecution As New BLCheckListExecution
            Dim objBlSchedule As New BLSchedule
            Dim inspinfo As New InspectionCompleteInfo
            Dim statuscodetoupdate As String = "IN"
            Dim objchecklistresult As New BLChecklistResultType
            Dim objbpmActivityType As New BLBPMDefinition

            ' Both dates are wrapped as nullable values so that an unset date can be passed to the
            ' business layer as Nothing.
            Dim stDate As New Nullable(Of DateTime)(startTime)
            Dim objbpmrejection As New BLBPMDefinition
            Dim eDate As New Nullable(Of DateTime)(endTime)


            ' A DateTime that was never set holds the default value, New DateTime
            ' (DateTime.MinValue). Such a startTime is turned into Nothing rather than being
            ' stored as a real start time.
            If (stDate = New DateTime) Then
                stDate = Nothing
            End If
            If (eDate = New DateTime) Then
                eDate = Nothing
            End If

            ' The fixed False argument and the ClientID are passed to the business call, and
            ' errorCode is filled here. Every check below reads that errorCode.
            inspinfo = objCheckListExecution.InspectionCompleted(technicianId, scheduleId, stDate, eDate, errorCode, False, ClientID)


            ' The schedule is unlocked right after the completion call, whatever errorCode it
            ' produced.
            objBlSchedule.UnlockInspectionByScheduleID(scheduleId)
            ' The disagreement reset is skipped when errorCode reports a failed authentication or
            ' when there is no BPM activity.
            If (Not (errorCode = Business.ErrorCode.ErrorType.FailedAuthenticate) AndAlso activityID <> 0) Then
                objbpmrejection.updateDisgaree(0, technicianId, False, scheduleId)
            End If

            If (activityID <> 0) Then
                ' The activity is updated only on success ("0") or on a success with an
                ' invalid-result message. Any other error code leaves the BPM activity untouched.
                If errorCode.Equals("0") OrElse errorCode.Equals(Business.ErrorCode.ErrorType.SuccessWithInvalidResultmessage) Then
                    If (activityStatus = 8) Then ' when the activity is rejected by mediator then activity stauts is Rejected reported by Mediator (RRS)
                        statuscodetoupdate = "RRS"
                    End If
                    ' The review-all flag overrides the status chosen above. For example, with
                    ' activityStatus 8 and reviewall True, the status becomes "RI" and not "RRS",
                    ' because this assignment comes last.
                    If (reviewall = True) Then

                        statuscodetoupdate = "RI"
                        ' In review-all mode, the separate ReviewAllActivity is first marked "IN",
                        ' and then the main activity receives "RI" on the line that follows.
                        objbpmActivityType.UpdateExecutionActivity("IN", ReviewAllActivity, , technicianId)

                    End If
                    objbpmActivityType.UpdateExecutionActivity(statuscodetoupdate, activityID, , technicianId)
                End If
            End If

            ' Every listed condition must hold before the schedule status is set to 30: there is a
            ' BPM activity, no review-all activity, ActivityType is not "A", cloning is allowed
            ' and the completion succeeded.
            If (activityID <> 0 AndAlso ReviewAllActivity = 0 AndAlso ActivityType <> "A" AndAlso inspinfo.IsAllowClone = True AndAlso errorCode = 0) Then
                objCheckListExecution.UpdateStatusInAgendamento(scheduleId, 30)
            End If

            ' The result description is looked up only when the completion returned both a result
            ' and a checklist id.
            If (inspinfo.Result <> "" AndAlso inspinfo.ChecklistId <> 0) Then
                Dim DescriptionResult As PI_ResultDescription
                DescriptionResult = objchecklistresult.GetResultDescriptionDetails(inspinfo.ChecklistId, inspinfo.Result)
                If Not DescriptionResult Is Nothing Then
                    ' GetValueOrDefault(False) means that a description without these flags
                    ' reports validity as neither enabled nor mandatory.
                    inspinfo.EnableValidity = DescriptionResult.EnableValidityDate.GetValueOrDefault(False)
                    inspinfo.MandatoryValidity = DescriptionResult.MandatoryValidityDate.GetValueOrDefault(False)
                End If
            End If

            If (activityID <> 0) Then
                ' For BPM activities, the observation returned to the caller is replaced by the
                ' comments stored on the activity.
                inspinfo.Observation = objbpmActivityType.GetActivityComments(activityID)
            End If

            ' The caller sends the colour without "#", and the prefix is added here. For example,
            ' "FF0000" is stored as "#FF0000". An empty PinColorCode leaves the pin unchanged.
            If (PinColorCode <> "") Then objBlSchedule.UpdateAgendamentorPinColorCode(scheduleId, "#" & PinColorCode)

            Return inspinfo


        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "InspectionCompleted")
        End If

    End Function

    ''' <summary>
    ''' Commits the InspectionResult
    ''' </summary>
    ''' <param name="technicianId"></param>
    ''' <param name="scheduleId"></param>
    ''' <param name="result"></param>
    ''' <param name="observation"></param>
    ''' <param name="newPrice"></param>
    ''' <param name="inspectionDate"></param>
    ''' <param name="errorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CommitInspectionResult(technicianId As Integer, scheduleId As Integer, result As Integer, observation As String, newPrice As Decimal, inspectionDate As Date, ByRef errorCode As String, Optional statusCode As String = Nothing, Optional activityID As Long = 0, Optional ReviewAll As Boolean = False, Optional ReviewAllactivityID As Long = 0, Optional InActiveReviewAll As Long = 0, Optional IsAuditReInsert As Boolean = False) As Boolean Implements IProInspectorJson.CommitInspectionResult
        If (IsValidateUserWithToken()) Then
            Dim objBlCheckList As New BLCheckListExecution
            Dim inspectionResult As BLCheckListExecution.InspectionResult
            Dim objBlEstablishment As New BLEstablishment
            Dim objbpmrejection As New BLBPMDefinition
            Dim ResultStatus As String = String.Empty
            Dim IsPinColorcodeSet As Boolean = True
            ' The result code is mapped twice: once to the enum used for the commit, and once to
            ' the letter A, P or F passed to RemoveValidityDate. Any code other than 3 or 2
            ' becomes Reprovado and "F".
            If result = 3 Then
                inspectionResult = BLCheckListExecution.InspectionResult.Aprovado 'Approved
                ResultStatus = "A"
            Else
                If result = 2 Then
                    inspectionResult = BLCheckListExecution.InspectionResult.AprovadoParcial 'Partially approved
                    ResultStatus = "P"
                Else
                    inspectionResult = BLCheckListExecution.InspectionResult.Reprovado 'Reproved
                    ResultStatus = "F"
                End If
            End If
            If Not String.IsNullOrEmpty(observation) Then
                ' The observation is decoded before it is used, so the committed result and any
                ' BPM update store the same decoded text.
                observation = observation.Replace("%26", "&")
            End If
            ' The Boolean returned by this commit is the method's final result. The steps after it
            ' run whatever that result is, and they do not change it.
            Dim res As Boolean = objBlCheckList.CommitInspectionResult(technicianId, scheduleId, inspectionResult, observation, newPrice, inspectionDate, errorCode)
            ' Validity dates are handled using the result letter, and this runs even when the
            ' commit returned False.
            objBlEstablishment.RemoveValidityDate(technicianId, scheduleId, ResultStatus)
            ' In Visual Basic, comparing a String with Nothing treats Nothing as "", so an empty
            ' statusCode also counts as missing here. This first branch covers a plain activity
            ' update: there is a status and an activity, and neither review-all nor audit
            ' re-insert is set.
            If Not statusCode = Nothing AndAlso Not activityID = 0 AndAlso Not ReviewAll AndAlso Not IsAuditReInsert Then
                objbpmrejection.UpdateExecutionActivity(statusCode, activityID, observation, technicianId)
            ElseIf Not statusCode = Nothing AndAlso Not activityID = 0 AndAlso Not ReviewAll AndAlso IsAuditReInsert <> Nothing Then
                objbpmrejection.updateReportSubmission(statusCode, activityID, observation, technicianId, InActiveReviewAll)
            ElseIf Not statusCode = Nothing AndAlso Not activityID = 0 Then
                ' The remaining case is review-all with a status and an activity. The status
                ' returned by RejectByReviewAll is stored locally and does not affect the return
                ' value.
                If ReviewAll Then
                    Dim status As Integer
                    status = objbpmrejection.RejectByReviewAll(activityID, statusCode, ReviewAllactivityID, technicianId, observation, InActiveReviewAll)
                End If
            End If
            'Update Close date for the respective projects in Agendamentor
            If Not activityID = 0 Then
                Dim objblSchedule As New BLSchedule
                Dim objQuickInsInfo As New QuickInspectionInfo
                ' Quick inspection info is read only for BPM activities. When it returns Nothing,
                ' the pin flag stays True.
                objQuickInsInfo = objblSchedule.GetQuickInspectionInfo(scheduleId)
                If Not objQuickInsInfo Is Nothing Then
                    ' Any StatusID other than 10 clears the flag, so the closed lifecycle status
                    ' is not set. A status of 10 instead stamps the close date on every schedule
                    ' of that project.
                    If objQuickInsInfo.StatusID <> 10 Then
                        IsPinColorcodeSet = False
                    Else
                        objblSchedule.UpdateClosedDateforAgendamentors(objQuickInsInfo.ProjectID)
                    End If
                End If
            End If
            ' The flag stays True when there is no activity or no quick inspection info, and in
            ' those cases the inspection is marked closed.
            If IsPinColorcodeSet Then
                Dim objbllifecycle As New BLStatusMaintenance
                objbllifecycle.UpdateInspectionClosedStatus(technicianId, scheduleId, BLClients.ClosedInspectionLifecycle.Concluído) '4 - Conclued
            End If

            Return res


        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "CommitInspectionResult")
        End If
    End Function


    ''' <summary>
    ''' Function closes the Inspection for the given scheduleId
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="scheduleId"></param>
    ''' <param name="closeInspectionLifeCycle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CloseInspection(userId As Integer, scheduleId As Integer, closeInspectionLifeCycle As Integer) As Boolean Implements IProInspectorJson.CloseInspection
        Try
            If (IsValidateUserWithToken()) Then
                Dim objBlCheckList As New BLCheckListExecution
                Dim objblAgendamentor As New BLAgendamentor
                Dim ClientId As Integer
                Dim errorMessage As String = String.Empty
                ' The lifecycle value from the caller is passed to the close operation. The
                ' returned status alone decides the return value, and the integration steps below
                ' do not alter it.
                Dim status As Boolean = objBlCheckList.CloseInspection(userId, scheduleId, closeInspectionLifeCycle)
                ' The client id is read from the schedule and not supplied by the caller, so the
                ' integration access checks below apply to the client that owns the schedule.
                ClientId = objblAgendamentor.GetClientIdByScheduleId(scheduleId)
                If (status = True) Then
                    ' All the integration work runs only after a successful close and only for
                    ' clients that have the Dispacher integration type.
                    If (GetICarIntegrationAccess(ICarITGTypes.Dispacher, ClientId, "")) Then '1 = Dispacher
                        Dim icar As New BLICarIntegration
                        Dim report As New BLReportGeneration
                        Dim SupplierNo As String = New BLAgendamentor().GetSupplierNoForICar(scheduleId)
                        ' A work order is created only when the schedule has no supplier number,
                        ' meaning an empty string or a value equal to zero. Any error text it
                        ' produces goes into errorMessage and is not returned.
                        If (String.IsNullOrEmpty(SupplierNo)) OrElse (SupplierNo = 0) Then
                            icar.CreateWorkOrder(userId, scheduleId, errorMessage)
                        End If
                        ' The intervention is sent in every case, whether a work order was just
                        ' created or the schedule already had a supplier number.
                        icar.SendInterventionToICar(userId, scheduleId)
                        Dim filePath As String = String.Empty

                        ' The PDF is generated with no template, version or format id, and its
                        ' returned path is the file sent below.
                        filePath = report.GenerateReport(scheduleId, Nothing, Nothing, Nothing, "", Nothing, "PDF")
                        Dim arglastSentDate As Nullable(Of Date) = BLAgendamentor.GetLastSentDate(scheduleId)
                        If (GetICarIntegrationAccess(ICarITGTypes.Reports, ClientId, "")) Then ' 3 - Reports
                            ' The report document is sent only if it has not been sent before. A
                            ' stored last-sent date means the document is not sent again, even
                            ' when the report was just regenerated.
                            If (arglastSentDate Is Nothing) Then
                                icar.SendDocument(userId, scheduleId, filePath)
                            Else
                                '' Already sent, no need to send again.
                            End If
                        End If
                    End If
                End If

                ' The integration calls only affect the integration itself. Their results are not
                ' checked here, and the caller receives only the close result.
                Return status
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "CloseInspection")
            End If
        Catch pEx As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)

            Throw pEx
        Catch ex As Exception
            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Returns the Document list for the given productId
    ''' </summary>
    ''' <param name="productId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDocuments(productId As Integer) As List(Of BLDocumentsList) Implements IProInspectorJson.GetDocuments
        If (IsValidateUserWithToken()) Then
            Dim objBlReportGeneration As New BLDocumentsList
            ' Returns the documents for the product, built by a new BLDocumentsList instance.
            Return objBlReportGeneration.GetDocuments(productId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetDocuments")
        End If
    End Function

End Class
