Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports CH.ServiceContract
Imports System.Web
Imports CH.Business
Imports PI.EscalationBusiness
Imports PI.Business
Imports PI.Entity

''' <summary>
''' Exposes task-manager operations as a WCF service: saving tasks and their detail lines, deleting
''' them, reading single tasks, lists and paged listings, and sending e-mail notifications after a
''' save. Every public operation first calls IsValidateUserWithToken, which reads a token from the
''' request or from the LoginToken field, and then hands the work to business objects such as
''' Global.TaskManager.Task, TaskDetails, BLADOConnection and BLDynamicList. Most operations first
''' turn the client and vertical IDs into a business-vertical ID with BLBusinessVerticals and pass
''' that on. The save paths follow a fixed order: load the stored task, load notification settings,
''' save, build the mail data, then call EmailNotification once each for the contact, the assigned
''' contact and the inspector. Read paths that return tasks turn each stored image path plus image
''' ID into a file URL before returning, and several serialize the result to a JSON string with
''' Newtonsoft.Json.
''' </summary>
<ServiceBehavior>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class TaskManager : Implements CH.ServiceContract.ITaskManager

#Region "Task Manager"
    ''' <summary>
    ''' Token used when the request carries neither an Authorization header nor a user agent; the
    ''' value "DefaultToken" makes IsValidateUserWithToken return True before any token is looked
    ''' up.
    ''' </summary>
    Public LoginToken As String

    ''' <summary>
    ''' Saves one task with one detail line and optional image data, then sends notifications;
    ''' returns the saved task, or Nothing when the save gives Nothing, in which case no status
    ''' lookup, checklist update or e-mail takes place.
    ''' </summary>
    Public Function SaveTaskManager(ByVal technicianId As Integer, ByVal task As Global.TaskManager.Task,
                                   ByVal taskDetails As Global.TaskManager.TaskDetails, ByVal imageData As String, Optional ByVal clientID As Integer = 0,
                                   Optional ByVal languageId As Integer = 0, Optional ByVal verticalId As Integer = 0) As Global.TaskManager.Task Implements ITaskManager.SaveTaskManager
        Try
            ' Authentication comes before any lookup, so a rejected caller causes no reads and no
            ' writes.
            If Not IsValidateUserWithToken() Then
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskManager")
            End If

            Dim taskWithStatus As New Global.TaskManager.Task
            Dim objBlLookups As New BLLookup
            Dim existingTask As New Global.TaskManager.Task
            Dim notifyProductDeatils As NotificationBasicDetails
            Dim notifiSetting As NotificationSetting = Nothing
            ' The client and vertical pair becomes a single business-vertical ID, and every later
            ' Task call here is scoped by it rather than by the raw IDs.
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientID, verticalId)
            ' The stored task is read before the save so that EmailNotification can compare the
            ' old TaskStatus with the new one; reading it after the save would make both equal and
            ' the status-change rule would never send. A Nothing checklist execution ID is read as
            ' 0 through GetValueOrDefault.
            existingTask = taskWithStatus.GetTaskManager(task.ID_PI_ChecklistExecutionDetails.GetValueOrDefault, verticalbusinessID)
            ' Notification settings depend on the product found from the task's agendamentor ID;
            ' if no product is found, notifiSetting stays Nothing and the e-mail step is skipped
            ' further down.
            notifyProductDeatils = New BLCommon().GetProductId(task.AgendamentorId_CH_tblAgendamentor.GetValueOrDefault)
            If notifyProductDeatils IsNot Nothing Then
                notifiSetting = New BLNotificationSetting().GetNotificationSetting(notifyProductDeatils.ProductID)
            End If
            ' The saved task replaces the empty instance, so from here on taskWithStatus holds
            ' what storage returned, with its ID and status.
            taskWithStatus = taskWithStatus.SaveOrUpdateTaskManager(technicianId, task, taskDetails, imageData, verticalbusinessID)
            If Not IsNothing(taskWithStatus) Then
                Dim getAllLookUpItems As New List(Of Lookup)
                ' Status lookup items for this client, language, vertical and technician supply
                ' the readable status text put into the mail body.
                getAllLookUpItems = objBlLookups.GetAllLookUpItems(clientID, languageId, verticalId, technicianId, Lookup.LookupTypes.TaskManagerStatus)
                Dim lstMailData As New List(Of String)
                Dim json As New ProInspectorJson
                Dim objTechnicianApp As New PropertyInspector
                ' The mail data list is indexed by position below: entry 3 is the first SendEmail
                ' argument, entries 1 and 2 are passed after the addresses, and entry 2 holds the
                ' "$Status$" placeholder, so the list needs at least four entries.
                lstMailData = taskWithStatus.GetEmailNotificationDetails(technicianId, taskWithStatus, clientID, languageId, verticalId)
                Dim status As String = String.Empty
                If task.StatusType.Trim <> String.Empty Then
                    If getAllLookUpItems.Count > 0 Then
                        ' The status text comes from the lookup whose trimmed SubDescription
                        ' equals the incoming task's trimmed StatusType; for example a StatusType
                        ' of "C " matches a lookup with SubDescription "C". A matching lookup must
                        ' exist, because Find gives Nothing otherwise and reading Description then
                        ' throws into the general catch.
                        status = getAllLookUpItems.Find(Function(p) p.SubDescription.Trim() = task.StatusType.Trim()).Description
                    End If
                End If
                'If task status is complete, mark instruction as positive response
                If taskWithStatus.StatusType.Trim = "C" Then
                    ' Only a saved task that is linked to a checklist execution can have its
                    ' instruction response changed; the Nothing case is skipped rather than sent
                    ' as 0.
                    If taskWithStatus.ID_PI_ChecklistExecutionDetails.HasValue Then
                        objTechnicianApp.ChangeResponseToPositive(clientID, languageId, verticalId, technicianId, taskWithStatus.ID_PI_ChecklistExecutionDetails.Value)
                    End If
                End If
                ' When the mail data has no entry for the first SendEmail argument, the
                ' agendamentor ID as text is used instead.
                If String.IsNullOrEmpty(lstMailData(3)) Then
                    lstMailData(3) = taskWithStatus.AgendamentorId_CH_tblAgendamentor.ToString()
                End If
                ' Every "$Status$" token in the body is replaced with the lookup description, or
                ' with an empty string when the incoming StatusType was blank or no lookup items
                ' came back.
                lstMailData(2) = lstMailData(2).Replace("$Status$", status)

                ' All three recipient kinds get the same mail data and the same old and new tasks;
                ' the incoming task, not the saved one, is passed as current, so a new task still
                ' has ID 0 for the new-task rule.
                If Not notifiSetting Is Nothing Then
                    EmailNotification("CONTACT", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                    EmailNotification("ASSIGNEDCONTACT", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                    EmailNotification("INSPECTOR", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                End If
            End If
            Return taskWithStatus

        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            ' A fault that is already a WebFaultException of ExceptionContainer passes through
            ' unchanged instead of being wrapped a second time by the catch below.
            Throw ex
        Catch ex As Exception
            ' Any other exception is wrapped through PIException together with the operation name,
            ' so callers receive one fault shape from this method.
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskManager")
        End Try
    End Function

    ''' <summary>
    ''' Same flow as SaveTaskManager but for a list of detail lines and no image data; the save goes
    ''' through SaveOrUpdateTaskManagerList, and the checklist response is changed only for a
    ''' positive execution ID.
    ''' </summary>
    Public Function SaveTaskList(ByVal technicianId As Integer, ByVal task As Global.TaskManager.Task, ByVal taskDetails As List(Of Global.TaskManager.TaskDetails), Optional ByVal clientID As Integer = 0,
                                 Optional ByVal languageId As Integer = 0, Optional ByVal verticalId As Integer = 0) As Global.TaskManager.Task Implements ITaskManager.SaveTaskList
        Try
            If Not IsValidateUserWithToken() Then
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskList")
            End If
            Dim taskWithStatus As New Global.TaskManager.Task
            Dim objBlLookups As New BLLookup
            Dim existingTask As New Global.TaskManager.Task
            Dim notifyProductDeatils As NotificationBasicDetails
            Dim notifiSetting As NotificationSetting = Nothing
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientID, verticalId)
            ' As in SaveTaskManager, the pre-save task is kept for the status-change comparison in
            ' EmailNotification, so this read has to stay ahead of the save.
            existingTask = taskWithStatus.GetTaskManager(task.ID_PI_ChecklistExecutionDetails.GetValueOrDefault, verticalbusinessID)
            notifyProductDeatils = New BLCommon().GetProductId(task.AgendamentorId_CH_tblAgendamentor.GetValueOrDefault)
            If notifyProductDeatils IsNot Nothing Then
                notifiSetting = New BLNotificationSetting().GetNotificationSetting(notifyProductDeatils.ProductID)
            End If
            ' All detail lines are handed to the business layer in one call together with the task
            ' header.
            taskWithStatus = taskWithStatus.SaveOrUpdateTaskManagerList(technicianId, task, taskDetails, verticalbusinessID)

            If Not IsNothing(taskWithStatus) Then
                Dim getAllLookUpItems As New List(Of Lookup)
                getAllLookUpItems = objBlLookups.GetAllLookUpItems(clientID, languageId, verticalId, technicianId, Lookup.LookupTypes.TaskManagerStatus)
                Dim lstMailData As New List(Of String)
                Dim json As New ProInspectorJson
                Dim objTechnicianApp As New PropertyInspector
                lstMailData = taskWithStatus.GetEmailNotificationDetails(technicianId, taskWithStatus, clientID, languageId, verticalId)
                Dim status As String = String.Empty
                ' The incoming task's StatusType must not be Nothing, because Trim is called on it
                ' before the lookup search.
                If task.StatusType.Trim <> String.Empty Then
                    If getAllLookUpItems.Count > 0 Then
                        status = getAllLookUpItems.Find(Function(p) p.SubDescription.Trim() = task.StatusType.Trim()).Description
                    End If
                End If

                'If task status is complete, mark instruction as positive response
                If taskWithStatus.StatusType.Trim = "C" Then
                    If taskWithStatus.ID_PI_ChecklistExecutionDetails.HasValue Then
                        ' Unlike SaveTaskManager, an execution ID of 0 is treated as no link here,
                        ' so ChangeResponseToPositive is called only for values above zero.
                        If taskWithStatus.ID_PI_ChecklistExecutionDetails() > 0 Then
                            objTechnicianApp.ChangeResponseToPositive(clientID, languageId, verticalId, technicianId, taskWithStatus.ID_PI_ChecklistExecutionDetails.Value)
                        End If
                    End If
                End If

                ' Same fallback for mail entry 3 as in SaveTaskManager: the agendamentor ID as
                ' text.
                If String.IsNullOrEmpty(lstMailData(3)) Then
                    lstMailData(3) = taskWithStatus.AgendamentorId_CH_tblAgendamentor.ToString()
                End If
                lstMailData(2) = lstMailData(2).Replace("$Status$", status)

                ' No e-mail is attempted without notification settings, and the settings decide
                ' for each recipient kind whether anything is sent.
                If Not notifiSetting Is Nothing Then
                    EmailNotification("CONTACT", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                    EmailNotification("ASSIGNEDCONTACT", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                    EmailNotification("INSPECTOR", notifyProductDeatils, notifiSetting, lstMailData, task, existingTask)
                End If
            End If
            Return taskWithStatus
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskList")
        End Try
    End Function

    ''' <summary>
    ''' Saves only the task header through SaveOrUpdateTask, scoped by the resolved
    ''' business-vertical ID; there are no notifications, status lookups or checklist updates on
    ''' this path.
    ''' </summary>
    Public Function SaveTask(ByVal technicianId As Integer, ByVal task As Global.TaskManager.Task, Optional ByVal clientID As Integer = 0,
                             Optional ByVal languageId As Integer = 0, Optional ByVal verticalId As Integer = 0) As Global.TaskManager.Task Implements ITaskManager.SaveTask
        Try
            If Not IsValidateUserWithToken() Then
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTask")
            End If
            Dim ObjTask As New Global.TaskManager.Task
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientID, verticalId)
            Return ObjTask.SaveOrUpdateTask(technicianId, task, verticalbusinessID)
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTask")
        End Try
    End Function


    ''' <summary>
    ''' Saves a task given as a list of key-value entries plus detail lines through BLADOConnection;
    ''' ErrorMessage is ByRef and is passed straight to the business call, so whatever message it
    ''' sets reaches the caller.
    ''' </summary>
    Public Function SaveTaskManagerList(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal technicianId As Integer, ByVal ID_PI_ChecklistExecutionDetails As Long, ByVal AgendamentorId_CH_tblAgendamentor As Long, ByVal lstTask As List(Of PI.Entity.CustomDictionary), ByVal taskDetails As List(Of Global.TaskManager.TaskDetails), ByRef ErrorMessage As String, Optional ByVal EntityId As Long = 0, Optional ByVal ProductId As Integer = 0, Optional ByVal latitude As Double = 0, Optional ByVal longitude As Double = 0) As Global.TaskManager.Task Implements ITaskManager.SaveTaskManagerList
        Try
            If Not IsValidateUserWithToken() Then
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskManagerList")
            End If
            Dim objBLADOConnection As New BLADOConnection
            Dim objTask As New Global.TaskManager.Task
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId)
            ' Both the raw client and vertical IDs and the resolved business-vertical ID go to
            ' SaveTask, along with entity, product and the optional coordinates, which default to
            ' 0 when the caller omits them.
            Return objBLADOConnection.SaveTask(clientId, languageId, verticalId, EntityId, ProductId, technicianId, ID_PI_ChecklistExecutionDetails, AgendamentorId_CH_tblAgendamentor, lstTask, taskDetails, verticalbusinessID, latitude, longitude, ErrorMessage)
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskManagerList")
        End Try
    End Function

    ''' <summary>
    ''' Reads one task through BLADOConnection; the business-vertical ID comes from the caller and
    ''' is not resolved here.
    ''' </summary>
    Public Function GetTaskInfoByID(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, taskId As Long, executionDetailsID As Long,
                                    businessVerticalId As Integer, userId As Integer, Optional activityId As Long = 0, Optional entityId As Long = 0, Optional isIPAD As Boolean = False) As PI.Entity.Task.Task Implements ITaskManager.GetTaskInfoByID
        Try
            If IsValidateUserWithToken() Then
                Dim bl As New BLADOConnection
                Dim task As New PI.Entity.Task.Task
                ' The business call takes its arguments in a different order from this signature:
                ' userId comes before attFamily and executionDetailsID before taskId, so any
                ' change to either list must keep this mapping.
                Return bl.GetTaskManagerbyId(clientId, languageId, verticalId, userId, attFamily, executionDetailsID, taskId, businessVerticalId, activityId, entityId, isIPAD)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskInfoByID")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskInfoByID")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of tasks for a schedule; recordCount is ByRef and is filled by the business
    ''' call with the total number of matches for paging.
    ''' </summary>
    Public Function GetTaskListByScheduleId(clientId As Integer, languageId As Integer, verticalId As Long, scheduleId As Integer, attFamily As Integer,
                                            filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer, Optional userId As Long = 0) As System.Collections.Generic.List(Of PI.Entity.Task.Task) Implements ITaskManager.GetTaskListByScheduleId
        Try

            If IsValidateUserWithToken() Then
                Dim bl As New BLADOConnection
                Dim lstTasks As New List(Of PI.Entity.Task.Task)
                Dim busVertID = New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId)
                ' The business call takes pageSize before pageIndex, the same order as this
                ' signature, and receives the resolved business-vertical ID next to the raw IDs.
                Return bl.GetTaskListByScheduleId(clientId, languageId, verticalId, userId, busVertID, scheduleId, attFamily, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskListByScheduleId")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskListByScheduleId")
        End Try
    End Function


    ''' <summary>
    ''' Sends at most one e-mail for one recipient kind, chosen by NotifyByWho being "CONTACT",
    ''' "ASSIGNEDCONTACT" or "INSPECTOR". The settings field for that kind picks the rule: new task,
    ''' status change, completion, or every change. Every send uses MailData entry 3 as the first
    ''' argument and entries 1 and 2 after the addresses. Address lookups happen only after the rule
    ''' has matched.
    ''' </summary>
    Private Sub EmailNotification(ByVal NotifyByWho As String, ByVal NotifiyBasicDetail As NotificationBasicDetails, ByVal NotifiySetting As NotificationSetting, ByVal MailData As List(Of String), ByVal currentTask As Global.TaskManager.Task, ByVal ExistingTask As Global.TaskManager.Task)

        Dim ToContactMail As String = String.Empty
        Dim TOMailID As String = String.Empty
        Dim CCMailID As String = String.Empty
        ' Starts at NotifyDontSend, so a NotifyByWho value outside the three known strings leaves
        ' it unchanged and nothing is sent.
        Dim notifyType As NotificationType = NotificationType.NotifyDontSend
        Dim objJson As New ProInspectorJson
        Dim isEmailSend As String = ""
        Dim objBLCommon As New BLCommon

        ' Each recipient kind reads its own nullable settings field: main contact, assigned
        ' contact or inspector; a Nothing field becomes the enum's default value through
        ' GetValueOrDefault.
        If NotifyByWho = "CONTACT" Then
            notifyType = NotifiySetting.ObjectMainContact.GetValueOrDefault
        ElseIf NotifyByWho = "ASSIGNEDCONTACT" Then
            notifyType = NotifiySetting.ObjectContact.GetValueOrDefault
        ElseIf NotifyByWho = "INSPECTOR" Then
            notifyType = NotifiySetting.Inspector.GetValueOrDefault
        End If
        ' The new-task rule sends only when the current task's ID is 0; the save methods pass the
        ' incoming task as current, so this holds for a task the caller sent without an ID.
        If notifyType = NotificationType.NotifyOnNewTask Then
            'Notfiy when new task created
            If currentTask.ID = 0 Then
                ' Contacts are found through the product's object ID: the TO address and the CC
                ' address are looked up separately, and the mail is sent only when the TO address
                ' is not blank; a blank CC is still passed on.
                If NotifyByWho = "CONTACT" Then
                    TOMailID = objBLCommon.GetTOContactEmailId(NotifiyBasicDetail.ObjectID)
                    CCMailID = objBLCommon.GetCCContactEmailId(NotifiyBasicDetail.ObjectID)
                    If Not String.IsNullOrWhiteSpace(TOMailID) Then
                        objJson.SendEmail(MailData(3), TOMailID, CCMailID, MailData(1), MailData(2), isEmailSend)
                    End If
                ElseIf NotifyByWho = "ASSIGNEDCONTACT" Then
                    ' The assigned contact needs an internal owner; isShowContactUsers must also
                    ' have a value, because .Value is read without a check.
                    If currentTask.ID_User_Internal_Owner.HasValue Then
                        ' The owner ID and the flag select the assigned contact's address; the
                        ' result is trimmed before the blank check and the send, and it must not
                        ' be Nothing because Trim is called on it.
                        TOMailID = objBLCommon.GetAssigendEmailId(currentTask.ID_User_Internal_Owner.GetValueOrDefault, currentTask.isShowContactUsers.Value)
                        If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                            objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                        End If
                    End If
                ElseIf NotifyByWho = "INSPECTOR" Then
                    ' The inspector comes from the product details' InspectorID rather than from
                    ' the task, and the mail goes without CC.
                    TOMailID = objBLCommon.GetInspectorEmailId(NotifiyBasicDetail.InspectorID)
                    If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                        objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                    End If
                End If
            End If
        ElseIf notifyType = NotificationType.NotifyOnTaskStatusChange Then
            'Notify when task status change
            If Not ExistingTask Is Nothing Then
                ' The status-change rule sends only when the old and new TaskStatus differ, and
                ' only when a stored task was found; when ExistingTask is Nothing nothing is sent
                ' under this rule.
                If currentTask.TaskStatus <> ExistingTask.TaskStatus Then
                    If NotifyByWho = "CONTACT" Then
                        TOMailID = objBLCommon.GetTOContactEmailId(NotifiyBasicDetail.ObjectID)
                        CCMailID = objBLCommon.GetCCContactEmailId(NotifiyBasicDetail.ObjectID)
                        If Not String.IsNullOrWhiteSpace(TOMailID) Then
                            objJson.SendEmail(MailData(3), TOMailID, CCMailID, MailData(1), MailData(2), isEmailSend)
                        End If
                    ElseIf NotifyByWho = "ASSIGNEDCONTACT" Then
                        If currentTask.ID_User_Internal_Owner.HasValue Then
                            TOMailID = objBLCommon.GetAssigendEmailId(currentTask.ID_User_Internal_Owner.GetValueOrDefault, currentTask.isShowContactUsers.Value)
                            If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                                objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                            End If
                        End If
                    ElseIf NotifyByWho = "INSPECTOR" Then
                        TOMailID = objBLCommon.GetInspectorEmailId(NotifiyBasicDetail.InspectorID)
                        If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                            objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                        End If
                    End If
                End If
            End If
        ElseIf notifyType = NotificationType.NotifyOnTaskCompleted Then
            'Notify when task status change complete
            If currentTask.ID <> 0 AndAlso currentTask.StatusType.Trim = "C" Then
                ' The completion rule, checked just above, needs a task that already has a
                ' non-zero ID and a trimmed StatusType of "C"; a new task created as complete is
                ' not matched.
                If NotifyByWho = "CONTACT" Then
                    TOMailID = objBLCommon.GetTOContactEmailId(NotifiyBasicDetail.ObjectID)
                    CCMailID = objBLCommon.GetCCContactEmailId(NotifiyBasicDetail.ObjectID)
                    If Not String.IsNullOrWhiteSpace(TOMailID) Then
                        objJson.SendEmail(MailData(3), TOMailID, CCMailID, MailData(1), MailData(2), isEmailSend)
                    End If
                ElseIf NotifyByWho = "ASSIGNEDCONTACT" Then
                    If currentTask.ID_User_Internal_Owner.HasValue Then
                        TOMailID = objBLCommon.GetAssigendEmailId(currentTask.ID_User_Internal_Owner.GetValueOrDefault, currentTask.isShowContactUsers.Value)
                        If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                            objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                        End If
                    End If
                ElseIf NotifyByWho = "INSPECTOR" Then
                    TOMailID = objBLCommon.GetInspectorEmailId(NotifiyBasicDetail.InspectorID)
                    If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                        objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                    End If
                End If
            End If
        ElseIf notifyType = NotificationType.NotifyOnAllChange Then
            ' The every-change rule has no condition on the task, so each call with this setting
            ' sends, subject only to a non-blank address and, for the assigned contact, an owner.
            If NotifyByWho = "CONTACT" Then
                TOMailID = objBLCommon.GetTOContactEmailId(NotifiyBasicDetail.ObjectID)
                CCMailID = objBLCommon.GetCCContactEmailId(NotifiyBasicDetail.ObjectID)
                If Not String.IsNullOrWhiteSpace(TOMailID) Then
                    objJson.SendEmail(MailData(3), TOMailID, CCMailID, MailData(1), MailData(2), isEmailSend)
                End If
            ElseIf NotifyByWho = "ASSIGNEDCONTACT" Then
                If currentTask.ID_User_Internal_Owner.HasValue Then
                    TOMailID = objBLCommon.GetAssigendEmailId(currentTask.ID_User_Internal_Owner.GetValueOrDefault, currentTask.isShowContactUsers.Value)
                    If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                        objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                    End If
                End If
            ElseIf NotifyByWho = "INSPECTOR" Then
                TOMailID = objBLCommon.GetInspectorEmailId(NotifiyBasicDetail.InspectorID)
                If Not String.IsNullOrEmpty(TOMailID.Trim) Then
                    objJson.SendEmail(MailData(3), TOMailID.Trim, "", MailData(1), MailData(2), isEmailSend)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves one detail line only when it has image data or a description; when both are empty
    ''' nothing is stored and the function returns 0, the default Long value.
    ''' </summary>
    Public Function SaveTaskDetail(ByVal technicianId As Integer, ByVal taskDetails As Global.TaskManager.TaskDetails, ByVal imageData As String, Optional ByVal clientID As Integer = 0,
                                   Optional ByVal languageId As Integer = 0, Optional ByVal verticalId As Integer = 0) As Long Implements ITaskManager.SaveTaskDetail
        Try
            If IsValidateUserWithToken() Then
                ' Or evaluates both sides, so taskDetails must not be Nothing even when image data
                ' is present.
                If Not String.IsNullOrEmpty(imageData) Or Not String.IsNullOrEmpty(taskDetails.Description) Then
                    Return New Global.TaskManager.TaskDetails().SaveOrUpdateTaskManagerDetails(taskDetails, imageData)
                End If
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskDetail")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskDetail")
        End Try
    End Function

    ''' <summary>
    ''' Saves each detail line that has content, then, for every distinct task those lines belong
    ''' to, reloads the task and runs the same status, checklist and notification steps as
    ''' SaveTaskManager; returns True once all tasks are handled.
    ''' </summary>
    Public Function SaveTaskDetailList(ByVal technicianId As Integer, ByVal taskDetails As List(Of Global.TaskManager.TaskDetails), Optional ByVal clientID As Integer = 0,
                                       Optional ByVal languageId As Integer = 0, Optional ByVal verticalId As Integer = 0) As Boolean Implements ITaskManager.SaveTaskDetailList
        Try

            If IsValidateUserWithToken() Then
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientID, verticalId)
                Dim objBlLookups As New BLLookup
                ' Lines with neither image data nor description are skipped without error, so the
                ' list may mix empty and filled entries.
                For Each itm As Global.TaskManager.TaskDetails In taskDetails
                    If Not String.IsNullOrEmpty(itm.imageData) Or Not String.IsNullOrEmpty(itm.Description) Then
                        Call New Global.TaskManager.TaskDetails().SaveOrUpdateTaskManagerDetails(itm, itm.imageData)
                    End If
                Next

                ' Each task is notified once however many lines it received; for example lines for
                ' tasks 5, 5 and 8 give the distinct IDs 5 and 8.
                Dim groupsByname = taskDetails.Select(Function(a) a.ID_TM_Task).Distinct()
                Dim notifyProductDeatils As NotificationBasicDetails
                Dim notifiSetting As NotificationSetting = Nothing

                For Each tskId In groupsByname

                    ' Goes through the public GetTaskById, so the token is checked again for each
                    ' task and the returned image paths are already converted to URLs. ID_TM_Task
                    ' must have a value, because .Value is read.
                    Dim objTempTask As Global.TaskManager.Task = GetTaskById(0, tskId.Value, verticalbusinessID)
                    If Not IsNothing(objTempTask) Then
                        notifyProductDeatils = New BLCommon().GetProductId(objTempTask.AgendamentorId_CH_tblAgendamentor.GetValueOrDefault)
                        ' Reset for each task so settings from an earlier task never carry over
                        ' when this task's product is not found.
                        notifiSetting = Nothing
                        If notifyProductDeatils IsNot Nothing Then
                            notifiSetting = New BLNotificationSetting().GetNotificationSetting(notifyProductDeatils.ProductID)
                        End If
                        Dim getAllLookUpItems As New List(Of Lookup)
                        ' The status lookups are fetched again on every loop pass, with the same
                        ' arguments each time.
                        getAllLookUpItems = objBlLookups.GetAllLookUpItems(clientID, languageId, verticalId, technicianId, Lookup.LookupTypes.TaskManagerStatus)

                        Dim lstMailData As New List(Of String)
                        Dim objTechnicianApp As New PropertyInspector
                        lstMailData = objTempTask.GetEmailNotificationDetails(technicianId, objTempTask, clientID, languageId, verticalId)
                        Dim status As String = String.Empty
                        If objTempTask.StatusType.Trim <> String.Empty Then
                            If getAllLookUpItems.Count > 0 Then
                                status = getAllLookUpItems.Find(Function(p) p.SubDescription.Trim() = objTempTask.StatusType.Trim()).Description
                            End If
                        End If

                        ' The status comes from the reloaded task, so the checklist response is
                        ' changed only for tasks stored as complete.
                        If objTempTask.StatusType.Trim = "C" Then
                            If objTempTask.ID_PI_ChecklistExecutionDetails.HasValue Then
                                objTechnicianApp.ChangeResponseToPositive(clientID, languageId, verticalId, technicianId, objTempTask.ID_PI_ChecklistExecutionDetails.Value)
                            End If
                        End If

                        If String.IsNullOrEmpty(lstMailData(3)) Then
                            lstMailData(3) = objTempTask.AgendamentorId_CH_tblAgendamentor.ToString()
                        End If
                        lstMailData(2) = lstMailData(2).Replace("$Status$", status)

                        If Not notifiSetting Is Nothing Then
                            ' The reloaded task is passed as both the current and the existing
                            ' task, so the status-change rule finds equal statuses and sends
                            ' nothing from here; the other rules apply normally.
                            EmailNotification("CONTACT", notifyProductDeatils, notifiSetting, lstMailData, objTempTask, objTempTask)
                            EmailNotification("ASSIGNEDCONTACT", notifyProductDeatils, notifiSetting, lstMailData, objTempTask, objTempTask)
                            EmailNotification("INSPECTOR", notifyProductDeatils, notifiSetting, lstMailData, objTempTask, objTempTask)
                        End If
                    End If
                Next
                ' True is returned whenever no exception occurs, including when no line was saved
                ' or no task was found.
                Return True
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskDetailList")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskDetailList")
        End Try
    End Function

    ''' <summary>
    ''' Deletes task data by checklist execution ID through Task.DeleteTaskManager and returns its
    ''' Boolean result.
    ''' </summary>
    Public Function DeleteTaskManager(ByVal technicianId As Integer, ByVal checklistExecutionDetatisId As Long) As Boolean Implements ITaskManager.DeleteTaskManager
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Return ObjTask.DeleteTaskManager(technicianId, checklistExecutionDetatisId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "DeleteTaskManager")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteTaskManager")
        End Try
    End Function

    ''' <summary>
    ''' Deletes detail data through TaskDetails.DeleteTaskDetail; the second argument is named
    ''' taskId and is passed on as it is.
    ''' </summary>
    Public Function DeleteTaskDetail(ByVal technicianId As Integer, ByVal taskId As Long) As Boolean Implements ITaskManager.DeleteTaskDetail
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.TaskDetails
                Return ObjTaskDetails.DeleteTaskDetail(technicianId, taskId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "DeleteTaskDetail")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteTaskDetail")
        End Try
    End Function

    ''' <summary>
    ''' Returns one detail line by its ID with image paths as stored, with no URL conversion here.
    ''' </summary>
    Public Function GetTaskDetailsById(ByVal Id As Long) As Global.TaskManager.TaskDetails Implements ITaskManager.GetTaskDetailsById
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.TaskDetails
                Return ObjTaskDetails.GetTaskDetailsById(Id)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskDetailsById")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskDetailsById")
        End Try
    End Function

    ''' <summary>
    ''' Authenticated pass-through to TaskDetails.SaveOrUpdateTaskManagerDetails; unlike
    ''' SaveTaskDetail it saves even when image data and description are both empty.
    ''' </summary>
    Public Function SaveOrUpdateTaskManagerDetails(ByVal task As Global.TaskManager.TaskDetails, ByVal imageData As String) As Integer Implements ITaskManager.SaveOrUpdateTaskManagerDetails
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.TaskDetails
                Return ObjTaskDetails.SaveOrUpdateTaskManagerDetails(task, imageData)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveOrUpdateTaskManagerDetails")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveOrUpdateTaskManagerDetails")
        End Try
    End Function

    ''' <summary>
    ''' Loads the task for a checklist execution within the resolved business vertical and turns
    ''' stored image paths into file URLs for its main detail and for each listed detail.
    ''' </summary>
    Public Function GetTaskManager(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal executionDetailsId As Long) As Global.TaskManager.Task Implements ITaskManager.GetTaskManager
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId)
                ObjTask = ObjTask.GetTaskManager(executionDetailsId, verticalbusinessID)
                If (ObjTask IsNot Nothing) Then
                    If Not IsNothing(ObjTask.TaskDetails) Then
                        ' The URL is built from the stored path followed directly by the image ID;
                        ' for example "docs/" and "77.jpg" give "docs/77.jpg", which GetFileURL
                        ' turns into the returned address.
                        ObjTask.TaskDetails.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ObjTask.TaskDetails.ImagePath & ObjTask.TaskDetails.ImageId)
                    End If
                    ' lstTaskDetails is walked without a Nothing check, so a loaded task must
                    ' carry a list, even if empty.
                    For Each ota In ObjTask.lstTaskDetails
                        ota.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ota.ImagePath & ota.ImageId)
                    Next
                End If
                Return ObjTask
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskManager")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskManager")
        End Try
    End Function

    ''' <summary>
    ''' Returns header rows for a checklist execution; the business-vertical ID comes from the
    ''' caller, while the client and vertical IDs are passed on as well.
    ''' </summary>
    Public Function GetTaskManagerHeader(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal businessVerticalsId As Long, ByVal executionDetailsId As Long) As System.Collections.Generic.List(Of Global.TaskManager.TaskHeader) Implements ITaskManager.GetTaskManagerHeader
        Try
            If IsValidateUserWithToken() Then
                Dim lstTaskHeader As New List(Of Global.TaskManager.TaskHeader)
                Dim ObjTask As New Global.TaskManager.Task
                lstTaskHeader = ObjTask.GetTaskManagerHeader(executionDetailsId, businessVerticalsId, clientId, verticalId)
                Return lstTaskHeader
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskManagerHeader")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskManagerHeader")
        End Try
    End Function

    ''' <summary>
    ''' Loads all tasks of a schedule within the resolved business vertical and converts image paths
    ''' to URLs for each task's main detail and its listed details.
    ''' </summary>
    Public Function GetListTaskManager(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal ScheduleId As Long) As System.Collections.Generic.List(Of Global.TaskManager.Task) Implements ITaskManager.GetListTaskManager
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Dim lstTask As New List(Of Global.TaskManager.Task)
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId)
                lstTask = ObjTask.GetTaskManagerList(ScheduleId, verticalbusinessID)
                For Each tsk As Global.TaskManager.Task In lstTask
                    ' Nothing entries in the list are skipped rather than failing the whole call;
                    ' a task that is present must have a non-Nothing lstTaskDetails.
                    If Not tsk Is Nothing Then
                        If Not IsNothing(tsk.TaskDetails) Then
                            tsk.TaskDetails.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(tsk.TaskDetails.ImagePath & tsk.TaskDetails.ImageId)
                        End If
                        For Each ota In tsk.lstTaskDetails
                            ota.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ota.ImagePath & ota.ImageId)
                        Next
                    End If
                Next
                Return lstTask
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetListTaskManager")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetListTaskManager")
        End Try
    End Function

    ''' <summary>
    ''' Loads one task by execution ID and task ID and converts image paths at three levels: the
    ''' main detail, each listed detail and each image of a listed detail.
    ''' </summary>
    Public Function GetTaskById(ByVal executionDetailsID As Long, ByVal taskId As Long, ByVal businessVerticalId As Long) As Global.TaskManager.Task Implements ITaskManager.GetTaskById
        Try
            If IsValidateUserWithToken() Then
                Dim objTask As New Global.TaskManager.Task
                objTask = objTask.GetTaskManagerbyId(executionDetailsID, taskId, businessVerticalId)
                If (objTask IsNot Nothing) Then
                    If Not objTask.TaskDetails Is Nothing Then
                        If Not IsNothing(objTask.TaskDetails) Then
                            objTask.TaskDetails.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(objTask.TaskDetails.ImagePath & objTask.TaskDetails.ImageId)
                        End If
                    End If
                    ' The list may be Nothing here and is skipped; each listed detail must still
                    ' carry a non-Nothing lstImages.
                    If Not objTask.lstTaskDetails Is Nothing Then
                        For Each ota In objTask.lstTaskDetails
                            ota.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ota.ImagePath & ota.ImageId)
                            ' Images inside a detail get the same path-plus-ID conversion as the
                            ' detail itself.
                            For Each oImg In ota.lstImages
                                oImg.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(oImg.ImagePath & oImg.ImageId)
                            Next
                        Next
                    End If
                End If
                Return objTask
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskById")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskById")
        End Try
    End Function

    ''' <summary>
    ''' Deletes a task by its ID through Task.DeleteTaskbyId and returns its Boolean result.
    ''' </summary>
    Public Function DeleteTaskById(ByVal taskId As Long) As Boolean Implements ITaskManager.DeleteTaskById
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Return ObjTask.DeleteTaskbyId(taskId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "DeleteTaskById")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteTaskById")
        End Try
    End Function

    ''' <summary>
    ''' Deletes one detail line by ID through TaskDetails.DeleteTaskDetailById and returns its
    ''' Boolean result.
    ''' </summary>
    Public Function DeleteTaskDetailById(ByVal technicianId As Integer, ByVal taskId As Long) As Boolean Implements ITaskManager.DeleteTaskDetailById
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.TaskDetails
                Return ObjTaskDetails.DeleteTaskDetailById(technicianId, taskId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "DeleteTaskDetailById")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteTaskDetailById")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of Task objects for a schedule; recordCount is ByRef and receives the total
    ''' match count from the business call.
    ''' </summary>
    Public Function GetAllTaskManagerListPaging(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal scheduleId As Integer, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As System.Collections.Generic.List(Of Global.TaskManager.Task) Implements ITaskManager.GetAllTaskManagerListPaging
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)

                ' Here pageIndex comes before pageSize, the order of this signature, which differs
                ' from the BLADOConnection paging calls elsewhere in this class.
                Return ObjTask.GetAllTaskListPaging(verticalbusinessID, scheduleId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerListPaging")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerListPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of sub-tasks for a parent task within the resolved business vertical, with
    ''' the same argument order and ByRef count as GetAllTaskManagerListPaging.
    ''' </summary>
    Public Function GetAllSubTasksListPaging(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal taskId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As System.Collections.Generic.List(Of Global.TaskManager.Task) Implements ITaskManager.GetAllSubTasksListPaging
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
                Return ObjTask.GetAllSubTaskListPaging(verticalbusinessID, taskId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllSubTasksListPaging")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllSubTasksListPaging")
        End Try
    End Function


    ''' <summary>
    ''' Returns the sub-task page as a JSON string made from a DataTable, using the raw client and
    ''' vertical IDs rather than a business-vertical ID.
    ''' </summary>
    Public Function GetAllSubTasksListPagingFO(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal taskId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As String Implements ITaskManager.GetAllSubTasksListPagingFO
        Try
            If IsValidateUserWithToken() Then
                Dim objBLADOConnection As New BLADOConnection
                Dim ObjTask As New Global.TaskManager.Task
                Dim tbl As DataTable
                ' The business call takes pageSize before pageIndex, which is the reverse of this
                ' signature's order.
                tbl = objBLADOConnection.GetSubTaskListsPaging(ClientId, VerticalId, taskId, filterCondition, pageSize, pageIndex, sortingOrder, recordCount)

                ' Newtonsoft.Json serializes a DataTable as an array of objects, one per row,
                ' keyed by column name.
                Return Newtonsoft.Json.JsonConvert.SerializeObject(tbl)
            Else
                ' Faults from this method carry the operation name GetAllSubTasksListPaging.
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllSubTasksListPaging")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllSubTasksListPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of tasks for a schedule as the string the business layer builds; userId is
    ''' optional and defaults to 0.
    ''' </summary>
    Public Function GetAllTaskManagerListByScheduleId(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal scheduleId As Integer, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                      ByVal sortingOrder As String, ByRef recordCount As Integer, Optional userId As Long = 0) As String Implements ITaskManager.GetAllTaskManagerListByScheduleId
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New BLADOConnection
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
                ' userId is the first argument of the business call, followed by the resolved
                ' business-vertical ID.
                Dim tskList As String = ObjTask.GetAllTaskListPaging(userId, verticalbusinessID, scheduleId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)

                Return tskList
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerListByScheduleId")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerListByScheduleId")
        End Try
    End Function


    ''' <summary>
    ''' Returns a page of tasks for an entity and product as a string; both the raw client and
    ''' vertical IDs and the resolved business-vertical ID are passed on.
    ''' </summary>
    Public Function GetEntityTaskManagerList(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal entityId As Long, ByVal productId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                             ByVal sortingOrder As String, ByRef recordCount As Integer, ByVal userId As Integer) As String Implements ITaskManager.GetEntityTaskManagerList
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTask As New BLADOConnection
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
                ' recordCount is ByRef and is filled by the business call with the total match
                ' count.
                Dim tskList As String = ObjTask.GetEntityTaskListPaging(ClientId, VerticalId, verticalbusinessID, entityId, productId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount, userId)
                Return tskList
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetEntityTaskManagerList")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEntityTaskManagerList")
        End Try
    End Function

    ''' <summary>
    ''' Returns a page of tasks for one schedule as a JSON string, with image paths converted to
    ''' URLs at detail and image level before serialization.
    ''' </summary>
    Public Function GetAllTaskManagerListPagingIPAD(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal scheduleId As Integer, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As String Implements ITaskManager.GetAllTaskManagerListPagingIPAD
        Try
            If Not IsValidateUserWithToken() Then
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerListPagingIPAD")
            End If
            Dim ObjTask As New Global.TaskManager.Task
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
            Dim lstTasks As New List(Of Global.TaskManager.Task)
            ' The same paging call as GetAllTaskManagerListPaging, so both operations return the
            ' same page of tasks in different forms.
            lstTasks = ObjTask.GetAllTaskListPaging(verticalbusinessID, scheduleId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)
            For Each tsk As Global.TaskManager.Task In lstTasks
                If Not tsk Is Nothing Then
                    If Not tsk.TaskDetails Is Nothing Then
                        If Not IsNothing(tsk.TaskDetails) Then
                            tsk.TaskDetails.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(tsk.TaskDetails.ImagePath & tsk.TaskDetails.ImageId)
                        End If
                    End If
                    If Not tsk.lstTaskDetails Is Nothing Then
                        For Each ota In tsk.lstTaskDetails
                            ota.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ota.ImagePath & ota.ImageId)
                            For Each oImg In ota.lstImages
                                oImg.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(oImg.ImagePath & oImg.ImageId)
                            Next
                        Next
                    End If
                End If
            Next
            ' Serialization comes after every path has been converted, so the JSON carries URLs
            ' rather than stored paths.
            Return Newtonsoft.Json.JsonConvert.SerializeObject(lstTasks)

        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex

        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerListPagingIPAD")
        End Try
    End Function


    ''' <summary>
    ''' Like GetAllTaskManagerListPagingIPAD but for several schedules at once, with the IDs sent to
    ''' the business layer as a single comma-separated string.
    ''' </summary>
    Public Function GetAllScheduleTaskManagerListPagingIPAD(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal scheduleId As System.Collections.Generic.List(Of Integer), ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal sortingOrder As String,
                                                            ByRef recordCount As Integer) As String Implements ITaskManager.GetAllScheduleTaskManagerListPagingIPAD
        Try

            If IsValidateUserWithToken() Then
                Dim ObjTask As New Global.TaskManager.Task
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
                Dim lstTasks As New List(Of Global.TaskManager.Task)
                ' For example schedules 4, 7 and 9 become "4,7,9"; an empty list gives an empty
                ' string, and a Nothing list throws into the general catch.
                Dim lst As String = String.Join(",", scheduleId.ToArray)
                lstTasks = ObjTask.GetAllTaskListPaging(verticalbusinessID, lst, filterCondition, pageIndex, pageSize, sortingOrder, recordCount)

                For Each tsk As Global.TaskManager.Task In lstTasks
                    If Not tsk Is Nothing Then
                        If Not tsk.TaskDetails Is Nothing Then
                            If Not IsNothing(tsk.TaskDetails) Then
                                tsk.TaskDetails.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(tsk.TaskDetails.ImagePath & tsk.TaskDetails.ImageId)
                            End If
                        End If
                        If Not tsk.lstTaskDetails Is Nothing Then
                            For Each ota In tsk.lstTaskDetails
                                ota.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(ota.ImagePath & ota.ImageId)
                                For Each oImg In ota.lstImages
                                    oImg.ImagePath = (New CH.Business.BLReportGeneration).GetFileURL(oImg.ImagePath & oImg.ImageId)
                                Next
                            Next
                        End If
                    End If
                Next
                Return Newtonsoft.Json.JsonConvert.SerializeObject(lstTasks)

            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllScheduleTaskManagerListPagingIPAD")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex

        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllScheduleTaskManagerListPagingIPAD")
        End Try
    End Function


    ''' <summary>
    ''' Returns a page of task listings as JSON from BLDynamicList, filtered by entity, object,
    ''' schedule, filter text and a start and end date given as strings.
    ''' </summary>
    Public Function GetAllTaskManagerList(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal entityId As Long,
                                          ByVal objectId As Long, ByVal scheduleID As Integer, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String,
                                          ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As String Implements ITaskManager.GetAllTaskManagerList
        Try
            If IsValidateUserWithToken() Then
                Dim blDynamicList As New BLDynamicList
                ' This path passes True for the flag before recordCount, whereas
                ' GetAllTaskManagerListBO passes False to its own business call.
                Return Newtonsoft.Json.JsonConvert.SerializeObject(blDynamicList.GetTaskManagerListing(clientId, languageId, verticalId, userId, entityId, objectId, scheduleID,
                                                                                                       filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, True, recordCount))
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerList")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerList")
        End Try
    End Function

    ''' <summary>
    ''' Same listing as GetAllTaskManagerList, but with the filter text, dates, status and type all
    ''' taken from one filters object, which must not be Nothing.
    ''' </summary>
    Public Function GetAllTaskManagerLists(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal entityId As Long,
                                          ByVal objectId As Long, ByVal scheduleID As Integer, ByVal pageSize As Integer, ByVal pageIndex As Integer,
                                          ByVal sortingOrder As String, ByRef recordCount As Integer, ByVal taskFilters As PI.Business.BaseFilters) As String Implements ITaskManager.GetAllTaskManagerLists
        Try
            If IsValidateUserWithToken() Then
                Dim blDynamicList As New BLDynamicList
                ' The task status and task type filters go to the business call as two trailing
                ' arguments after recordCount.
                Return Newtonsoft.Json.JsonConvert.SerializeObject(blDynamicList.GetTaskManagerListing(clientId, languageId, verticalId, userId, entityId, objectId, scheduleID,
                                                                                                       taskFilters.commonFilter, taskFilters.StartDate, taskFilters.EndDate, pageSize, pageIndex, sortingOrder, True, recordCount, taskFilters.taskStatus, taskFilters.taskType))

            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerLists")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerLists")
        End Try
    End Function

    ''' <summary>
    ''' Returns the open-NC listing as JSON from BLDynamicList, filtered by checklist, object and
    ''' product, with the same filters object and flag as GetAllTaskManagerLists.
    ''' </summary>
    Public Function GetAllOpenNCLists(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal checklistId As Long,
                                          ByVal objectId As Long, ByVal productId As Integer, ByVal pageSize As Integer, ByVal pageIndex As Integer,
                                          ByVal sortingOrder As String, ByRef recordCount As Integer, ByVal taskFilters As PI.Business.BaseFilters) As String Implements ITaskManager.GetAllOpenNCLists
        Try

            If IsValidateUserWithToken() Then
                Dim blDynamicList As New BLDynamicList
                Return Newtonsoft.Json.JsonConvert.SerializeObject(blDynamicList.GetAllOpenNCListing(clientId, languageId, verticalId, userId, checklistId, objectId, productId,
                                                                                                       taskFilters.commonFilter, taskFilters.StartDate, taskFilters.EndDate, pageSize, pageIndex, sortingOrder, True, recordCount, taskFilters.taskStatus, taskFilters.taskType))

            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllOpenNCLists")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllOpenNCLists")
        End Try
    End Function


    ''' <summary>
    ''' Returns tasks of a project as the string built by BLADOConnection; the whole filters object
    ''' is passed through, and recordCount receives the total.
    ''' </summary>
    Public Function GetTaskListbyProjectId(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal projectId As Long,
                                           ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal taskFilters As PI.Business.BaseFilters, ByRef recordCount As Integer) As String Implements ITaskManager.GetTaskListbyProjectId
        Try

            If IsValidateUserWithToken() Then
                Dim objBLADOConnection As New BLADOConnection
                Return objBLADOConnection.GetTaskListbyProjectId(clientId, languageId, verticalId, userId, projectId, taskFilters, pageSize, pageIndex, recordCount)

            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetTaskListbyProjectId")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetTaskListbyProjectId")
        End Try
    End Function


    ''' <summary>
    ''' Returns a page of tasks as JSON from Task.GetAllTaskList; the business-vertical ID is not
    ''' resolved on this path.
    ''' </summary>
    Public Function GetAllTaskManagerListBO(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal entityId As Long,
                                          ByVal objectId As Long, ByVal scheduleID As Integer, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String,
                                          ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As String Implements ITaskManager.GetAllTaskManagerListBO
        Try
            If IsValidateUserWithToken() Then
                Dim objTask As New Global.TaskManager.Task
                ' False is passed as the flag before recordCount, unlike the True used by the
                ' BLDynamicList listings.
                Return Newtonsoft.Json.JsonConvert.SerializeObject(objTask.GetAllTaskList(clientId, languageId, verticalId, userId, entityId, objectId, scheduleID,
                                                                                          filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, False, recordCount))
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerListBO")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerListBO")
        End Try
    End Function

    ''' <summary>
    ''' Like GetAllTaskManagerListBO, but entity and object IDs arrive as strings and the resolved
    ''' business-vertical ID is added before recordCount.
    ''' </summary>
    Public Function GetAllTaskManagerListCP(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal entityId As String,
                                          ByVal objectId As String, ByVal scheduleID As Integer, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String,
                                          ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal sortingOrder As String, ByRef recordCount As Integer) As String Implements ITaskManager.GetAllTaskManagerListCP
        Try
            If IsValidateUserWithToken() Then
                Dim objTask As New Global.TaskManager.Task
                Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId)

                ' The strings are passed on unparsed, so their format is whatever GetAllTaskListCP
                ' accepts.
                Return Newtonsoft.Json.JsonConvert.SerializeObject(objTask.GetAllTaskListCP(clientId, languageId, verticalId, userId, entityId, objectId, scheduleID,
                                                                                          filterCondition, StartDate, EndDate, pageSize, pageIndex, sortingOrder, False, verticalbusinessID, recordCount))
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskManagerListCP")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskManagerListCP")
        End Try
    End Function

