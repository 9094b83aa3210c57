Imports Newtonsoft.Json
Imports CH.ServiceContract
Imports PI.Business
Imports System.Web
Imports PI.Utilities
Imports System.Data
Imports PI.WordReport
Imports TELTATRA.ServiceImplementation.ACTWorkReport
Imports CH.Business
Imports PI.Entity
Imports System.ServiceModel
Imports System.ServiceModel.Web

Partial Public Class ProInspectorJson : Implements IProInspectorJson

#Region "Notifications"

    ''' <summary>
    ''' Marks the notification through BLNotifications and returns that call's Long result
    ''' unchanged. Every public operation in this class has the same shape: a token check, then one
    ''' business-layer call, then a two-level catch.
    ''' </summary>
    Public Function UpdateNotification(NotificationId As Long) As Long Implements IProInspectorJson.UpdateNotification

        Try
            ' The token check runs first, so no business object is created or queried for a
            ' request whose token is not recognised.
            If IsValidateUserWithToken() = True Then
                Dim blObjNotification As New PI.Business.BLNotifications
                Return blObjNotification.UpdateNotification(NotificationId)
            Else
                ' The authentication failure is thrown inside the Try. The catch clauses below
                ' then decide, by the exception type ExceptionContainer.PIException produces,
                ' whether it leaves as is or gets wrapped.
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "UpdateNotification")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            ' This handler comes before the general Exception handler. A WebFaultException(Of
            ' ExceptionContainer) raised here or deeper down therefore reaches the client
            ' unchanged instead of being wrapped a second time.
            Throw webx
        Catch ex As Exception
            ' Any other failure is wrapped together with the operation name, so the client
            ' receives a structured fault rather than a raw exception.
            Throw ExceptionContainer.PIException(ex, "UpdateNotification")
        End Try

    End Function

#End Region

#Region "ObjectChecklistSetting"

    ''' <summary>
    ''' Returns the checklist settings from BLObject for the given client, vertical and user,
    ''' passing the three values straight through.
    ''' </summary>
    Public Function GetAllObjectChecklistSettingV3(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal UserID As Long) As System.Collections.Generic.List(Of PI.Entity.ObjectChecklistSettings) Implements IProInspectorJson.GetAllObjectChecklistSettingV3
        Try
            If IsValidateUserWithToken() Then
                Return New BLObject().GetAllObjectChecklistSetting(ClientId, VerticalId, UserID)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetAllObjectChecklistSettingV3")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectChecklistSettingV3")
        End Try
    End Function

#End Region

#Region "Instant Feedback Setting"

    ''' <summary>
    ''' Looks up a single business vertical by client and vertical id. Unlike the operations that
    ''' wrap errors, the general catch here rethrows the original exception object without passing
    ''' it through PIException.
    ''' </summary>
    Public Function GetBusinessVerticalsByID(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals Implements IProInspectorJson.GetBusinessVerticalsByID
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBusinessVerticals().GetBusinessVerticalsById(clientId, verticalId)

            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetBusinessVerticalsByID")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Performs the same kind of lookup as GetBusinessVerticalsByID, but through the
    ''' BLBusinessVerticals method for the feedback module. It has the same error handling, so
    ''' non-fault exceptions again leave unwrapped.
    ''' </summary>
    Public Function GetBusinessVerticalsByIDFeedbackModule(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals Implements IProInspectorJson.GetBusinessVerticalsByIDFeedbackModule
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBusinessVerticals().GetBusinessVerticalsByIDFeedbackModule(clientId, verticalId)

            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetBusinessVerticalsByID")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "DynamicAttribute"

    ''' <summary>
    ''' Returns the attribute configuration for one object type, in the requested language, for the
    ''' given client and vertical.
    ''' </summary>
    Public Function GetDynamicAttributesByObjectTypeId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectTypeId As Integer) As List(Of DynamicAttributeConfig) Implements IProInspectorJson.GetDynamicAttributesByObjectTypeId
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLDynamicAttributeConfig().GetAllAttributeConfiguration(ClientId, VerticalId, languageId, ObjectTypeId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetDynamicAttributesByObjectTypeId")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetDynamicAttributesValuesByObjectId(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As String Implements IProInspectorJson.GetDynamicAttributesValuesByObjectId
        Try
            If IsValidateUserWithToken() = True Then
                ' DirectCast requires the business result to be a Dictionary(Of String, Object) at
                ' runtime; any other type raises InvalidCastException, which the catch rethrows.
                ' The dictionary serialises to a JSON object whose property names are the
                ' attribute keys, which is why the operation returns a string.
                Return JsonConvert.SerializeObject(DirectCast(New BLDynamicAttributes().GetDynamicAttributes(ClientId, VerticalId, languageId, ObjectId), Dictionary(Of String, Object)))
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetDynamicAttributesValuesByObjectId")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the dynamic attribute values of one object and returns the Boolean reported by
    ''' BLDynamicAttributes.
    ''' </summary>
    Public Function DeleteDynamicAttributes(ClientId As Integer, VerticalId As Long, languageId As Integer, ObjectId As Long) As Boolean Implements IProInspectorJson.DeleteDynamicAttributes
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLDynamicAttributes().DeleteDynamicAttributes(ClientId, VerticalId, languageId, ObjectId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetDynamicAttributesValuesByObjectId")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Persists the key/value list for one object and returns the Long from
    ''' BLDynamicAttributes.SaveDynamicAttributes. Here languageId comes before verticalId, unlike
    ''' the other dynamic attribute operations, and both are forwarded in that order.
    ''' </summary>
    Public Function SaveDynamicAttributes(clientId As Integer, languageId As Integer, verticalId As Integer, ObjectId As Long, ObjectTypeId As Integer, LoginId As Integer, lstAttributeValues As System.Collections.Generic.List(Of PI.Entity.CustomDictionary)) As Long Implements IProInspectorJson.SaveDynamicAttributes
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLDynamicAttributes().SaveDynamicAttributes(clientId, languageId, verticalId, ObjectId, ObjectTypeId, LoginId, lstAttributeValues)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "SaveDynamicAttributes")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveDynamicAttributes")
        End Try
    End Function

