Imports CH.Business
Imports Newtonsoft.Json
Imports PI.Business
Imports PI.Entity
Imports PI.Logging
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Web
Imports System.IO
Imports System.Text
Imports PI.Utilities
Imports System.Runtime.InteropServices
Imports PI.WordReport
Imports PI.Feedback.Business
Imports PI.Data
Imports PI.TranslationLayer
Imports System.Linq
Imports System.Web.HttpContext
Imports CH.ServiceContract
Imports PI.EscalationBusiness
Imports System.CodeDom

''' <summary>
''' Exposes the IProInspectorJsonV1 web-service operations. Each one is a thin wrapper that passes
''' its arguments to a business-layer object (BLBPMDefinition, BLADOConnection, BLLayoutSchedule,
''' BLLookup, BLUsers and others) built new for that call. Most operations first call
''' IsValidateUserWithToken, which takes the token from the Authorization header, then the
''' User-Agent, then the LoginToken field, and they raise an "Authentication Failed" fault when it
''' returns False. DataTable and DataSet results go back as JSON text from
''' JsonConvert.SerializeObject, and entity results are returned as they are. Paged queries report
''' their total through a ByRef recordCount. Exceptions already of type WebFaultException(Of
''' ExceptionContainer) are rethrown as they are, and anything else is wrapped by
''' ExceptionContainer.PIException with the operation name.
''' </summary>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed), ServiceBehavior()>
Public Class ProInspectorJsonV1
    Implements IProInspectorJsonV1

    ''' <summary>
    ''' Shared token state for this service instance: IsValidateUserWithToken accepts every call
    ''' when it holds "DefaultToken", and uses it as the token when neither the Authorization header
    ''' nor the User-Agent supplied one. No code in this class assigns it, so it stays Nothing
    ''' unless a caller sets it.
    ''' </summary>
    Public LoginToken As String