#End Region

#Region "TaskDetails"
    ''' <summary>
    ''' Returns all detail lines for the given ID, with image paths as stored.
    ''' </summary>
    Public Function GetAllTaskDetails(ByVal Id As Integer) As List(Of Global.TaskManager.TaskDetails) Implements ITaskManager.GetAllTaskDetails
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.TaskDetails
                ' The second argument is fixed at 0 on this path.
                Return ObjTaskDetails.GetAllTaskDetails(Id, 0)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAllTaskDetails")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllTaskDetails")
        End Try
    End Function
#End Region

#Region "projecttaskDetails"
    ''' <summary>
    ''' Returns the detail rows of a project through ProjectTaskDetails.GetProjectTaskDetails.
    ''' </summary>
    Public Function GetProjectTaskDetailsById(ByVal ProjectID As Integer) As List(Of Global.TaskManager.ProjectTaskDetails) Implements ITaskManager.GetProjectTaskDetailsById
        Try
            If IsValidateUserWithToken() Then
                Dim ObjTaskDetails As New Global.TaskManager.ProjectTaskDetails
                Return ObjTaskDetails.GetProjectTaskDetails(ProjectID)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetProjectTaskDetailsById")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetProjectTaskDetailsById")
        End Try
    End Function
    ''' <summary>
    ''' Saves one detail line through SaveTaskManagerDetails and returns that call's result as the
    ''' Boolean reply.
    ''' </summary>
    Public Function SaveTaskDetails(taskdetails As Global.TaskManager.TaskDetails) As Boolean Implements ITaskManager.SaveTaskDetails
        Try
            If IsValidateUserWithToken() Then
                Dim obj As New Global.TaskManager.TaskDetails
                Dim msg = obj.SaveTaskManagerDetails(taskdetails)
                Return msg
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "SaveTaskDetails")
            End If
        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "SaveTaskDetails")
        End Try
    End Function