#End Region

#Region "Re-Inspetion"
    Public Function CreateReInspection(ObjectValidity As PI.Entity.ObjectValidity) As Boolean Implements IProInspectorJson.CreateReInspection
        Try
            If IsValidateUserWithToken() = True Then
                ' The ObjectValidity payload is unpacked field by field, so the order must match
                ' BLSchedule.CreateReInspection's parameters. A null payload only fails at this
                ' point, after the token check, with a NullReferenceException that the general
                ' catch wraps.
                Return New BLSchedule().CreateReInspection(ObjectValidity.userId, ObjectValidity.ScheduleID, ObjectValidity.ValidityDate,
                                                           ObjectValidity.StartTime, ObjectValidity.EndTime,
                                                           ObjectValidity.Inspector, ObjectValidity.ID_CH_tblMastserviceType,
                                                           ObjectValidity.ID_PI_Establishment,
                                                           ObjectValidity.InspectorComments, ObjectValidity.IsReinspection,
                                                           ObjectValidity.IsCloseInspection, ObjectValidity.mode, ObjectValidity.clientId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "CreateReInspection")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CreateReInspection")
        End Try
    End Function

    ''' <summary>
    ''' Returns every validity-date setting stored for one checklist id.
    ''' </summary>
    Public Function GetAllValidityDateSetting(CheckListID As Integer) As System.Collections.Generic.List(Of PI.Entity.ValidityDateSetting) Implements IProInspectorJson.GetAllValidityDateSetting
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLValidityDateSetting().GetAllValiditySetting(CheckListID)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetAllValidityDateSetting")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllValidityDateSetting")
        End Try
    End Function

    ''' <summary>
    ''' Fetches the validity record tied to a schedule. It returns the same ObjectValidity type that
    ''' CreateReInspection takes as input.
    ''' </summary>
    Public Function GetObjectValidityDate(ByVal ScheduleID As Integer) As ObjectValidity Implements IProInspectorJson.GetObjectValidityDate

        Try
            If IsValidateUserWithToken() = True Then
                Return New BLObjectValidityDate().GetObjectValidityDateByScheduleID(ScheduleID)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetObjectValidityDate")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectValidityDate")
        End Try

    End Function

    ''' <summary>
    ''' Shared gate called at the start of every operation. It takes a token from the current WCF
    ''' web request's headers and asks BLServiceToken whether that token is known.
    ''' </summary>
    Private Function IsValidateUserWithToken() As Boolean
        Try
            ' WebOperationContext.Current is only set while a web-bound operation is executing.
            ' Outside such a call this line throws NullReferenceException, which the catch
            ' rethrows.
            Dim request As IncomingWebRequestContext = WebOperationContext.Current.IncomingRequest
            Dim token As String = request.Headers("Authorization")
            ' When the Authorization header is missing or empty, the User-Agent string is used as
            ' the token instead, so either header can carry it.
            If String.IsNullOrEmpty(token) Then
                token = request.UserAgent
            End If
            ' AndAlso short-circuits, so a request with neither header returns False without
            ' creating BLServiceToken. A User-Agent that is empty but not Nothing still reaches
            ' the token lookup.
            Return token IsNot Nothing AndAlso New BLServiceToken().CheckServiceTokenAvailableOrNot(token)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Creates a quick project and then one schedule for it. The new schedule's id and code are
    ''' reported back through the ByRef parameters.
    ''' </summary>
    Public Function SaveQuickSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, UserId As Integer, loData As PI.Entity.ProjectBasics, quickSchedule As QuickProcess, ByRef scheduleId As String, ByRef scheduleCode As String) As Boolean Implements IProInspectorJson.SaveQuickSchedule
        Try
            If IsValidateUserWithToken() = True Then
                Dim bOData As New BLProjectBasics
                Dim objAgendamentor As New BLAgendamentor

                Dim strDateFormat As String = System.String.Empty
                ' The id from SaveQuickProject is written into quickSchedule.dbProjectId, which
                ' links the schedule created below to this project. A value of 0 or less skips
                ' schedule creation and the method returns False, leaving scheduleId and
                ' scheduleCode as the caller passed them.
                quickSchedule.dbProjectId = bOData.SaveQuickProject(clientId, languageId, verticalId, loData, Nothing, quickSchedule.dbEstablishmentID)
                If quickSchedule.dbProjectId > 0 Then
                    Dim oQuickProcess As New QuickProcess

                    Dim loQuickScheduleList As New List(Of QuickProcess)
                    ' CreateQuickSchedule works on a list, so the single schedule is wrapped in a
                    ' one-element list. strDateFormat is passed as an empty string.
                    loQuickScheduleList.Add(quickSchedule)

                    Dim ErrorList As New List(Of String)

                    Dim scheduleIdList As New List(Of String)
                    ' CreateQuickSchedule fills scheduleIdList with the ids it creates and returns
                    ' error messages. Its return value replaces the list object created just
                    ' above.
                    ErrorList = oQuickProcess.CreateQuickSchedule(loQuickScheduleList, strDateFormat, scheduleIdList)
                    ' Any error message counts as failure. The project saved above stays saved,
                    ' and the ByRef outputs are not set in this case.
                    If ErrorList IsNot Nothing AndAlso ErrorList.Count > 0 Then
                        Return False
                    End If

                    ' FirstOrDefault yields Nothing if no id was produced, and that Nothing is
                    ' then passed to GetAgendamentor.
                    scheduleId = scheduleIdList.FirstOrDefault

                    ' GetAgendamentor returns a separate object, so objAgendamentor is replaced by
                    ' the loaded schedule record, or by Nothing when none matches.
                    objAgendamentor = objAgendamentor.GetAgendamentor(scheduleId)

                    If Not objAgendamentor Is Nothing Then
                        scheduleCode = objAgendamentor.dbCode
                    End If
                End If
                ' Returns True whenever the project was saved and schedule creation reported no
                ' errors, even if no schedule code was found.
                Return quickSchedule.dbProjectId > 0
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "SaveQuickSchedule")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveQuickSchedule")
        End Try
    End Function

    ''' <summary>
    ''' Serialises the product-to-object mapping for a client and user straight to JSON text.
    ''' </summary>
    Public Function GetAllProductObjectMapping(clientId As Integer, userId As Integer) As String Implements IProInspectorJson.GetAllProductObjectMapping
        Try
            If IsValidateUserWithToken() Then
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllProductObjectsMapping(clientId, userId))
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetAllProductObjectMapping")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllProductObjectMapping")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of tasks for an execution as JSON text. The total count comes back through
    ''' recordCount.
    ''' </summary>
    Public Function GetTaskByListingByExecutionDetailsID(userId As Long, businessVerticalsId As Long, executionDetailsId As Long, searchText As String, verticalId As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetTaskByListingByExecutionDetailsID
        Try
            If IsValidateUserWithToken() = True Then
                Dim objADOCon As New BLADOConnection
                Dim dsFieldList As New DataSet

                ' CInt narrows executionDetailsId, so a value above Int32.MaxValue raises
                ' OverflowException, which the general catch wraps. The call passes pageIndex
                ' ahead of pageSize.
                dsFieldList = objADOCon.GetTaskByListingByExecutionDetailsID(userId, businessVerticalsId, CInt(executionDetailsId), searchText, pageIndex, pageSize, recordCount)

                ' Only the first table of the DataSet is serialised, giving a JSON array of row
                ' objects keyed by column name. A DataSet with no tables makes Tables(0) throw
                ' IndexOutOfRangeException.
                Return JsonConvert.SerializeObject(dsFieldList.Tables(0))
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetProjectListPagingData")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTaskByListingByExecutionDetailsID")
        End Try
    End Function

    ''' <summary>
    ''' Builds the report for a schedule through BLReportGeneration, with the other numeric
    ''' arguments fixed at 0. errorCode is passed ByRef, so any value the business layer sets
    ''' reaches the caller.
    ''' </summary>
    Public Function GenerateV4Report(scheduleId As Integer, ByRef errorCode As String) As String Implements IProInspectorJson.GenerateV4Report
        Try
            If IsValidateUserWithToken() = True Then
                Dim ReportPath As String = String.Empty
                Dim objBLReportGeneration As New BLReportGeneration
                Return objBLReportGeneration.GenerateReport(scheduleId, 0, 0, 0, errorCode, 0)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GenerateV4Report")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GenerateV4Report")
        End Try
    End Function

    ''' <summary>
    ''' Returns the validity setting that matches the given schedule, checklist and inspection
    ''' result string.
    ''' </summary>
    Public Function GetValiditySettingbySchedule(ScheduleId As Integer, CheckListId As Integer, InspectionResult As String) As PI.Entity.ValidityDateSetting Implements IProInspectorJson.GetValiditySettingbySchedule
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLValidityDateSetting().GetValiditySettingbySchedule(ScheduleId, CheckListId, InspectionResult)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GenerateV4Report")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetValiditySettingbySchedule")
        End Try
    End Function

    ''' <summary>
    ''' Stores a base64 signature image as a PNG file and records it as a signature of the
    ''' schedule's checklist execution.
    ''' </summary>
    Public Function UploadSignatureImageFile(AgendamentorId_CH_tblAgendamentor As Long, UserId As Integer, imageBase64String As String, Name As String, ActivityId As Long, Optional signatureFor As String = "") As Boolean Implements IProInspectorJson.UploadSignatureImageFile
        Dim objUpload As New BLFile
        Dim resultFileId As Integer
        Dim checkListExecution As Integer
        ' Decoding runs before the Try. An exception from Base64Decode therefore escapes both
        ' catch clauses and is neither turned into False nor wrapped by PIException.
        Dim bytes As Byte() = Base64Decode(imageBase64String)
        Dim objCheckListExecution As New BLCheckListExecution
        Dim Obj As New BLADOConnection
        Try
            If IsValidateUserWithToken() = True Then
                ' The file name and the signature record are keyed by the checklist execution
                ' found for the schedule, not by the schedule id itself.
                checkListExecution = objCheckListExecution.GetAgendamentorExecution(AgendamentorId_CH_tblAgendamentor)
                ' A blank or "TEC" value (trimmed, any case) gives the plain name, so execution 42
                ' gives "42.png". Any other value becomes a prefix, so "CLI" gives "CLI_42.png". A
                ' null signatureFor makes Trim throw, and the general catch then returns False.
                If (signatureFor.Trim() = "" Or signatureFor.Trim().ToUpper() = "TEC") Then
                    resultFileId = objUpload.UploadFile(bytes, String.Format("{0}.png", checkListExecution), BLFile.FileDirectory.ImageSignatureModule)
                Else
                    resultFileId = objUpload.UploadFile(bytes, String.Format(signatureFor + "_{0}.png", checkListExecution), BLFile.FileDirectory.ImageSignatureModule)
                End If
                ' Only a result of 0 from UploadFile goes on to save the signature record; any
                ' other value returns False without saving.
                If resultFileId = 0 Then
                    Dim objCED_Singanture As New BLCED_Signatures
                    objCED_Singanture.dbID = 0
                    objCED_Singanture.dbImageType = signatureFor
                    objCED_Singanture.dbID_PI_ChecklistExecution = checkListExecution
                    ' Repeats the naming rule used for the upload, so the stored file name matches
                    ' the file just written.
                    If (objCED_Singanture.dbImageType.Trim() = "" Or objCED_Singanture.dbImageType.Trim().ToUpper() = "TEC") Then
                        objCED_Singanture.dbSignFileName = String.Format("{0}.png", objCED_Singanture.dbID_PI_ChecklistExecution)
                    Else
                        objCED_Singanture.dbSignFileName = String.Format(objCED_Singanture.dbImageType + "_{0}.png", objCED_Singanture.dbID_PI_ChecklistExecution)
                    End If
                    objCED_Singanture.dbName = Name
                    ' An ActivityId of 0 is passed as Nothing; any other value is stored as given.
                    ' IIf evaluates both branches and returns Object.
                    objCED_Singanture.dbActivityExecutionId = IIf(ActivityId = 0, Nothing, ActivityId)
                    Dim CEDSignature = New BLCED_Signatures().SaveOrUpdateData(objCED_Singanture, UserId)
                    ' The BPM activity upload needs an explicit "TEC" type and a positive
                    ' ActivityId. A blank signatureFor is named like TEC above but does not reach
                    ' this upload.
                    If objCED_Singanture.dbImageType.Trim().ToUpper() = "TEC" And ActivityId > 0 Then
                        Obj.UploadBPMActivitySignatureImages(UserId, ActivityId, objCED_Singanture.dbSignFileName)
                    End If

                    Return True
                End If
                Return False
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "UploadSignatureImage")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            ' Here unexpected errors come back as False instead of a fault, so the client gets the
            ' same answer as for a non-zero upload result.
            Return False
        End Try
    End Function
#Region "Report"

#Region "Documents"

    Public Function GetAllDocumentsList(ProductId As Integer, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of Documents) Implements IProInspectorJson.GetAllDocumentsList

        Try
            If IsValidateUserWithToken() = True Then
                ' Forwards product, client, search text, start index, page size and sort
                ' expression to BLDocuments. The total count returns through recordCount.
                Return New BLDocuments().GetAllDocumentList(ProductId, clientId, search, jtStartIndex, jtPageSize, jtSorting, recordCount)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetAllDocumentsList")
            End If

        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllDocumentsList")
        End Try
    End Function

#End Region

#End Region

#Region "Advance Schedule"

    Public Function GetAdvanceScheduleData(ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer, ScheduleId As Long) As AdvanceSchedule Implements IProInspectorJson.GetAdvanceScheduleData
        Try
            If IsValidateUserWithToken() = True Then
                ' Loads the advanced schedule data for one schedule within the given client,
                ' vertical, language and user context.
                Return New BLAdvanceSchedule().GetAdvanceScheduleData(ClientId, VerticalId, LanguageId, UserId, ScheduleId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetAdvanceScheduleData")
            End If

        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAdvanceScheduleData")
        End Try
    End Function

    Public Function CreateAdvanceSchedule(AdvanceSchedule As AdvanceSchedule, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, UserId As Integer) As Boolean Implements IProInspectorJson.CreateAdvanceSchedule
        Try
            If IsValidateUserWithToken() = True Then
                ' Saves an AdvanceSchedule payload and returns the Boolean from
                ' BLAdvanceSchedule.CreateAdvanceSchedule.
                Return New BLAdvanceSchedule().CreateAdvanceSchedule(AdvanceSchedule, ClientId, VerticalId, LanguageId, UserId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "CreateAdvanceSchedule")
            End If

        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CreateAdvanceSchedule")
        End Try
    End Function

    Public Function SaveInvoiceObjectAddress(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, scheduleId As Integer, objectId As Long, changeInvoiceAddress As Integer, lstInvoiceEntity As System.Collections.Generic.List(Of PI.Entity.CustomDictionary), lstInvoiceObject As System.Collections.Generic.List(Of PI.Entity.CustomDictionary), ByRef invoiceObjectId As Long) As Boolean Implements IProInspectorJson.SaveInvoiceObjectAddress
        Try
            If IsValidateUserWithToken() = True Then
                ' Saves the invoice entity and invoice object attribute lists for a schedule's
                ' object, passing changeInvoiceAddress through as an Integer. The invoice object
                ' id comes back through invoiceObjectId.
                Return New BLAdvanceSchedule().SaveInvoiceAddress(clientId, verticalId, languageId, userId, scheduleId, objectId, changeInvoiceAddress, lstInvoiceEntity, lstInvoiceObject, invoiceObjectId)
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "SaveInvoiceObjectAddress")
            End If

        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveInvoiceObjectAddress")
        End Try
    End Function

#End Region

    Public Function GetAllPreviousInspectionsReport(userId As Integer, scheduleId As Integer, productId As Integer, checklistId As Integer, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As String Implements IProInspectorJson.GetAllPreviousInspectionsReport
        Try
            If IsValidateUserWithToken() = True Then
                ' Serialises a page of earlier inspection reports to JSON. The two Boolean flags
                ' and the paging values are forwarded unchanged, and the total count returns
                ' through recordCount.
                Return JsonConvert.SerializeObject(New BLAgendamentor().GetAllPreviousInspectionsReport(userId, scheduleId, productId, checklistId, isAllChecklist, isAllInspector, pageIndex, pageSize, recordCount))
            Else
                ' This PIException overload also receives
                ' ErrorCode.ErrorType.AuthenticationFailed, so the fault carries an error type
                ' besides the message.
                Throw ExceptionContainer.PIException(
                    ErrorCode.ErrorType.AuthenticationFailed, "Authentication Failed", "GetAllPreviousInspectionsReport")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllPreviousInspectionsReport")
        End Try
    End Function

    Public Function GetEmployeebalanceValue(EmployeeId As Integer) As BLCurrentAccountAmounts Implements IProInspectorJson.GetEmployeebalanceValue
        Try
            If IsValidateUserWithToken() = True Then
                ' Returns the employee's current account amounts as a BLCurrentAccountAmounts
                ' object.
                Return New BLTransaction().GetEmployeeBalanceValue(EmployeeId)
            Else
                Throw ExceptionContainer.PIException(
                    ErrorCode.ErrorType.AuthenticationFailed, "Authentication Failed", "GetEmployeebalanceValue")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEmployeebalanceValue")
        End Try
    End Function

    Public Function GetEntityObjectsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectTypeId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetEntityObjectsList
        Try
            If IsValidateUserWithToken() = True Then
                ' Serialises one page of objects under an entity to JSON. filterCondition is
                ' passed as text, with pageSize ahead of pageIndex, and the total count returns
                ' through recordCount.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetEntityObjectsList(clientId, languageId, verticalId, userId, entityId, objectTypeId, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException(
                    "Authentication Failed", "GetEntityObjectsList")
            End If
        Catch webx As WebFaultException(Of ExceptionContainer)
            Throw webx
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityObjectsList")
        End Try
    End Function

End Class