#Region "Activities"
    ''' <summary>
    ''' Returns the activity and user details of a BPM definition for a user, entity and checklist.
    ''' The optional activityId, ProjectId and IsAudit default to 0 and are forwarded unchanged, so
    ''' callers that omit them send zeros to GetBPMActivityUserDetails.
    ''' </summary>
    Public Function GetActivities(userID As Integer, entityId As Long, checklistID As Integer, Optional activityId As Long = 0, Optional ProjectId As Integer = 0, Optional IsAudit As Integer = 0) As PI.Entity.GetActivitiesResult Implements IProInspectorJsonV1.GetActivities
        Try
            ' The token check runs before any business object is created, so a rejected caller
            ' causes no data access and gets the fault in the Else branch.
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As GetActivitiesResult = New GetActivitiesResult()
                Dim _objtwBpmDefinition = New BLBPMDefinition

                ' The empty GetActivitiesResult made above is discarded here; the caller receives
                ' whatever the business layer returns, including Nothing.
                returnvalue = _objtwBpmDefinition.GetBPMActivityUserDetails(userID, entityId, checklistID, activityId, ProjectId, IsAudit)

                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetActivities")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other failure from the business layer is wrapped with the operation name as its
            ' context string, so the client always receives the ExceptionContainer fault shape.
            Throw ExceptionContainer.PIException(ex, "GetActivities")
        End Try
    End Function

    ''' <summary>
    ''' Builds the generic report export and returns it as a string. entityId is a String here,
    ''' while the other operations take it as Long, and all nine arguments go to BLADOConnection in
    ''' the same order they arrive.
    ''' </summary>
    Public Function GetGenericReportExportToPDFFO(ByVal ClientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, productId As Long, entityId As String, checklistId As Long, StartDate As String, EndDate As String) As String Implements IProInspectorJsonV1.GetGenericReportExportToPDFFO
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue = New BLADOConnection().GetGenericReportExportToPDFFO(ClientId, languageId, verticalId, userID, productId, entityId, checklistId, StartDate, EndDate)
                ' Null and empty results are both treated as no data, so the client gets a "No
                ' Records Found" fault and never an empty success string.
                If (String.IsNullOrEmpty(returnvalue)) Then
                    Throw ExceptionContainer.PIException("No Records Found", "GetGenericReportExportToPDFFO")
                Else
                    Return returnvalue
                End If
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetGenericReportExportToPDFFO")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetGenericReportExportToPDFFO")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of review-level activity rows for a project as JSON. recordCount is ByRef,
    ''' so the total written by GetBPMProjectReviewallActivity goes back to the client next to the
    ''' page.
    ''' </summary>
    Public Function GetProjectReviewLevel(ByVal verticalId As Integer, ByVal clientId As Integer, ByVal projectId As Integer, ByVal activityID As Long, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJsonV1.GetProjectReviewLevel
        Try
            If IsValidateUserWithToken() = True Then
                Dim businesslayer = New BLBPMDefinition()
                Dim dt As New DataTable()
                dt = businesslayer.GetBPMProjectReviewallActivity(verticalId, clientId, projectId, activityID, pageSize, pageIndex, recordCount)
                ' Json.NET writes a DataTable as an array of objects keyed by column name. A table
                ' with columns Id and Name and two rows becomes
                ' [{"Id":1,"Name":"A"},{"Id":2,"Name":"B"}].
                Return JsonConvert.SerializeObject(dt)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetProjectReviewLevel")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectReviewLevel")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of a user's notifications as a NotificationList. pageSize and pageIndex are
    ''' forwarded as given, and recordCount receives the total from GetNotificationList.
    ''' </summary>
    Public Function GetNotificationDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As NotificationList Implements IProInspectorJsonV1.GetNotificationDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnValue As New NotificationList
                ' The NotificationList created on the line above is replaced by the business
                ' result, so only that result is returned.
                returnValue = New BLBPMDefinition().GetNotificationList(userID, pageSize, pageIndex, recordCount)
                Return returnValue
            Else
                ' The context string here is spelled "GetnotificationDetails", so logs and faults
                ' for this operation carry that spelling rather than the method's own name.
                Throw ExceptionContainer.PIException("Authentication Failed", "GetnotificationDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetnotificationDetails")
        End Try


    End Function

    ''' <summary>
    ''' Returns one page of schedule rows as JSON. Besides recordCount, the business call can write
    ''' enableflag and status, and also the optional commonFilter, taskstatus and IsHold, because
    ''' all of them are ByRef. A client therefore gets these values back even when it did not send
    ''' them.
    ''' </summary>
    Public Function GetScheduleDetails(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String, Optional ByRef commonFilter As String = "", Optional ByRef taskstatus As String = "", Optional ByRef IsHold As Integer = 0) As String Implements IProInspectorJsonV1.GetScheduleDetails
        Try
            If IsValidateUserWithToken() = True Then
                ' The value of GetScheduleById is serialized directly. Any values written to the
                ' ByRef arguments are set by the time serialization runs, because the call
                ' finishes before SerializeObject sees its result.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetScheduleById(clientId, userID, parentSchduleId, activityID, pageSize, pageIndex, recordCount, enableflag, status, commonFilter, taskstatus, IsHold))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetScheduleDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetScheduleDetails")
        End Try

    End Function

    ''' <summary>
    ''' Returns one page of documents for a user as a Documentlist. ProductIds is a single string
    ''' and is passed on without parsing, and recordCount receives the total.
    ''' </summary>
    Public Function GetDocumentDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, ProductIds As String, ByRef recordCount As Long) As Documentlist Implements IProInspectorJsonV1.GetDocumentDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnValue As New Documentlist
                returnValue = New BLADOConnection().GetDocumentDetails(userID, pageSize, pageIndex, ProductIds, recordCount)
                Return returnValue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetDocumentDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDocumentDetails")
        End Try
    End Function

    ''' <summary>
    ''' Returns the user's notification badge count straight from BLBPMDefinition. The local
    ''' variable starts at 0, but a successful call always overwrites it, and a failed token check
    ''' throws before it is used.
    ''' </summary>
    Public Function GetNotificationBadgeCount(userID As Integer) As Long Implements IProInspectorJsonV1.GetNotificationBadgeCount
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnValue As Long = 0
                returnValue = New PI.Business.BLBPMDefinition().GetNotificationBadgeCount(userID)
                Return returnValue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetNotificationBadgeCount")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetNotificationBadgeCount")
        End Try

    End Function

    ''' <summary>
    ''' Deletes a schedule by its agendamentorId and returns the Boolean from
    ''' BLBPMDefinition.DeleteSchedule.
    ''' </summary>
    Public Function DeleteSchdule(agendamentorId As Integer) As Boolean Implements IProInspectorJsonV1.DeleteSchdule
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().DeleteSchedule(agendamentorId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteSchdule")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteSchdule")
        End Try
    End Function

    ''' <summary>
    ''' Updates the status of a sub-schedule. IsChecklistExecuted and ErrorMessage are ByRef, so the
    ''' business layer can report both to the client even when it returns False.
    ''' </summary>
    Public Function UpdateSubAgendamentorStatus(agendamentorId As Integer, clientId As Integer, VerticalId As Integer, LanguageId As Integer,
                                                ByRef IsChecklistExecuted As Boolean, ByRef ErrorMessage As String) As Boolean Implements IProInspectorJsonV1.UpdateSubAgendamentorStatus
        Try
            If IsValidateUserWithToken() = True Then
                ' The fifth argument is the fixed value False; clientId, LanguageId and VerticalId
                ' are passed in the order shown, which differs from the order of this method's own
                ' parameters.
                Return (New BLBPMDefinition()).UpdateScheduleStatus(agendamentorId, clientId, LanguageId, VerticalId, False, IsChecklistExecuted, ErrorMessage)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateSubAgendamentorStatus")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' When the business layer has already written ErrorMessage before throwing, that text
            ' becomes the fault message, which is more specific than the exception. Only when
            ' ErrorMessage is still empty is the exception itself wrapped.
            If Not String.IsNullOrEmpty(ErrorMessage) Then
                Throw ExceptionContainer.PIException(ErrorMessage, "UpdateSubAgendamentorStatus")
            End If
            Throw ExceptionContainer.PIException(ex, "UpdateSubAgendamentorStatus")
        End Try
    End Function
    ''' <summary>
    ''' Loads one BPM definition by id for a user and returns it in the same GetActivitiesResult
    ''' shape as GetActivities.
    ''' </summary>
    Public Function GetBPMDefinitionByID(userID As Integer, id_BPMDefinition As Long) As PI.Entity.GetActivitiesResult Implements IProInspectorJsonV1.GetBPMDefinitionByID
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As GetActivitiesResult = New GetActivitiesResult()
                Dim _objtwBpmDefinition = New BLBPMDefinition
                returnvalue = _objtwBpmDefinition.GetBPMDefinitionByID(userID, id_BPMDefinition)
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetBPMDefinitionByID")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetBPMDefinitionByID")
        End Try
    End Function
    ''' <summary>
    ''' Saves a user's activity execution and returns the Long id or code from SaveUserActivity. The
    ''' local variable starts at 0, but a rejected token throws, so 0 reaches the client only if the
    ''' business layer returns it.
    ''' </summary>
    Public Function SaveUserActivity(activityDetails As PI.Entity.BPMActivitiesExecution) As Long Implements IProInspectorJsonV1.SaveUserActivity
        Try
            Dim returnvalue As Long = 0
            If (IsValidateUserWithToken()) Then
                returnvalue = (New BLBPMDefinition()).SaveUserActivity(activityDetails)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveUserActivity")
            End If
            Return returnvalue
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserActivity")
        End Try
    End Function

    ''' <summary>
    ''' Records an audit approval decision for a project. RescheduleDate is nullable and defaults to
    ''' Nothing, and it is passed on as Nothing when the client omits it.
    ''' </summary>
    Public Function ScheduleApprovalAudit(projectId As Integer, userId As Integer, observation As String, status As String, clientID As Integer, Optional RescheduleDate As Date? = Nothing) As Long Implements IProInspectorJsonV1.ScheduleApprovalAudit
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().ScheduleApproveAudit(projectId, userId, observation, status, clientID, RescheduleDate)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "ScheduleApprovalAudit")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ScheduleApprovalAudit")
        End Try
    End Function

    ''' <summary>
    ''' Updates a project's status for a user and returns the Integer produced by
    ''' BLBPMDefinition.UpdateProjectStatus.
    ''' </summary>
    Public Function UpdateProjectStatus(projectId As Integer, userId As Integer) As Integer Implements IProInspectorJsonV1.UpdateProjectStatus
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().UpdateProjectStatus(projectId, userId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateProjectStatus")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateProjectStatus")
        End Try
    End Function

    ''' <summary>
    ''' Cancels one activity execution on behalf of a user and client and returns the business
    ''' layer's Long result.
    ''' </summary>
    Public Function CancelActivity(ActivityExecutionID As Long, UserID As Integer, ClientID As Integer) As Long Implements IProInspectorJsonV1.CancelActivity
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().CancelActivity(ActivityExecutionID, UserID, ClientID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "CancelActivity")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CancelActivity")
        End Try
    End Function

    ''' <summary>
    ''' Sets the status string of one notification for a user and returns the business layer's Long
    ''' result.
    ''' </summary>
    Public Function SaveNotificationStatus(notificationID As Long, status As String, userID As Integer) As Long Implements IProInspectorJsonV1.SaveNotificationStatus
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().SaveNotificationStatus(notificationID, status, userID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveNotificationStatus")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveNotificationStatus")
        End Try
    End Function

    ''' <summary>
    ''' Creates a sub-schedule under a parent schedule. Only the parent id, activity, user,
    ''' description, AgendamentorId and the three optional map fields (default empty strings) reach
    ''' SubAgendamentorCreation; clientId is accepted but not forwarded.
    ''' </summary>
    Public Function SavesubAgendamentor(clientId As Integer, parentAgendamentorId As Integer, activityID As Long, userID As Integer, description As String, AgendamentorId As Integer, Optional Longitude_X As String = "", Optional Lattitude_Y As String = "", Optional PinColorCode As String = "") As Integer Implements IProInspectorJsonV1.SavesubAgendamentor
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLBPMDefinition().SubAgendamentorCreation(parentAgendamentorId, activityID, userID, description, AgendamentorId, Longitude_X, Lattitude_Y, PinColorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveSubAgendamentor")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveSubAgendamentor")
        End Try
    End Function

    ''' <summary>
    ''' Removes the device token stored for a device identifier and returns the business layer's
    ''' Long result. The flow matches SaveUserToken: validate, call, then return.
    ''' </summary>
    Public Function DeleteUserDeviceToken(IMEINumber As String) As Long Implements IProInspectorJsonV1.DeleteUserDeviceToken
        Try
            Dim returnvalue As Long = 0
            If (IsValidateUserWithToken()) Then
                returnvalue = (New BLBPMDefinition()).DeleteUserDeviceToken(IMEINumber)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteUserDeviceToken")
            End If
            Return returnvalue
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUserDeviceToken")
        End Try
    End Function