#End Region
#Region "BO Seeting Implementation"
    ''' <summary>
    ''' Returns a page of entity tasks as a DataTable. It has no Implements clause and no token
    ''' check, so callers within this code reach it directly rather than through the service
    ''' contract.
    ''' </summary>
    Public Function GetEntityTaskManagerListBO(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal entityId As Long, ByVal productId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                           ByVal sortingOrder As String, ByRef recordCount As Integer, ByVal userId As Integer) As System.Data.DataTable
        Dim tbl As DataTable
        Try
            Dim ObjTask As New BLADOConnection
            Dim verticalbusinessID As Long = New BLBusinessVerticals().GetBusinessVerticalId(ClientId, VerticalId)
            ' Only the resolved business-vertical ID is passed, not the raw client and vertical
            ' IDs; recordCount is ByRef and receives the total.
            tbl = ObjTask.GetEntityTaskListPagingBO(verticalbusinessID, entityId, productId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount, userId)

        Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEntityTaskManagerListBO")
        End Try
        ' tbl is set whenever this line is reached, because both catch blocks rethrow.
        Return tbl
    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Returns True when the token found for this call is known to the token store, after
    ''' refreshing it there. The request's Authorization header is tried first, then its user agent,
    ''' then the LoginToken field. Returns False when no token is found or the store does not know
    ''' it.
    ''' </summary>
    Private Function IsValidateUserWithToken() As Boolean
        Try
            Dim objServiceToken As New BLServiceToken
            Dim strToken As String = String.Empty
            ' There is no web operation context outside an HTTP call, so in that case only
            ' LoginToken can supply a token.
            If Not WebOperationContext.Current Is Nothing Then
                Dim request As System.ServiceModel.Web.IncomingWebRequestContext = WebOperationContext.Current.IncomingRequest
                If String.IsNullOrEmpty(strToken) Then
                    ' A non-empty Authorization header wins and the user agent is not read.
                    strToken = request.Headers("Authorization")
                End If
                If String.IsNullOrEmpty(strToken) Then
                    ' The user agent is read only when the Authorization header is missing or
                    ' empty.
                    strToken = request.UserAgent
                End If
            End If
            ' This check comes after the header reads but before any store lookup, so with
            ' LoginToken set to "DefaultToken" every call passes, whatever the request carries.
            If LoginToken = "DefaultToken" Then
                Return True
            End If
            ' LoginToken is used only when neither header gave a value; a non-empty header value
            ' always takes precedence over the field.
            If String.IsNullOrEmpty(strToken) Then
                strToken = LoginToken
            End If
            ' A Nothing token goes straight to False without a store lookup; AndAlso keeps
            ' CheckServiceTokenAvailableOrNot from receiving Nothing.
            If (Not strToken Is Nothing) AndAlso (objServiceToken.CheckServiceTokenAvailableOrNot(strToken)) Then
                ' A valid token is updated in the store on each successful check, so every
                ' authenticated operation also writes to the token store.
                objServiceToken.UpdateServiceToken(strToken)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

End Class
