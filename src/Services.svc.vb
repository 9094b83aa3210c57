Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web
Imports System.ServiceModel.Activation
Imports CH.Business
Imports PI.Business
Imports PI.Entity
Imports Newtonsoft.Json


Partial Public Class ProInspectorJson
    Implements CH.ServiceContract.IProInspectorJson

    ''' <summary>
    ''' Returns a page of lookup rows for one entity through BLObject.GetAllLookupObject.
    ''' recordCount is declared ByRef and forwarded ByRef, so any total the business call assigns
    ''' flows back to the caller with the page. A new BLObject is built for each request, so this
    ''' class keeps no state between calls.
    ''' </summary>
    Public Function GetAllLookupObject(ByVal entityId As Long, ByVal filterCondition As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllLookupObject

        Try

            ' Every guarded operation in this class has the same shape: the token check runs
            ' first, and the business layer is reached only when it returns True. A failed check
            ' never touches data.
            If IsValidateUserWithToken() Then

                Return New BLObject().GetAllLookupObject(entityId, filterCondition, pageIndex, pageSize, recordCount)
            Else
                ' This throw sits inside the Try, so the exception built here passes through the
                ' Catch clauses below before it leaves the method. The message text is the same
                ' for every operation; only OPERATION_NAME tells them apart.
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllLookupObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' An exception that is already a WebFaultException(Of ExceptionContainer) is rethrown
            ' as it is, so the general handler below does not wrap it a second time. The order of
            ' the two Catch clauses matters: Visual Basic picks the first clause that matches, and
            ' a general Exception clause placed first would take these faults too.
            Throw ex
        Catch ex As Exception
            ' Any other exception, including failures inside the business call, is passed to
            ' ExceptionContainer.PIException with this operation's name attached. Callers receive
            ' what PIException builds, not the raw exception.
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllLookupObject")

        End Try
    End Function

    ''' <summary>
    ''' Saves an object from the supplied attribute-value list through BLObject.SaveObject and
    ''' returns the Long that call yields. All seven arguments are forwarded in the order they
    ''' arrive. objectGroupID is 0 when the caller leaves it out.
    ''' </summary>
    Public Function SaveObject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserId As Integer, ByVal lstAttributeValues As System.Collections.Generic.List(Of PI.Entity.CustomDictionary), ByVal AttFamily As Integer, Optional ByVal objectGroupID As Integer = 0) As Long Implements CH.ServiceContract.IProInspectorJson.SaveObject

        Try

            If IsValidateUserWithToken() Then

                Return New BLObject().SaveObject(clientId, languageId, verticalId, UserId, _
                              lstAttributeValues, AttFamily, objectGroupID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveObject")

        End Try
    End Function

    ''' <summary>
    ''' Returns a project as a string-keyed dictionary, using the six-argument GetProjectbyId
    ''' overload on BLProjectBasics. GetProjectbyId below instead calls the two-argument overload
    ''' and returns a typed ProjectBasics entity. attributesFamilyId is 0 when omitted.
    ''' </summary>
    Public Function GetProjectNewbyId(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Long, ByVal attFamily As Integer, ByVal id As Long, Optional ByVal attributesFamilyId As Long = 0) As System.Collections.Generic.Dictionary(Of String, Object) Implements CH.ServiceContract.IProInspectorJson.GetProjectNewbyId

        Try

            If IsValidateUserWithToken() Then

                Return New BLProjectBasics().GetProjectbyId(clientId, languageId, verticalId, attFamily, id, attributesFamilyId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetProjectNewbyId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetProjectNewbyId")

        End Try
    End Function

    ''' <summary>
    ''' Typed counterpart of GetProjectNewbyId. It takes only id and clientId and returns the
    ''' PI.Entity.ProjectBasics from the business layer directly, with no JSON step.
    ''' </summary>
    Public Function GetProjectbyId(ByVal id As Long, ByVal clientId As Integer) As PI.Entity.ProjectBasics Implements CH.ServiceContract.IProInspectorJson.GetProjectbyId

        Try

            If IsValidateUserWithToken() Then

                Return New BLProjectBasics().GetProjectbyId(id, clientId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetProjectbyId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetProjectbyId")

        End Try
    End Function

    ''' <summary>
    ''' Returns one page of projects as a Json.NET string built from BLADOConnection.GetAllProject.
    ''' GetAllProjectNew calls the same method, but this one fills the UserID and ScheduleID
    ''' positions with 0, both date positions with String.Empty, and passes no thirteenth argument.
    ''' Here pageSize comes before pageIndex, the reverse of GetAllLookupObject, and both are
    ''' forwarded in that order.
    ''' </summary>
    Public Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer _
                                , pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProject
        Try

            If IsValidateUserWithToken() Then

                ' The business call finishes before SerializeObject runs, so recordCount is
                ' already assigned when the JSON is built. A serialization failure goes to the
                ' general Catch and is wrapped like any business error.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllProject(clientId, languageId, verticalId, 0, 0, True, String.Empty, String.Empty, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllProject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllProject")

        End Try
    End Function

    ''' <summary>
    ''' Fuller form of GetAllProject. The caller supplies UserID, ScheduleID and the StartDate and
    ''' EndDate strings; the dates are passed through as strings, with no parsing here.
    ''' attributesFamilyId, 0 by default, goes as the thirteenth argument. The True in the sixth
    ''' position is fixed in both variants.
    ''' </summary>
    Public Function GetAllProjectNew(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal ScheduleID As Integer, StartDate As String, EndDate As String, filterCondition As String, ByVal pageSize As Integer _
                                , ByVal pageIndex As Integer, ByRef recordCount As Long, Optional ByVal attributesFamilyId As Long = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectNew

        Try

            If IsValidateUserWithToken() Then

                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllProject(clientId, languageId, verticalId, UserID, ScheduleID, True, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, attributesFamilyId))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllProjectNew")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllProjectNew")

        End Try
    End Function

    ''' <summary>
    ''' Saves a ProjectBasics entity through BLProjectBasics.SaveProject and returns its Integer
    ''' result. code is ByRef and handed ByRef to the business call, so any value that call sets
    ''' reaches the caller.
    ''' </summary>
    Public Function SaveProject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserId As Integer, ByVal loData As PI.Entity.ProjectBasics, ByRef code As String) As Integer Implements CH.ServiceContract.IProInspectorJson.SaveProject

        Try

            If IsValidateUserWithToken() Then

                Return New BLProjectBasics().SaveProject(clientId, languageId, verticalId, loData, code)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveProject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveProject")

        End Try
    End Function

    ''' <summary>
    ''' Attribute-list form of project saving, routed to BLProjectBasics.SaveNewProject rather than
    ''' SaveProject. In the call, attributesFamilyId comes before code, which is the reverse of this
    ''' method's parameter order. A reorder on either side must keep the call in step.
    ''' </summary>
    Public Function SaveProjectNew(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserId As Integer, lstAttributeValues As List(Of PI.Entity.CustomDictionary), ByRef code As String, Optional ByVal attributesFamilyId As Long = 0) As Integer Implements CH.ServiceContract.IProInspectorJson.SaveProjectNew

        Try

            If IsValidateUserWithToken() Then

                Return New BLProjectBasics().SaveNewProject(clientId, languageId, verticalId, UserId, lstAttributeValues, attributesFamilyId, code)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveProjectNew")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveProjectNew")

        End Try
    End Function

    ''' <summary>
    ''' Returns cancellation detail rows for a project from BLADOConnection, forwarding projectId,
    ''' clientId, verticalId, languageId and userId in that order. Both fault paths tag errors with
    ''' the operation name GetProjectDetailsbyId, so search for that name when tracing failures from
    ''' this call.
    ''' </summary>
    Public Function GetCancelProjectDetailsbyId(ByVal projectId As Long, ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal userId As Integer) As System.Collections.Generic.List(Of PI.Entity.CancelProjectDetails) Implements CH.ServiceContract.IProInspectorJson.GetCancelProjectDetailsbyId

        Try

            If IsValidateUserWithToken() Then

                Return New BLADOConnection().GetCancelProjectDetailsbyId(projectId, clientId, verticalId, languageId, userId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetProjectDetailsbyId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetProjectDetailsbyId")

        End Try
    End Function

    ''' <summary>
    ''' Unlike most operations here, this one has no Try block. The authentication failure and any
    ''' exception from BLProjectObjects.GetProjectObjectDetails leave the method as they are,
    ''' without the PIException conversion the other methods apply.
    ''' </summary>
    Public Function GetProjectObjectDetails(ByVal objectID As Integer) As System.Collections.Generic.List(Of CH.Business.ProjectObjectDetails) Implements CH.ServiceContract.IProInspectorJson.GetProjectObjectDetails

        If IsValidateUserWithToken() Then

            Return New CH.Business.BLProjectObjects().GetProjectObjectDetails(objectID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetProjectObjectDetails")
        End If
    End Function

    ''' <summary>
    ''' Returns one page of project objects as a JSON string. The literals fill the positions that
    ''' GetAllProjectObjectNew takes from its caller: 0 for UserID and ScheduleID, String.Empty for
    ''' both dates, and 0 for the last two positions, where the New variant passes
    ''' attributesFamilyId and ChecklistId.
    ''' </summary>
    Public Function GetAllProjectObject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal projectId As Integer _
                                , ByVal filterCondition As String, ByVal pageSize As Integer _
                                , ByVal pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectObject

        Try

            If IsValidateUserWithToken() Then

                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllProjectObject(clientId, languageId, verticalId, 0, projectId, 0, True, String.Empty, String.Empty, filterCondition, pageSize, pageIndex, recordCount, 0, 0))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllProjectObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllProjectObject")

        End Try
    End Function

    ''' <summary>
    ''' Filterable form of the project-object list. The caller supplies user, schedule, date range
    ''' and optionally a checklist and attribute family; ChecklistId and attributesFamilyId are both
    ''' 0 when omitted. The result is serialized to JSON the same way as GetAllProjectObject.
    ''' </summary>
    Public Function GetAllProjectObjectNew(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal projectId As Integer, ByVal ScheduleID As Integer _
                                           , ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer,
                                           ByVal pageIndex As Integer, ByRef recordCount As Long, Optional ChecklistId As Integer = 0,
                                           Optional ByVal attributesFamilyId As Long = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllProjectObjectNew

        Try

            If IsValidateUserWithToken() Then

                ' The last two arguments go as attributesFamilyId, then ChecklistId. That is the
                ' reverse of this method's own parameter list, so any change to either side must
                ' keep this mapping.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllProjectObject(clientId, languageId, verticalId, UserID, projectId, ScheduleID, True, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount, attributesFamilyId, ChecklistId))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllProjectObjectNew")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllProjectObjectNew")

        End Try
    End Function

    ''' <summary>
    ''' Saves one ProjectObjects entity through CH.Business.BLProjectObjects and returns the Integer
    ''' that call produces.
    ''' </summary>
    Public Function SaveProjectObject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal loData As PI.Entity.ProjectObjects) As Integer Implements CH.ServiceContract.IProInspectorJson.SaveProjectObject

        Try

            If IsValidateUserWithToken() Then

                Return New CH.Business.BLProjectObjects().SaveProjectObject(clientId, languageId, verticalId, loData)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveProjectObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveProjectObject")

        End Try
    End Function

    ''' <summary>
    ''' Deletes a project object by id and returns the Boolean from
    ''' BLProjectObjects.DeleteProjectObject. A failed token check throws instead of returning
    ''' False, so a False result can come only from the business call.
    ''' </summary>
    Public Function DeleteProjectObject(ByVal id As Long) As Boolean Implements CH.ServiceContract.IProInspectorJson.DeleteProjectObject

        Try

            If IsValidateUserWithToken() Then

                Return New CH.Business.BLProjectObjects().DeleteProjectObject(id)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="DeleteProjectObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="DeleteProjectObject")

        End Try
    End Function

    ''' <summary>
    ''' Copies project data from OldProjectid to NewProjectid through BLProjectBasics.SaveClone,
    ''' passing LoginUserId as a Long. There is no Try here, so exceptions from SaveClone reach the
    ''' caller without PIException conversion.
    ''' </summary>
    Public Function SaveCloneProjectObject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal OldProjectid As Integer, ByVal NewProjectid As Integer, ByVal LoginUserId As Long) As Boolean Implements CH.ServiceContract.IProInspectorJson.SaveCloneProjectObject
        If IsValidateUserWithToken() Then

            Return New BLProjectBasics().SaveClone(clientId, languageId, verticalId, OldProjectid, NewProjectid, LoginUserId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveCloneProjectObject")
        End If
    End Function

    ''' <summary>
    ''' Returns schedule lookup entries for a project service through BLAgendamentor, given the
    ''' current schedule id. Like the other methods without a Try, it lets business exceptions
    ''' through unchanged.
    ''' </summary>
    Public Function GetProjectObjectSchedules(ByVal projectServiceID As Integer, ByVal currentScheduleId As Integer) As System.Collections.Generic.List(Of CH.Business.LookupData) Implements CH.ServiceContract.IProInspectorJson.GetProjectObjectSchedules

        If IsValidateUserWithToken() Then

            Return New BLAgendamentor().GetProjectObjectSchedules(projectServiceID, currentScheduleId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetProjectObjectSchedules")
        End If
    End Function

    ''' <summary>
    ''' Saves a batch of project objects in one BLProjectObjects.SaveMultipleProjectObjects call.
    ''' The batch shares a project, checklist, request type, schedule date and start and end times.
    ''' The result is a list of Integer values. All twelve arguments are forwarded in signature
    ''' order, and errorCode goes ByRef, so any code the business call assigns is visible to the
    ''' caller.
    ''' </summary>
    Public Function SaveMultipleProjectObject(ByVal userId As Integer, ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal projectID As Integer, ByVal checklistID As Integer, ByVal ID_PI_RequestType As Integer, ByVal scheduleDate As Date, ByVal startTime As Date, ByVal endTime As Date, ByVal loPOData As System.Collections.Generic.List(Of PI.Entity.ProjectObjects), ByRef errorCode As String) As System.Collections.Generic.List(Of Integer) Implements CH.ServiceContract.IProInspectorJson.SaveMultipleProjectObject

        Try

            If IsValidateUserWithToken() Then

                Return New CH.Business.BLProjectObjects().SaveMultipleProjectObjects(userId, clientId, languageId, verticalId, projectID, _
                                                                    checklistID, ID_PI_RequestType, scheduleDate, startTime, endTime, loPOData, errorCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveMultipleProjectObject")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveMultipleProjectObject")

        End Try
    End Function

    ''' <summary>
    ''' Saves a ProjectServices entity through BLProjectServices.SaveProjectService and returns its
    ''' Integer result. The method follows the same authentication and fault-wrapping pattern as the
    ''' other save operations.
    ''' </summary>
    Public Function SaveProjectService(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal loData As PI.Entity.ProjectServices) As Integer Implements CH.ServiceContract.IProInspectorJson.SaveProjectService

        Try

            If IsValidateUserWithToken() Then

                Return New BLProjectServices().SaveProjectService(clientId, languageId, verticalId, loData)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveProjectService")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveProjectService")

        End Try
    End Function

    ''' <summary>
    ''' Loads one Schedule entity by id and client through BLSchedule and returns the typed entity
    ''' unchanged.
    ''' </summary>
    Public Function GetSchedulebyId(ByVal id As Long, ByVal clientId As Integer) As PI.Entity.Schedule Implements CH.ServiceContract.IProInspectorJson.GetSchedulebyId

        Try

            If IsValidateUserWithToken() Then

                Return New BLSchedule().GetSchedulebyId(id, clientId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetSchedulebyId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetSchedulebyId")

        End Try
    End Function

    ''' <summary>
    ''' Saves a Schedule entity through BLSchedule.SaveSchedule and returns its Integer result. code
    ''' travels ByRef both ways, as in SaveProject.
    ''' </summary>
    Public Function SaveSchedule(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal loData As PI.Entity.Schedule, ByRef code As String) As Integer Implements CH.ServiceContract.IProInspectorJson.SaveSchedule

        Try

            If IsValidateUserWithToken() Then

                Return New BLSchedule().SaveSchedule(clientId, languageId, verticalId, loData, code)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveSchedule")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveSchedule")

        End Try
    End Function

    ''' <summary>
    ''' Moves a schedule to new start and end times through BLAgendamentor.UpdateScheduleTime.
    ''' technicoId and loginUserId are 0 when omitted. There is no Try, so business exceptions are
    ''' not converted.
    ''' </summary>
    Public Function UpdateScheduleTime(ByVal scheduleId As Integer, ByVal startTime As Date, ByVal endTime As Date, Optional technicoId As Integer = 0, Optional loginUserId As Integer = 0) As Boolean Implements CH.ServiceContract.IProInspectorJson.UpdateScheduleTime

        If IsValidateUserWithToken() Then

            Return New BLAgendamentor().UpdateScheduleTime(scheduleId, startTime, endTime, technicoId, loginUserId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="UpdateScheduleTime")
        End If
    End Function


    ''' <summary>
    ''' Returns one page of inspections as JSON from the twenty-argument
    ''' BLADOConnection.GetAllInspectionsList. EstablishmentID is last but one in this signature,
    ''' yet it goes seventh in the call. Positions four to six and eight to ten are 0, then come
    ''' True, two String.Empty dates, IsShowClosedInspection, the filter and paging, False, and 0
    ''' before recordCount.
    ''' </summary>
    Public Function GetAllInspectionsList(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal filterCondition As String, ByVal IsShowClosedInspection As Short, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal EstablishmentID As Long, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJson.GetAllInspectionsList

        Try

            If IsValidateUserWithToken() Then

                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllInspectionsList(clientId, languageId, verticalId, 0, 0, 0, EstablishmentID, 0, 0, 0, True, String.Empty, String.Empty, IsShowClosedInspection, filterCondition, pageSize, pageIndex, False, 0, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllInspectionsList")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllInspectionsList")

        End Try
    End Function

    Public Function GetAllInspectionsListNew(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal InspectorID As Integer, ByVal EstablishmentID As Long, ByVal productId As Integer, ByVal ChecklistID As Integer, ByVal objectTypeId As Integer _
                                            , ByVal StartDate As String, ByVal EndDate As String, ByVal IsShowClosedInspection As Short, filterCondition As String, ByVal pageSize As Integer _
                                , ByVal pageIndex As Integer, ByRef recordCount As Long, Optional ByVal attributesFamilyId As Long = 0) As String Implements CH.ServiceContract.IProInspectorJson.GetAllInspectionsListNew

        Try

            If IsValidateUserWithToken() Then

                ' Compared with GetAllInspectionsList, this call fills positions four and five
                ' with UserID and InspectorID, and eight to ten with productId, ChecklistID and
                ' objectTypeId. It passes real StartDate and EndDate strings and puts
                ' attributesFamilyId in the nineteenth position. The sixth position stays 0 in
                ' both variants.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllInspectionsList(clientId, languageId, verticalId, UserID, InspectorID, 0, EstablishmentID, productId, ChecklistID, objectTypeId, True, StartDate, EndDate, IsShowClosedInspection, filterCondition, pageSize, pageIndex, False, attributesFamilyId, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllInspectionsListNew")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllInspectionsListNew")

        End Try
    End Function

    ''' <summary>
    ''' Returns one page of a user's group inspections as JSON. Unlike the other list calls it takes
    ''' no languageId, and it forwards all nine arguments in signature order, with recordCount
    ''' ByRef.
    ''' </summary>
    Public Function GetUserGroupInspectionsList(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal startDate As String, ByVal endDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As String Implements CH.ServiceContract.IProInspectorJson.GetUserGroupInspectionsList

        Try

            If IsValidateUserWithToken() Then

                Return JsonConvert.SerializeObject(New BLADOConnection().GetUserGroupInspectionsList(clientId, verticalId, userId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetUserGroupInspectionsList")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetUserGroupInspectionsList")

        End Try
    End Function

    ''' <summary>
    ''' Returns one page of users linked to an object as a typed list from BLLookup rather than a
    ''' JSON string. recordCount is forwarded ByRef like the other paged calls.
    ''' </summary>
    Public Function GetUsersByObjectId(ByVal clientId As Integer, objectid As Integer, filterCondition As String, ByVal pageSize As Integer _
                                , ByVal pageIndex As Integer, ByRef recordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ObjectUsers) Implements CH.ServiceContract.IProInspectorJson.GetUsersByObjectId
        Try

            If IsValidateUserWithToken() Then

                Return New BLLookup().GetUsersByObjectId(clientId, objectid, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetUsersByObjectId")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetUsersByObjectId")

        End Try
    End Function

    ''' <summary>
    ''' Saves inspection details through BLInspectionDetails.SaveInspectionDetails and returns the
    ''' InspectionDetails that call hands back. Callers should use the returned instance rather than
    ''' the one they sent.
    ''' </summary>
    Public Function SaveInspectionDetailsV3(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal loData As InspectionDetails) As InspectionDetails Implements CH.ServiceContract.IProInspectorJson.SaveInspectionDetailsV3

        Try

            If IsValidateUserWithToken() Then

                Return New BLInspectionDetails().SaveInspectionDetails(clientId, languageId, verticalId, userId, loData)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="SaveInspectionDetailsV3")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="SaveInspectionDetailsV3")

        End Try
    End Function

    ''' <summary>
    ''' Updates an establishment validity date, keyed by scheduleId rather than by an establishment
    ''' id, through BLEstablishment. The call takes the new date, an interval type string and an
    ''' interval count, and returns the Long result of the business call.
    ''' </summary>
    Public Function UpdateEstablishmentValidityDate(ByVal userId As Integer, ByVal scheduleId As Long, ByVal ValidityDate As DateTime, ByVal ValidityIntervalType As String, ByVal ValidityInterval As Integer) As Long Implements CH.ServiceContract.IProInspectorJson.UpdateEstablishmentValidityDate

        Try

            If IsValidateUserWithToken() Then

                Return New BLEstablishment().UpdateEstablishmentValidityDate(userId, scheduleId, ValidityDate, ValidityIntervalType, ValidityInterval)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="UpdateEstablishmentValidityDate")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="UpdateEstablishmentValidityDate")

        End Try
    End Function

    ''' <summary>
    ''' Returns one page of lookup items of the given LookupTypes value through BLLookup. The call
    ''' inserts a literal 0 between parentId and filterCondition. entityIds and ProductID are
    ''' optional strings forwarded as received; ProductID is a String here, while
    ''' GetProductTaskTypes takes its product id as a Long.
    ''' </summary>
    Public Function GetAllLookUpItems(ByVal clientId As Integer, ByVal languageId As Integer, _
                                    ByVal verticalId As Integer, ByVal userId As Integer, ByVal lookUpType As PI.Entity.Lookup.LookupTypes, _
                                    ByVal parentId As Long, ByVal filterCondition As String, _
                                    ByVal pageSize As Integer, ByVal pageIndex As Integer, _
                                    ByRef recordCount As Long, Optional ByVal entityIds As String = "", Optional ByVal ProductID As String = "") _
                                    As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements CH.ServiceContract.IProInspectorJson.GetAllLookUpItems

        Try

            If IsValidateUserWithToken() Then

                Return New BLLookup().GetAllLookUpItems(clientId, languageId, verticalId, userId, lookUpType, parentId, _
                                            0, filterCondition, pageSize, pageIndex, recordCount, entityIds, ProductID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetAllLookUpItems")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetAllLookUpItems")

        End Try
    End Function

    ''' <summary>
    ''' Returns task types for one product. The operation name and the business method differ: this
    ''' calls BLLookup.GetAllProductTaskTypes with only userId and productId, with no client,
    ''' language or vertical.
    ''' </summary>
    Public Function GetProductTaskTypes(ByVal userId As Integer, _
                                    ByVal productId As Long) _
        As System.Collections.Generic.List(Of PI.Entity.Lookup) _
        Implements CH.ServiceContract.IProInspectorJson.GetProductTaskTypes

        Try

            If IsValidateUserWithToken() Then

                Return New BLLookup().GetAllProductTaskTypes(userId, productId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed",
                                                     OPERATION_NAME:="GetProductTaskTypes")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex,
                                                 OPERATION_NAME:="GetProductTaskTypes")

        End Try
    End Function

    ''' <summary>
    ''' Returns the description text of one lookup item through BLLookup.GetLookUpItemDescription.
    ''' isActive is an Integer passed ByRef, so the business call can report the item's active state
    ''' alongside the description in the same round trip.
    ''' </summary>
    Public Function GetLookUpItemDescription(ByVal clientId As Integer, ByVal languageId As Integer, _
                                    ByVal verticalId As Integer, _
                                    ByVal lookUpType As PI.Entity.Lookup.LookupTypes, _
                                    ByVal Id As Long, ByRef isActive As Integer) As String Implements CH.ServiceContract.IProInspectorJson.GetLookUpItemDescription

        Try

            If IsValidateUserWithToken() Then

                Return New BLLookup().GetLookUpItemDescription(clientId, languageId, verticalId, _
                                            lookUpType, Id, isActive)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", OPERATION_NAME:="GetLookUpItemDescription")
            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, OPERATION_NAME:="GetLookUpItemDescription")

        End Try
    End Function

End Class