#End Region
#Region "Inspections"
    ''' <summary>
    ''' Returns one page of inspections as JSON, filtered by inspector, entity, establishment and
    ''' the BaseFilters object. attributesFamilyId defaults to 0, and recordCount receives the
    ''' total.
    ''' </summary>
    Public Function GetInspections(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long,
                                   inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String Implements IProInspectorJsonV1.GetInspections
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                ' The eighth argument is the fixed value True. pageSize, pageIndex and
                ' attributesFamilyId come after inspectionFilters here, which differs from their
                ' order in this method's signature.
                result = blADOConnection.GetAllInspectionsListsPaging(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, True, inspectionFilters,
                                                                      pageSize, pageIndex, attributesFamilyId, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspections")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspections")
        End Try
    End Function
    ''' <summary>
    ''' Returns the full details of one inspection as JSON. bpmActivityID defaults to 0 when the
    ''' client omits it.
    ''' </summary>
    Public Function GetInspectionDetailsById(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectionID As Long, Optional bpmActivityID As Long = 0) As String Implements IProInspectorJsonV1.GetInspectionDetailsById
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataSet
                result = blADOConnection.GetInspectionDetailsByID(clientId, languageId, verticalId, userID, inspectionID, bpmActivityID)
                ' The result is a DataSet, so Json.NET writes an object with one property per
                ' table name, and each property holds that table's rows as an array of objects
                ' keyed by column name.
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionDetailsById")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionDetailsById")
        End Try
    End Function


    ''' <summary>
    ''' Returns one page of the caller's own inspections as JSON. The shape matches GetInspections,
    ''' but there is no attributesFamilyId and the business call is GetMyInspectionDetails.
    ''' </summary>
    Public Function GetMyInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long,
                                         inspectionFilters As BaseFilters) As String Implements IProInspectorJsonV1.GetMyInspectionsList
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                result = blADOConnection.GetMyInspectionDetails(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, True, inspectionFilters, pageSize,
                                                                pageIndex, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetMyInspectionsList")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMyInspectionsList")
        End Try

    End Function
    ''' <summary>
    ''' Returns one page of dashboard rows as JSON. It takes the same arguments as GetInspections,
    ''' including the optional attributesFamilyId, and sends the same fixed True in the eighth
    ''' position.
    ''' </summary>
    Public Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long,
                                        inspectionFilters As BaseFilters, Optional attributesFamilyId As Long = 0) As String Implements IProInspectorJsonV1.GetDashboardDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                result = blADOConnection.GetDashboardDetails(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, True, inspectionFilters, pageSize, pageIndex, attributesFamilyId, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetDashboardDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDashboardDetails")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of activity-dashboard rows as JSON. It takes the same arguments as
    ''' GetMyInspectionsList and sends the same fixed True in the eighth position.
    ''' </summary>
    Public Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long,
                                        inspectionFilters As BaseFilters) As String Implements IProInspectorJsonV1.GetActivityDashboardDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                result = blADOConnection.GetActivityDashboardDetails(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, True, inspectionFilters, pageSize, pageIndex, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetActivityDashboardDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetActivityDashboardDetails")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of inspection activity rows for a project as JSON.
    ''' </summary>
    Public Function GetInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJsonV1.GetInspectionDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim businesslayer = New BLADOConnection()
                Dim dt As New DataTable()

                ' A fixed empty string is passed in the position right after projectID, so clients
                ' of this operation cannot supply that value.
                dt = businesslayer.GetInspectionActivityDetails(clientId, languageId, verticalId, userId, projectID, "", pageSize, pageIndex, recordCount)
                Return JsonConvert.SerializeObject(dt)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionDetails")
        End Try
    End Function
    ''' <summary>
    ''' Stores a device token for an employee, together with the device family and the device
    ''' identifier, and returns the business layer's Long result. DeleteUserDeviceToken removes it
    ''' again using the same identifier.
    ''' </summary>
    Public Function SaveUserToken(employeeId As Integer, userDeviceToken As String, deviceFamily As String, IMEINumber As String) As Long Implements IProInspectorJsonV1.SaveUserToken
        Try
            Dim returnvalue As Long = 0
            If (IsValidateUserWithToken()) Then
                returnvalue = (New BLBPMDefinition()).SaveUserToken(employeeId, userDeviceToken, deviceFamily, IMEINumber)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveUserToken")
            End If
            Return returnvalue
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserToken")
        End Try
    End Function

    ''' <summary>
    ''' Creates a project from the submitted schedule details via ProjectCreation and returns its
    ''' Integer result.
    ''' </summary>
    Public Function SaveInspections(scheduleDetails As BPMScheduleDetails) As Integer Implements IProInspectorJsonV1.SaveInspections
        Try
            If IsValidateUserWithToken() = True Then
                Return (New BLBPMDefinition).ProjectCreation(scheduleDetails)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveInspections")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveInspections")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of inspections for bulk approval as JSON. In this method inspectionFilters
    ''' comes before the paging arguments, unlike GetInspections.
    ''' </summary>
    Public Function GetInspectionDetailsBulkApproval(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long, establishmentID As Long,
                                   inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJsonV1.GetInspectionDetailsBulkApproval
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                result = blADOConnection.GetAllBulkInspectionsListsPaging(clientId, languageId, verticalId, userID, inspectorID, entityID, establishmentID, inspectionFilters, pageSize, pageIndex, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionDetailsBulkApproval")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionDetailsBulkApproval")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of inspection activities as JSON. It has no establishmentID and no fixed
    ''' Boolean argument, unlike the other inspection list operations.
    ''' </summary>
    Public Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, inspectorID As Integer, entityID As Long,
                                   inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJsonV1.GetAllInspectionActivityList
        Try
            If IsValidateUserWithToken() = True Then
                Dim blADOConnection As New BLADOConnection()
                Dim result As DataTable
                result = blADOConnection.GetAllInspectionActivityList(clientId, languageId, verticalId, userID, inspectorID, entityID, inspectionFilters, pageSize, pageIndex, recordCount)
                Return JsonConvert.SerializeObject(result)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllInspectionActivityList")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllInspectionActivityList")
        End Try
    End Function

    ''' <summary>
    ''' Applies one accept or reject decision to several activities in a single call. For each
    ''' BPMscheduleIDs item it inserts a review-all record, commits the inspection result, and
    ''' stores the signature if one was given. This returns True only after every item has gone
    ''' through these steps.
    ''' </summary>
    Public Function AcceptRejectBulkApproval(userId As Integer, activityDetails As List(Of BPMscheduleIDs), inspectionDate As DateTime, observation As String, statusCode As String, Optional ByVal signature As String = "") As Boolean Implements IProInspectorJsonV1.AcceptRejectBulkApproval
        Try
            If IsValidateUserWithToken() = True Then
                ' CommitInspectionResult belongs to ProInspectorJson, which is a different class
                ' from this service; a new instance is used for the whole loop.
                Dim _jsonclass As ProInspectorJson = New ProInspectorJson
                Dim errorMessage As String = String.Empty
                ' The items are handled one by one without a surrounding transaction. If item
                ' three of five throws, the calls already made for items one and two have run, and
                ' the remaining items are not processed.
                For Each item In activityDetails
                    ' InsertReviewAll is this class's own public operation, so it checks the token
                    ' again for every item. ReviewAllActivityID is passed as 0.
                    Dim ReviewAllActivityID As Long = InsertReviewAll(0, userId, item.ActivityID)
                    ' The same observation, inspectionDate and statusCode apply to every item. The
                    ' third argument is the fixed value 3, the amount is Decimal.Zero, and the
                    ' last four arguments are also fixed, so only the schedule and activity ids
                    ' vary per item.
                    _jsonclass.CommitInspectionResult(userId, item.scheduleID, 3, observation, Decimal.Zero,
                                                      inspectionDate, errorMessage, statusCode, item.ActivityID, False, 0, 0, False)
                    ' The same base64 signature is uploaded once per item under a new GUID file
                    ' name, so N items produce N separate image files.
                    If Not String.IsNullOrEmpty(signature) Then UploadBPMActivitySignatureImages(userId, item.ActivityID, signature)
                Next
                Return True
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "AcceptRejectBulkApproval")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AcceptRejectBulkApproval")
        End Try
    End Function

    ''' <summary>
    ''' Accepts all activities in a ReviewList for a user via SaveAcceptAll and returns its Integer
    ''' result.
    ''' </summary>
    Public Function AcceptAllActivities(scheduleDetails As ReviewList, UserID As Integer) As Integer Implements IProInspectorJsonV1.AcceptAllActivities
        Try
            If IsValidateUserWithToken() = True Then
                Return (New BLBPMDefinition).SaveAcceptAll(scheduleDetails, UserID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "AcceptAllActivities")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AcceptAllActivities")
        End Try
    End Function
    ''' <summary>
    ''' Inserts or updates a review-all record for one activity and returns its Long result.
    ''' AcceptRejectBulkApproval calls it with ReviewAllActivityID 0 for each item.
    ''' </summary>
    Public Function InsertReviewAll(ByVal ReviewAllActivityID As Long, UserID As Integer, ActivityID As Long) As Long Implements IProInspectorJsonV1.InsertReviewAll
        Try
            If IsValidateUserWithToken() = True Then
                Return (New BLBPMDefinition).InsertReviewAll(ReviewAllActivityID, UserID, ActivityID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "InsertReviewAll")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertReviewAll")
        End Try
    End Function

    ''' <summary>
    ''' Decodes a base64 PNG signature, stores it as a file, and links the file name to the activity
    ''' execution. If the token check fails, or if UploadFile returns 0 or less, no branch returns a
    ''' value, and the function ends with the Boolean default, False.
    ''' </summary>
    Public Function UploadBPMActivitySignatureImages(ByVal userId As Integer, ByVal activityExecutionId As Long, imageBase64String As String) As Boolean Implements IProInspectorJsonV1.UploadBPMActivitySignatureImages
        Try
            If IsValidateUserWithToken() = True Then
                Dim _blFile As New BLFile()
                Dim _blAdo As New BLADOConnection()

                ' Base64Decode checks the token a second time, and any decode error arrives here
                ' as a plain Exception that the general catch wraps.
                Dim arrImage As Byte() = Base64Decode(imageBase64String)
                ' A new GUID is used as the file name for each upload, so repeated signatures for
                ' the same execution never share a name. For example, the GUID "…-…" gives the
                ' stored name "{guid}.png".
                Dim actualImageName As String = Guid.NewGuid.ToString()
                ' The positive value from UploadFile is the only sign that the file was stored.
                ' The database link is written only after that, so a failed upload never leaves a
                ' record pointing to a missing file.
                If _blFile.UploadFile(arrImage, String.Format("{0}.png", actualImageName), CH.Business.BLFile.FileType.Signatures) > 0 Then
                    ' The name saved in the database is the same GUID plus ".png" that was used
                    ' for the file, which keeps the two in step.
                    Return _blAdo.UploadBPMActivitySignatureImages(userId, activityExecutionId, actualImageName & ".png")
                End If
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UploadBPMActivitySignatureImages")
        End Try
    End Function
    ''' <summary>
    ''' Returns the change history of a checklist execution. Each entry that has an image name gets
    ''' that name replaced by a full file URL, so the client can load the image directly.
    ''' </summary>
    Public Function GetExecutionDetailsHistory(projectID As Integer, executionID As Long, checklistID As Integer) As List(Of PI.Entity.ExecutionDetailsLog) Implements IProInspectorJsonV1.GetExecutionDetailsHistory
        Try
            If IsValidateUserWithToken() = True Then
                Dim _blADO As BLADOConnection = New BLADOConnection
                Dim returnvalue As List(Of PI.Entity.ExecutionDetailsLog) = New List(Of PI.Entity.ExecutionDetailsLog)
                returnvalue = _blADO.GetChecklistExecutionDetailsLog(projectID, executionID, checklistID)
                ' The list is changed in place and then returned. Entries that are Nothing, or
                ' whose ImageName is empty, are left as they are.
                For Each file In returnvalue
                    If file IsNot Nothing AndAlso Not String.IsNullOrEmpty(file.ImageName) Then
                        ' The stored file name is the image-row id, an underscore and the original
                        ' name. For id 12 and "a.jpg" this gives "12_a.jpg", which GetFilePath
                        ' resolves in the Inspection folder and GetFileURL turns into a URL.
                        file.ImageName = (New BLReportGeneration()).GetFileURL(BLFile.GetFilePath(Convert.ToString(file.ID_PI_ChecklistExecutionImages) & "_" & file.ImageName, BLFile.FileType.Inspection))
                    End If
                Next
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetExecutionDetailsHistory")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExecutionDetailsHistory")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of entities matching filterCondition as JSON, using BLLookup rather than
    ''' BLADOConnection. recordCount receives the total.
    ''' </summary>
    Public Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJsonV1.GetEntityListPaging
        Try
            If IsValidateUserWithToken() = True Then
                Return JsonConvert.SerializeObject(New BLLookup().GetEntityListPaging(clientId, languageId, verticalId, userId, entityId, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetEntityListPaging")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityListPaging")
        End Try
    End Function
    ''' <summary>
    ''' Returns the user's checklist lookup list for a client as JSON from BLADOConnection.
    ''' </summary>
    Public Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As String Implements IProInspectorJsonV1.GetUserChecklistLookUp
        Try
            Return JsonConvert.SerializeObject(New BLADOConnection().GetUserChecklistLookUp(clientId, userId))
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserChecklistLookUp")
        End Try
    End Function
    ''' <summary>
    ''' Returns the client's entity and product lookup list as JSON from BLADOConnection.
    ''' </summary>
    Public Function GetUserEntityProductLookUp(clientId As Integer) As String Implements IProInspectorJsonV1.GetUserEntityProductLookUp
        Try
            Return JsonConvert.SerializeObject(New BLADOConnection().GetUserEntityProductLookUp(clientId))
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserEntityProductLookUp")
        End Try
    End Function


    ''' <summary>
    ''' Returns the sync rows for one table code as a typed FOSyncTable list, not as JSON text. Its
    ''' error context reads "GetSyncDetailsByTableCode".
    ''' </summary>
    Public Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of FOSyncTable) Implements IProInspectorJsonV1.GetSyncListByTableCode
        Try
            Return New BLADOConnection().GetSyncListByTableCode(clientId, verticalId, userId, tableCode)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSyncDetailsByTableCode")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of lookup items of the given Lookup.LookupTypes whose parent is in
    ''' parentId. parentId is a single string that is passed through without parsing.
    ''' </summary>
    Public Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup) Implements IProInspectorJsonV1.GetAllLookUpItemsForMultipleParent
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLookup().GetAllLookUpItemsForMultipleParent(clientId, languageId, verticalId, userId, lookUpType, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllLookUpItemsForMultipleParent")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllLookUpItemsForMultipleParent")
        End Try
    End Function
    ''' <summary>
    ''' Turns a base64 string into bytes for the image upload operations. Only
    ''' Convert.FromBase64String produces the result, and it throws on input that is not valid
    ''' base64.
    ''' </summary>
    Private Function Base64Decode(data As String) As Byte()
        Try
            ' The token is checked again here, so this helper throws when called in a request
            ' whose token has become invalid, even if the calling operation passed its own check.
            If IsValidateUserWithToken() = True Then
                Dim encoder As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
                Dim utf8Decode As System.Text.Decoder = encoder.GetDecoder()
                Return Convert.FromBase64String(data)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "Base64Decode")
            End If
        Catch ex As Exception
            ' Every failure, including the authentication fault above and a FormatException from
            ' bad base64, becomes a plain Exception with "Error in base64Decode" in front of the
            ' original message. Callers then wrap it with their own context.
            Throw New Exception("Error in base64Decode" + ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the workflow activity comments of a project as a BPMcommentslist.
    ''' </summary>
    Public Function GetWorkflowActivityComments(ProjectID As Long) As BPMcommentslist Implements IProInspectorJsonV1.GetWorkflowActivityComments
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As New BPMcommentslist
                returnvalue = (New BLBPMDefinition()).GetWorkflowActivityComments(ProjectID)
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetWorkflowActivityComments")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetWorkflowActivityComments")
        End Try
    End Function
    ''' <summary>
    ''' Returns the task workflows for a user. taskWorkFlowId defaults to 0 when omitted, and it is
    ''' forwarded as given to GetTaskWorkFlowByUserId.
    ''' </summary>
    Public Function GetTaskWorkflowDetailsByUserId(userId As Long, Optional taskWorkFlowId As Long = 0) As List(Of TaskWorkFlow) Implements IProInspectorJsonV1.GetTaskWorkflowDetailsByUserId
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As New List(Of TaskWorkFlow)
                returnvalue = (New BLTaskWorkFlow()).GetTaskWorkFlowByUserId(userId, taskWorkFlowId)
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetTaskWorkflowDetailsByUserId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetTaskWorkflowDetailsByUserId")
        End Try
    End Function
    ''' <summary>
    ''' Returns the status attributes of task workflow details for a user. taskWorkflowId defaults
    ''' to 0 and is forwarded unchanged.
    ''' </summary>
    Public Function GetWorkFlowDetailsAttributesStatus(userId As Long, Optional taskWorkflowId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus) Implements IProInspectorJsonV1.GetWorkFlowDetailsAttributesStatus
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As List(Of TaskWorkFlowDetailsAttributesStatus)
                returnvalue = (New BLTaskWorkFlow()).GetWorkFlowStatusAttributesByUserID(userId, taskWorkflowId)
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetWorkFlowDetailsAttributesStatus")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetWorkFlowDetailsAttributesStatus")
        End Try
    End Function
    ''' <summary>
    ''' Returns the count of the caller's inspections as a single Long. Unlike GetMyInspectionsList
    ''' it takes no filters or paging, and entityID is an Integer here.
    ''' </summary>
    Public Function GetMyInspectionsListCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long Implements IProInspectorJsonV1.GetMyInspectionsListCount
        Try
            If IsValidateUserWithToken() = True Then

                Dim blADOConnection As New BLADOConnection()
                Dim result As Long
                result = blADOConnection.GetMyInspectionDetailsCount(clientId, languageId, verticalId, userID, entityID)
                Return result

            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetMyInspectionsListCount")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMyInspectionsListCount")
        End Try
    End Function
    ''' <summary>
    ''' Asks BLProjectBasics to cancel a project for the given reason and returns whether the cancel
    ''' was accepted. languageId is accepted but not forwarded.
    ''' </summary>
    Public Function SaveCancelProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer,
                           projectId As Long, reason As String) As Boolean Implements IProInspectorJsonV1.SaveCancelProject
        Try
            If IsValidateUserWithToken() = True Then
                Dim blProject As New BLProjectBasics()
                Dim isCancelAccepted As Boolean = blProject.SaveCancelProject(projectId, userId, reason, clientId, verticalId)
                Return isCancelAccepted
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveCancelProject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCancelProject")
        End Try
    End Function
    ''' <summary>
    ''' Returns the cancel details of a project. The arguments are reordered for
    ''' GetCancelProjectDetailsbyId, which takes projectID first.
    ''' </summary>
    Public Function GetCancelInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectID As Long) As List(Of CancelProjectDetails) Implements IProInspectorJsonV1.GetCancelInspectionDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim businesslayer = New BLADOConnection()
                Dim returndetails As New List(Of CancelProjectDetails)
                returndetails = businesslayer.GetCancelProjectDetailsbyId(projectID, clientId, verticalId, languageId, userId)
                Return returndetails
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetCancelInspectionDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCancelInspectionDetails")
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Decides whether the current call may proceed and returns True or False. It takes a token
    ''' from the Authorization header, then from the User-Agent, and falls back to the LoginToken
    ''' field. A token is accepted when BLServiceToken knows it, and each accepted token is also
    ''' updated through UpdateServiceToken.
    ''' </summary>
    Private Function IsValidateUserWithToken() As Boolean
        Try
            Dim _blService As New BLServiceToken()
            Dim token As String = String.Empty
            ' WebOperationContext.Current is Nothing outside a WCF web request, for example when
            ' the class is called directly. In that case no header is read and only LoginToken can
            ' supply the token.
            If Not (WebOperationContext.Current Is Nothing) Then
                Dim request As ServiceModel.Web.IncomingWebRequestContext = WebOperationContext.Current.IncomingRequest
                ' token was set to String.Empty just above, so this test is always true and the
                ' Authorization header is always read first.
                If (String.IsNullOrEmpty(token)) Then
                    token = request.Headers("Authorization")
                End If
                ' When the Authorization header is absent or empty, the User-Agent string is used
                ' as the token instead. A request with no header but User-Agent "X" is checked
                ' with "X".
                If (String.IsNullOrEmpty(token)) Then
                    token = request.UserAgent
                End If
            End If
            ' This test runs after the header is read but before any lookup. When LoginToken
            ' equals "DefaultToken", every call is accepted, whatever the request carries.
            If Me.LoginToken = "DefaultToken" Then
                Return True
            End If
            ' LoginToken is used only when neither the header nor the User-Agent gave a non-empty
            ' value; a header token always wins over the field.
            If String.IsNullOrEmpty(token) Then
                token = Me.LoginToken
            End If
            ' The Nothing test covers the case where all three sources are missing.
            ' CheckServiceTokenAvailableOrNot is never called with Nothing, and that path returns
            ' False.
            If Not token Is Nothing AndAlso _blService.CheckServiceTokenAvailableOrNot(token) Then
                ' Each successful check calls UpdateServiceToken, so a single operation that calls
                ' this method several times (for example AcceptRejectBulkApproval) updates the
                ' same token several times.
                _blService.UpdateServiceToken(token)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the audit schedule details of a project as a ProjectBasics entity from
    ''' BLADOConnection.
    ''' </summary>
    Public Function GetAuditScheduleDetails(projectId As Integer) As PI.Entity.ProjectBasics Implements IProInspectorJsonV1.GetAuditScheduleDetails
        Try
            If IsValidateUserWithToken() = True Then
                Dim returnvalue As PI.Entity.ProjectBasics = New PI.Entity.ProjectBasics()
                returnvalue = New BLADOConnection().GetAuditScheduleDetails(projectId)
                Return returnvalue
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAuditScheduleDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAuditScheduleDetails")
        End Try
    End Function

#Region "User Registration"

    ''' <summary>
    ''' Creates an enterprise-level user from a name, mobile number, email and language, and returns
    ''' the new user id, or 0 when saving fails. The client, logged-in user, user group, product
    ''' type, access level, designation and org hierarchy ids are fixed in the code, and the caller
    ''' cannot set them.
    ''' </summary>
    Public Function UserRegistration(userName As String, mobileNumber As String, emailId As String, LanguageId As Integer) As Integer Implements IProInspectorJsonV1.UserRegistration
        Try
            Dim objEmp As New PI.Entity.UserDetails()
            Dim objUserBusiness As New BLUsers()
            Dim objAddressBusiness As New BLUserAddress
            Dim objUserproduct As New BLUsersProduct()
            Dim err As String
            Dim returnvalue As Integer
            ' These fixed ids are used by SaveEmployeeDetails, GeneratePassword and
            ' SaveUsersProduct below, so every registered user gets the same client, group and
            ' product.
            Dim ID_PI_Client As Integer = 51
            Dim ID_User_Logged As Long = 45
            Dim UserGroup As Integer?() = {339}
            Dim ProductTypes As Integer() = {287}
            objEmp.UserID = 0
            ' The email doubles as the login UserName, and the mobile number is stored as both
            ' EmployeeCode and Telephone.
            objEmp.UserName = emailId
            objEmp.EmployeeName = userName
            objEmp.EmployeeCode = mobileNumber
            objEmp.ShortName = userName
            objEmp.Sex = "True"
            objEmp.AccessLevelId = 250
            objEmp.ClientPortalAccess = False
            objEmp.DesignationId = 74
            objEmp.EmailId = emailId
            objEmp.LanguageID = LanguageId
            objEmp.ID_PI_UserGroup = 339
            objEmp.IsActive = True
            objEmp.IsTecnico = True
            objEmp.Telephone = mobileNumber
            objEmp.ID_PI_OrgHierarchy = 247
            objEmp.IsForceChangePassword = False
            objEmp.Address = ""
            objEmp.PostalCode = ""
            objEmp.County = ""
            objEmp.District = ""
            objEmp.Location = ""
            '-----------------Enterprise Level User ----------------------
            returnvalue = objUserBusiness.SaveEmployeeDetails(ID_PI_Client, ID_User_Logged, objEmp, UserGroup)
            ' A positive value is the new user id. With 0 or less, none of the follow-up steps
            ' run, and the client gets 0.
            If returnvalue > 0 Then
                ' The new id is stored in objEmp before SaveUserAddress runs, so the address is
                ' saved against the new user and not against id 0.
                objEmp.UserID = returnvalue
                objAddressBusiness.SaveUserAddress(objEmp)
                ' The password is generated only after the user exists, and it uses the same fixed
                ' client and logged-user ids as the save above.
                objUserBusiness.GeneratePassword(returnvalue, ID_PI_Client, ID_User_Logged, String.Empty, LanguageId, True, False)
                ' The fixed product array becomes a List for SaveUsersProduct; the last two
                ' arguments are fixed zeros.
                objUserproduct.SaveUsersProduct(returnvalue, ProductTypes.ToList(), 0, 0)
                Return returnvalue
            Else
                Return 0
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UserRegistration")
        End Try
    End Function

    ''' <summary>
    ''' Saves a self-registration record and returns the business layer's Long result. errorCode is
    ''' ByRef, so the business layer can return a code to the client together with the result.
    ''' </summary>
    Public Function SaveRegistrationUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long Implements IProInspectorJsonV1.SaveRegistrationUsers
        Try
            Dim result As Long = 0
            result = New PI.Business.BLADOConnection().SaveRegisteredUsers(ID, fullName, companyName, email, mobileNumber, password, errorCode)
            Return result
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveRegistrationUsers")
        End Try
    End Function

    ''' <summary>
    ''' Looks up a registration by email and GUID string and returns the UserRegistration that
    ''' BLADOConnection produces.
    ''' </summary>
    Public Function GetUserRegistrationDetails(Email As String, GUID As String) As UserRegistration Implements IProInspectorJsonV1.GetUserRegistrationDetails
        Try
            Dim result As New UserRegistration
            result = New PI.Business.BLADOConnection().GetUserRegistrationDetails(Email, GUID)
            Return result
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserRegistrationDetails")
        End Try
    End Function
    ''' <summary>
    ''' Sends the email verification again for a registration, keyed by UniqueGuid. password is
    ''' ByRef, so the business layer can give a value back to the client.
    ''' </summary>
    Public Function ResendMailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, UniqueGuid As Guid, ByRef password As String) As Boolean Implements IProInspectorJsonV1.ResendMailVerification
        Try
            Return New PI.Business.BLADOConnection().SendEmailVerification(ID, fullName, companyName, email, mobileNumber, UniqueGuid, password)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ResendMailVerification")
        End Try
    End Function
    ''' <summary>
    ''' Activates an account from its unique GUID string and returns the Long result of
    ''' BLADOConnection.AccountActivation.
    ''' </summary>
    Public Function AccountActivation(UniqueGuid As String) As Long Implements IProInspectorJsonV1.AccountActivation
        Try
            Return New PI.Business.BLADOConnection().AccountActivation(UniqueGuid)
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "AccountActivation")
        End Try
    End Function
    ''' <summary>
    ''' Updates a user's name and company, optionally stores a new profile image, and returns the
    ''' profile read back from storage, with UserImage set to the image URL.
    ''' </summary>
    Public Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, profileImage As String, ClientId As Integer) As ProfileDetails Implements IProInspectorJsonV1.SaveUserProfile
        Try
            ' This check is written as an early throw instead of If/Else, so the rest of the
            ' method runs only for a valid token.
            If IsValidateUserWithToken() = False Then
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveUserProfile")
            End If
            Dim blFile As New BLFile()
            Dim blUser As New BLUsers()
            Dim returnvalue As New ProfileDetails
            ' The profile fields are saved before the image. If decoding the image fails
            ' afterwards, the name and company changes have already been written.
            blUser.SaveUserProfile(employeeId, userName, companyName, ClientId)
            ' With no image string the stored image is left as it is, and the URL below still
            ' points to the existing file name.
            If Not String.IsNullOrEmpty(profileImage) Then
                Dim arrImage As Byte() = Base64Decode(profileImage)
                ' The file name depends only on the employee id, so employee 42 always gets
                ' "IMG_42.png"; each upload for that employee uses the same name.
                blFile.UploadFile(arrImage, String.Format("IMG_{0}.png", employeeId), CH.Business.BLFile.FileType.UserProfile)
            End If
            ' The profile is read back after the save, so the returned details reflect what was
            ' stored and not only what the client sent.
            Dim _blprofile As PI.Entity.ProfileDetails = blUser.GetProfileDetails(employeeId)
            ' UserImage is always set to the URL of IMG_{employeeId}.png in the UserProfile
            ' folder. It is built from the fixed name, whether or not an image was uploaded in
            ' this call.
            _blprofile.UserImage = (New BLReportGeneration()).GetFileURL(BLFile.GetFilePath(String.Format("IMG_{0}.png", employeeId), BLFile.FileType.UserProfile))
            Return _blprofile
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUserProfile")
        End Try
    End Function
    ''' <summary>
    ''' Returns a user's profile with UserImage set to the URL built from the fixed name
    ''' IMG_{EmployeeId}.png, the same name SaveUserProfile writes to.
    ''' </summary>
    Public Function GetUserProfile(EmployeeId As Integer) As ProfileDetails Implements IProInspectorJsonV1.GetUserProfile
        Try
            If IsValidateUserWithToken() = False Then
                Throw ExceptionContainer.PIException("Authentication Failed", "GetUserProfile")
            End If
            Dim blUser As New BLUsers()
            Dim blFile As New BLFile()
            Dim returnvalue As New ProfileDetails
            Dim _blprofile As PI.Entity.ProfileDetails = blUser.GetProfileDetails(EmployeeId)
            ' The URL is built from the name alone; for EmployeeId 7 it resolves "IMG_7.png" in
            ' the UserProfile folder.
            _blprofile.UserImage = (New BLReportGeneration()).GetFileURL(BLFile.GetFilePath(String.Format("IMG_{0}.png", EmployeeId), BLFile.FileType.UserProfile))
            Return _blprofile
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUserProfile")
        End Try
    End Function
    ''' <summary>
    ''' Reports whether an email is already registered, as the Integer result of BLADOConnection,
    ''' with any code written to the ByRef errorCode.
    ''' </summary>
    Public Function CheckRegistrationMailExists(email As String, ByRef errorCode As String) As Integer Implements IProInspectorJsonV1.CheckRegistrationMailExists
        Try
            Dim result As Integer = 0
            result = New PI.Business.BLADOConnection().CheckRegistrationMailExists(email, errorCode)
            Return result
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckRegistrationMailExists")
        End Try
    End Function
    ''' <summary>
    ''' Reports whether a registration email has been verified, in the same Integer-plus-errorCode
    ''' form as CheckRegistrationMailExists.
    ''' </summary>
    Public Function CheckRegistrationMailVerified(email As String, ByRef errorCode As String) As Integer Implements IProInspectorJsonV1.CheckRegistrationMailVerified
        Try
            Dim result As Integer = 0
            result = New PI.Business.BLADOConnection().CheckRegistrationMailVerified(email, errorCode)
            Return result
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckRegistrationMailVerified")
        End Try
    End Function
#End Region

#Region "DisagreeInspection"
    ''' <summary>
    ''' Asks BLSchedule whether the inspection under a parent schedule is a disagree inspection for
    ''' the client, and returns that Boolean.
    ''' </summary>
    Public Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean Implements IProInspectorJsonV1.IsDisagreeInspection
        Try
            Dim returnValue As Boolean = False
            returnValue = New PI.Business.BLSchedule().IsDisagreeInspection(clientId, parentScheduleId)
            Return returnValue
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "IsDisagreeInspection")
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Returns the additional signatures of an execution and activity execution for a service type
    ''' as JSON text.
    ''' </summary>
    Public Function GetAdditonalSignatures(UserId As Integer, ServiceTypeId As Integer, ExecutionId As Long, ActivityExecutionId As Long) As String Implements IProInspectorJsonV1.GetAdditonalSignatures
        Try
            If IsValidateUserWithToken() = True Then
                Return JsonConvert.SerializeObject(New BLPI_CheckListAdditonalSignature().GetAdditonalSignatures(UserId, ServiceTypeId, ExecutionId, ActivityExecutionId))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAdditonalSignatures")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAdditonalSignatures")
        End Try
    End Function
    ''' <summary>
    ''' Sends a project's schedule for acceptance with a state, an observation and an optional new
    ''' date. errorMessage is ByRef, so the business layer's message comes back even when it returns
    ''' False.
    ''' </summary>
    Public Function SendForScheduleAcceptance(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long,
                                      acceptanceState As Integer, observation As String, rescheduleDate As Date?, ByRef errorMessage As String) As Boolean Implements IProInspectorJsonV1.SendForScheduleAcceptance
        Try
            If IsValidateUserWithToken() = True Then
                ' verticalId is passed before languageId, the reverse of this method's parameter
                ' order. rescheduleDate moves to the last position, after errorMessage.
                Return (New BLBPMDefinition()).SendForScheduleAcceptance(clientId, verticalId, languageId, userId, projectId, acceptanceState, observation, errorMessage, rescheduleDate)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SendForScheduleAcceptance")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SendForScheduleAcceptance")
        End Try
    End Function

    ''' <summary>
    ''' Returns the parameters of the completion screen for a schedule and activity as JSON text.
    ''' </summary>
    Public Function GetCompleteScreenParameters(UserId As Integer, ClientId As Integer, VerticalId As Integer, LanguageId As Integer, ScheduleId As Long, ActivityId As Long) As String Implements IProInspectorJsonV1.GetCompleteScreenParameters
        Try
            If IsValidateUserWithToken() = True Then
                Return JsonConvert.SerializeObject(New BLADOConnection().GetCompleteScreenParameters(UserId, ClientId, VerticalId, LanguageId, ScheduleId, ActivityId))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetCompleteScreenParameters")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCompleteScreenParameters")
        End Try
    End Function
#Region "Layout Generation"
    ''' <summary>
    ''' Links a product to an entity for a user. Both ids are nullable and are forwarded as given,
    ''' including Nothing.
    ''' </summary>
    Public Function InsertEntityProduct(UserId As Integer, ProductId As Integer?, EntityId As Long?) As Long Implements IProInspectorJsonV1.InsertEntityProduct
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLADOConnection().InsertEntityProduct(UserId, ProductId, EntityId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "InsertEntityProduct")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertEntityProduct")
        End Try
    End Function
    ''' <summary>
    ''' Returns layout activity and user details for an entity, checklist and project. ActivityId is
    ''' an optional Integer that defaults to 0.
    ''' </summary>
    Public Function GetLayoutActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, Optional ActivityId As Integer = 0) As LayoutActivitesList Implements IProInspectorJsonV1.GetLayoutActivityUserDetails
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetLayoutActivityUserDetails(UserId, EntityId, ChecklistId, ProjectId, ActivityId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetLayoutActivityUserDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLayoutActivityUserDetails")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of layout activity details of a project as a ProjectLayoutScheduleList.
    ''' Domain is passed as a string, and RecordCount receives the total.
    ''' </summary>
    Public Function GetInspectionLayoutActivityDetails(ClientId As Integer, VerticalId As Long, UserId As Integer, ProjectId As Long, EntityId As Integer, ChecklistId As Integer, FilterCondition As String, PageSize As Integer, PageIndex As Integer, Domain As String, ByRef RecordCount As Long) As ProjectLayoutScheduleList Implements IProInspectorJsonV1.GetInspectionLayoutActivityDetails
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetInspectionLayoutActivityDetails(ClientId, VerticalId, UserId, ProjectId, EntityId, ChecklistId, FilterCondition, PageSize, PageIndex, Domain, RecordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionLayoutActivityDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionLayoutActivityDetails")
        End Try
    End Function
    ''' <summary>
    ''' Stores a base64 PNG layout image under a new GUID name and links it to the activity
    ''' execution. If the upload returns 0 or less, no branch returns a value, and the result is the
    ''' Boolean default, False.
    ''' </summary>
    Public Function UploadBPMActvityLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean Implements IProInspectorJsonV1.UploadBPMActvityLayoutImage
        Try
            If IsValidateUserWithToken() = True Then
                Dim _blFile As New BLFile()
                Dim arrImage As Byte() = Base64Decode(ImageBase64String)
                Dim actualImageName As String = Guid.NewGuid.ToString()
                ' The Integer from UploadFile is the only sign that the file was stored. It is
                ' saved so that the test below can decide whether to link the file.
                Dim ImageId As Integer = _blFile.UploadFile(arrImage, String.Format("{0}.png", actualImageName), CH.Business.BLFile.FileType.Layout)
                Dim _blLayoutSchedule As New BLLayoutSchedule()
                ' The link is written only after a positive upload result, so a failed upload
                ' never records a file name with no file behind it.
                If ImageId > 0 Then
                    Return _blLayoutSchedule.UploadBPMActivityLayoutImage(UserId, BPMExecutionId, actualImageName & ".png")
                End If
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadBPMActvityLayoutImage")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UploadBPMActvityLayoutImage")
        End Try
    End Function

    ''' <summary>
    ''' Passes two execution-id and sort-order pairs to BLLayoutSchedule in one call, which changes
    ''' the sort order of both executions in a single request.
    ''' </summary>
    Public Function UpdateBPMActivityExecutionSortOrder(UserId As Integer, SBPMExecutionId As Long, SSortOrder As Long, DBPMExecutionId As Long, DSortOrder As Long) As Boolean Implements IProInspectorJsonV1.UpdateBPMActivityExecutionSortOrder
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().UpdateBPMActivityExecutionSortOrder(UserId, SBPMExecutionId, SSortOrder, DBPMExecutionId, DSortOrder)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateBPMActivityExecutionSortOrder")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateBPMActivityExecutionSortOrder")
        End Try
    End Function
    ''' <summary>
    ''' Deletes a cloned activity execution by its id and returns the Boolean from BLLayoutSchedule.
    ''' </summary>
    Public Function DeleteCloneActivity(BPMExecutionId As Long) As Boolean Implements IProInspectorJsonV1.DeleteCloneActivity
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().DeleteCloneActivity(BPMExecutionId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteCloneActivity")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCloneActivity")
        End Try
    End Function
    ''' <summary>
    ''' Returns layout user details for one cloned activity execution. It adds BPMExecutionId to the
    ''' arguments of GetLayoutActivityUserDetails and makes ActivityId required.
    ''' </summary>
    Public Function GetLayoutCloneActivityUserDetails(UserId As Integer, EntityId As Long, ChecklistId As Integer, ProjectId As Integer, ActivityId As Integer, BPMExecutionId As Integer) As LayoutActivitesList Implements IProInspectorJsonV1.GetLayoutCloneActivityUserDetails
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetLayoutCloneActivityUserDetails(UserId, EntityId, ChecklistId, ProjectId, ActivityId, BPMExecutionId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetLayoutCloneActivityUserDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLayoutCloneActivityUserDetails")
        End Try
    End Function
    ''' <summary>
    ''' Removes an execution's layout by storing an empty image name through the same method used
    ''' for uploads. No file is deleted here, only the link.
    ''' </summary>
    Public Function DeleteLayout(UserId As Integer, BPMExecutionId As Long) As Boolean Implements IProInspectorJsonV1.DeleteLayout
        Try
            If IsValidateUserWithToken() = True Then
                ' The empty string replaces the stored image name, so this call and
                ' UploadBPMActvityLayoutImage both write to the same link.
                Return New BLLayoutSchedule().UploadBPMActivityLayoutImage(UserId, BPMExecutionId, "")
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteLayout")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteLayout")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of the bill of materials of an activity execution as JSON. RecordCount
    ''' receives the total.
    ''' </summary>
    Public Function GetBPMActivitiesExecutionBOM(BPMExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As String Implements IProInspectorJsonV1.GetBPMActivitiesExecutionBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return JsonConvert.SerializeObject(New BLLayoutSchedule().GetBPMActivitiesExecutionBOM(BPMExecutionId, PageSize, PageIndex, RecordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetBPMActivitiesExecutionBOM")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetBPMActivitiesExecutionBOM")
        End Try
    End Function
    ''' <summary>
    ''' Deletes the bill of materials of an activity execution and returns the business layer's
    ''' Boolean.
    ''' </summary>
    Public Function DeleteBPMActivitiesExecutionBOM(BPMexecutionId As Long) As Boolean Implements IProInspectorJsonV1.DeleteBPMActivitiesExecutionBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().DeleteBPMActivitiesExecutionBOM(BPMexecutionId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteBPMActivitiesExecutionBOM")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteBPMActivitiesExecutionBOM")
        End Try
    End Function
    ''' <summary>
    ''' Inserts a list of checklist execution BOM rows for a user in one call and returns the
    ''' business layer's Boolean.
    ''' </summary>
    Public Function InsertChecklistExecutionDetailsBOM(UserId As Integer, ChecklistExecutionDetailsBOM As List(Of ChecklistExecutionDetailsBOM)) As Boolean Implements IProInspectorJsonV1.InsertChecklistExecutionDetailsBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().InsertChecklistExecutionDetailsBOM(UserId, ChecklistExecutionDetailsBOM)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "InsertChecklistExecutionDetailsBOM")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertChecklistExecutionDetailsBOM")
        End Try
    End Function
    ''' <summary>
    ''' Deletes one checklist execution BOM row by its id.
    ''' </summary>
    Public Function DeleteChecklistExecutionDetailsBOM(Id As Long) As Boolean Implements IProInspectorJsonV1.DeleteChecklistExecutionDetailsBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().DeleteChecklistExecutionDetailsBOM(Id)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteChecklistExecutionDetailsBOM")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteChecklistExecutionDetailsBOM")
        End Try
    End Function
    ''' <summary>
    ''' Returns the users linked to an entity, filtered by a FilterCondition string that is passed
    ''' through without parsing.
    ''' </summary>
    Public Function GetEntityUserDetails(EntityId As Long, FilterCondition As String) As List(Of EntityProductUsers) Implements IProInspectorJsonV1.GetEntityUserDetails
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLADOConnection().GetEntityUserDetails(EntityId, FilterCondition)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetEntityUserDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityUserDetails")
        End Try
    End Function
    ''' <summary>
    ''' Updates which employee is linked to an entity, recording UserId as the user who made the
    ''' change.
    ''' </summary>
    Public Function UpdateEntityUserDetails(EntityId As Long, EmployeeId As Integer, UserId As Integer) As Boolean Implements IProInspectorJsonV1.UpdateEntityUserDetails
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLADOConnection().UpdateEntityUserDetails(EntityId, EmployeeId, UserId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateEntityUserDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateEntityUserDetails")
        End Try
    End Function
    ''' <summary>
    ''' Imports BOM rows for an activity execution from a file path and source file name. MsgUpload
    ''' is ByRef, so the business layer's import message reaches the client. The authentication
    ''' fault here carries the context "UpdateEntityUserDetails".
    ''' </summary>
    Public Function ImportActivityExecutionBOM(UserId As Integer, BPMExecutionId As Long, FilePath As String, SourceFile As String, ByRef MsgUpload As String) As Boolean Implements IProInspectorJsonV1.ImportActivityExecutionBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().ImportActivityExecutionBOM(UserId, BPMExecutionId, FilePath, SourceFile, MsgUpload)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateEntityUserDetails")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ImportActivityExecutionBOM")
        End Try
    End Function
    ''' <summary>
    ''' Returns one page of checklist execution BOM rows as a typed list, not as JSON. RecordCount
    ''' receives the total.
    ''' </summary>
    Public Function GetChecklistExecutionDetailsBOM(ScheduleId As Long, ChecklistExecutionId As Long, PageSize As Integer, PageIndex As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.ChecklistExecutionDetailsBOM) Implements IProInspectorJsonV1.GetChecklistExecutionDetailsBOM
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetChecklistExecutionDetailsBOM(ScheduleId, ChecklistExecutionId, PageSize, PageIndex, RecordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetChecklistExecutionDetailsBOM")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetChecklistExecutionDetailsBOM")
        End Try
    End Function
    ''' <summary>
    ''' Records the source file name of an activity execution's BOM, with the same arguments as the
    ''' import minus the file path and message.
    ''' </summary>
    Public Function UpdateBPMActivityExecutionBOMFile(UserId As Integer, BPMExecutionId As Long, SourceFile As String) As Boolean Implements IProInspectorJsonV1.UpdateBPMActivityExecutionBOMFile
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().UpdateBPMActivityExecutionBOMFile(UserId, BPMExecutionId, SourceFile)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateBPMActivityExecutionBOMFile")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateBPMActivityExecutionBOMFile")
        End Try
    End Function

    ''' <summary>
    ''' Returns the BOM download for a project and client as the string from DownloadBomFile.
    ''' </summary>
    Public Function DownloadBOMFile(ProjectId As Long, ClientId As Integer) As String Implements IProInspectorJsonV1.DownloadBOMFile
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().DownloadBomFile(ProjectId, ClientId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DownloadBOMFile")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DownloadBOMFile")
        End Try
    End Function

    ''' <summary>
    ''' Sets a project's publish status with comments and returns the business layer's Boolean. The
    ''' faults for this method use the context "UpdateProjectReportStatus".
    ''' </summary>
    Public Function UpdateProjectPublishStatus(UserId As Integer, ProjectId As Long, Status As String, Comments As String) As Boolean Implements IProInspectorJsonV1.UpdateProjectPublishStatus
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().UpdateProjectPublishStatus(UserId, ProjectId, Status, Comments)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateProjectReportStatus")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateProjectReportStatus")
        End Try
    End Function
    ''' <summary>
    ''' Returns the publish status log entries of a project, which hold the comments saved by
    ''' UpdateProjectPublishStatus.
    ''' </summary>
    Public Function GetProjectPublishComments(ProjectId As Long) As List(Of PI_ProjectPublishStatusLog) Implements IProInspectorJsonV1.GetProjectPublishComments
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetProjectPublishComments(ProjectId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetProjectPublishComments")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectPublishComments")
        End Try
    End Function

    ''' <summary>
    ''' Looks up an establishment through the NIF service from a country code and NIF number.
    ''' strMessage is ByRef, so the service's message reaches the client together with the result.
    ''' </summary>
    Public Function GetObjectAddressNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService Implements IProInspectorJsonV1.GetObjectAddressNIFService
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLEstablishment().GetEstablishmentFromNIFService(clientId, languageId, verticalId, userId, pCountryCode, pNIFNumber, pEstablishmentId, pTitleId, strMessage)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetObjectAddressNIFService")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectAddressNIFService")
        End Try
    End Function

    ''' <summary>
    ''' Stores a base64 PNG as an output layout image in the OutputLayout folder and links it to the
    ''' execution, in the same way as UploadBPMActvityLayoutImage. If the upload returns 0 or less,
    ''' no branch returns a value, and the result is the Boolean default, False.
    ''' </summary>
    Public Function UploadBPMActvityOutputLayoutImage(UserId As Integer, BPMExecutionId As Long, ImageBase64String As String) As Boolean Implements IProInspectorJsonV1.UploadBPMActvityOutputLayoutImage
        Try
            If IsValidateUserWithToken() = True Then
                Dim _blFile As New BLFile()
                Dim arrImage As Byte() = Base64Decode(ImageBase64String)
                Dim actualImageName As String = Guid.NewGuid.ToString()
                Dim ImageId As Integer = _blFile.UploadFile(arrImage, String.Format("{0}.png", actualImageName), CH.Business.BLFile.FileType.OutputLayout)
                Dim _blLayoutSchedule As New BLLayoutSchedule()
                ' As with the input layout, the link is written only after a positive upload
                ' result. The GUID plus ".png" name is the same one given to the file.
                If ImageId > 0 Then
                    Return _blLayoutSchedule.UploadBPMActvityOutputLayoutImage(UserId, BPMExecutionId, actualImageName & ".png")
                End If
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadBPMActvityOutputLayoutImage")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UploadBPMActvityOutputLayoutImage")
        End Try
    End Function

    ''' <summary>
    ''' Returns the layout files attached to a project for one bookmark name.
    ''' </summary>
    Public Function GetAttachmentforBookmark(ProjectId As Long, Bookmark As String) As List(Of LayoutFile) Implements IProInspectorJsonV1.GetAttachmentforBookmark
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().GetAttachmentforBookmark(ProjectId, Bookmark)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAttachmentforBookmark")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAttachmentforBookmark")
        End Try
    End Function

    ''' <summary>
    ''' Sends the project-creation notification email for a project and user, and returns the string
    ''' produced by BLLayoutSchedule.
    ''' </summary>
    Public Function SendEmailNotifyProjectCreate(ProjectId As Long, UserId As Integer) As String Implements IProInspectorJsonV1.SendEmailNotifyProjectCreate
        Try
            If IsValidateUserWithToken() = True Then
                Return New BLLayoutSchedule().SendEmailNotifyProjectCreate(ProjectId, UserId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SendEmailNotifyProjectCreate")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SendEmailNotifyProjectCreate")
        End Try
    End Function

#End Region

End Class
