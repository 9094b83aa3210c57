Imports System.Activities
Imports System.Activities.Statements
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization.Json

Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Xml.Serialization
Imports System.IdentityModel.Tokens

Imports TELTATRA.ServiceContract
Imports TELTATRA.ServiceContract.IProInspectorSoap
Imports TELTATRA.Business
Imports PI.Business
Imports PI.Data
Imports PI.Entity
Imports PI.TranslationLayer
Imports TaskManager
Imports PI.Logging
Imports PI.WordReport
Imports PI.Feedback.Business
Imports Newtonsoft.Json

Imports System.ServiceModel.Activation

Imports System.Web
Imports System.Security.Cryptography
Imports PI.Utilities

Imports PI.EscalationBusiness
Imports Newtonsoft.Json.Linq
Imports TELTATRA.Business.Library.Reports


Partial Public Class ProInspectorJson
    Implements IProInspectorJson

    ''' <summary>
    ''' Provides the token-protected operations of the ProInspectorJson service. Each method first
    ''' calls IsValidateUserWithToken and, when that passes, hands its arguments to a business-layer
    ''' object created for that call, then returns the result. Some results are returned as JSON
    ''' text built by JsonConvert, and others as typed objects. ByRef parameters carry record
    ''' counts, messages and request parts back to the caller. Most methods use a Try block that
    ''' lets WebFaultException(Of ExceptionContainer) pass through and wraps other exceptions with
    ''' PIException. The offline-status and project-document methods have no Try block.
    ''' </summary>
    Public Function GetCascadingDropdownValues(pMasterID As Integer) As List(Of CascadingDropdown) Implements IProInspectorJson.GetCascadingDropdownValues

        Try
            ' The token check runs before any data access, so an unauthenticated call never
            ' reaches BLCascadingDropdown. A false result goes to the Else branch, which raises
            ' the "Authentication Failed" fault.
            If IsValidateUserWithToken() Then
                ' Returns the dropdown entries of the given master exactly as the business layer
                ' produces them. Nothing is filtered or reordered here.
                Return (New BLCascadingDropdown()).GetAllCascadingDropdownByMaster(pMasterID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetCascadingDropdownValues")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault that is already a WebFaultException(Of ExceptionContainer) is rethrown
            ' unchanged instead of being passed to PIException again. The same pair of catches
            ' repeats in every Try below.
            Throw ex
        Catch ex As Exception
            ' Any other exception is wrapped together with the operation name, so the client
            ' receives a fault tagged with this method.
            Throw ExceptionContainer.PIException(ex, "GetCascadingDropdownValues")
        End Try
    End Function

    ''' <summary>
    ''' Lists the search types of BLICarIntegration.EntitySearchType, so clients can offer the same
    ''' integer codes that GetMSCARClients accepts as searchType.
    ''' </summary>
    Public Function GetMSCARClientSearchType() As Dictionary(Of Integer, String) Implements IProInspectorJson.GetMSCARClientSearchType
        Try
            If IsValidateUserWithToken() Then

                Dim out As New Dictionary(Of Integer, String)
                ' Each enum member becomes one entry, keyed by its underlying integer, with its
                ' member name as the value. For example, a member whose value is 2 gives the pair
                ' 2 and that name. If two members shared a number, ToDictionary would throw on the
                ' duplicate key and the generic catch would report it.
                out = [Enum].GetValues(GetType(BLICarIntegration.EntitySearchType)).Cast(Of BLICarIntegration.EntitySearchType)().ToDictionary(Function(t) CInt(t), Function(t) t.ToString())

                Return out
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetMSCARClientSearchType")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMSCARClientSearchType")
        End Try
    End Function

    Public Function GetMSCARClients(userId As Integer, searchText As String, searchType As Integer, clientId As Integer) As List(Of Business.BLEntity) Implements IProInspectorJson.GetMSCARClients
        Try
            If IsValidateUserWithToken() Then
                Dim oBLICarIntegration As New BLICarIntegration
                Dim oSetup As New BLSetup
                ' The clientId argument is replaced by the client id of the first setup row, so
                ' all three searches below use that client. If the setup list is empty,
                ' FirstOrDefault returns Nothing and the member access fails; the generic catch
                ' then reports this as a PIException.
                clientId = BLSetup.GetSetupData().FirstOrDefault().dbClientID_CH_TblClientBasic.Value
                ' searchType arrives as a plain Integer and is matched against the enum values.
                ' Each recognised value is forwarded to GetEntitiesDetails as the same enum
                ' member, together with userId, searchText and the client id from setup.
                Select Case searchType
                    Case BLICarIntegration.EntitySearchType.ccdic_DCLFieldID_CH_TblClientBasic
                        Return oBLICarIntegration.GetEntitiesDetails(userId, searchText, BLICarIntegration.EntitySearchType.ccdic_DCLFieldID_CH_TblClientBasic, clientId)
                    Case BLICarIntegration.EntitySearchType.ccdic_DCLFieldIData_CH_TblClientBasic
                        Return oBLICarIntegration.GetEntitiesDetails(userId, searchText, BLICarIntegration.EntitySearchType.ccdic_DCLFieldIData_CH_TblClientBasic, clientId)
                    Case BLICarIntegration.EntitySearchType.ccdic_DCLFieldTaxPayerNumber
                        Return oBLICarIntegration.GetEntitiesDetails(userId, searchText, BLICarIntegration.EntitySearchType.ccdic_DCLFieldTaxPayerNumber, clientId)
                    ' Any searchType outside the three handled values skips the business call and
                    ' returns an empty list instead of failing. Callers therefore see the same
                    ' result for an unknown type as for a search that found nothing.
                    Case Else
                        Return New List(Of Business.BLEntity)
                End Select
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetMSCARClients")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMSCARClients")
        End Try
    End Function

    Public Function ModifyClient(userId As Integer, fieldType As Integer, newValue As String, clientId As Integer, scheduleId As Long) As Boolean Implements IProInspectorJson.ModifyClient
        Try
            If IsValidateUserWithToken() Then
                Dim oBLICarIntegration As New BLICarIntegration
                ' Both the update and its Boolean outcome come from UpdateClientContact. fieldType
                ' and newValue are passed on without any check in this method.
                Return oBLICarIntegration.UpdateClientContact(userId, fieldType, newValue, clientId, scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "ModifyClient")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ModifyClient")
        End Try
    End Function

    Public Function GetICarIntegrationAccess(accessType As Integer, clientId As Integer, ByRef message As String) As Boolean Implements IProInspectorJson.GetICarIntegrationAccess
        Try
            If IsValidateUserWithToken() Then
                Dim oBLICarIntegration As New BLICarIntegration
                ' Only the five listed CarIntegartionSettings values reach the business layer.
                ' Each is forwarded as itself, along with the ByRef message that the business call
                ' may fill.
                Select Case accessType
                    Case BLICarIntegration.CarIntegartionSettings.SearchClientAccess
                        Return oBLICarIntegration.GetICarIntegrationAccess(BLICarIntegration.CarIntegartionSettings.SearchClientAccess, clientId, message)
                    Case BLICarIntegration.CarIntegartionSettings.SearchAsseteAccess
                        Return oBLICarIntegration.GetICarIntegrationAccess(BLICarIntegration.CarIntegartionSettings.SearchAsseteAccess, clientId, message)
                    Case BLICarIntegration.CarIntegartionSettings.SearchProcess
                        Return oBLICarIntegration.GetICarIntegrationAccess(BLICarIntegration.CarIntegartionSettings.SearchProcess, clientId, message)
                    Case BLICarIntegration.CarIntegartionSettings.ModifyClientAccess
                        Return oBLICarIntegration.GetICarIntegrationAccess(BLICarIntegration.CarIntegartionSettings.ModifyClientAccess, clientId, message)
                    Case BLICarIntegration.CarIntegartionSettings.UploadDocument
                        Return oBLICarIntegration.GetICarIntegrationAccess(BLICarIntegration.CarIntegartionSettings.UploadDocument, clientId, message)
                    Case Else
                        ' Any other accessType returns False without touching message, so the
                        ' caller gets back whatever message text it sent in.
                        Return False
                End Select
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetICarIntegrationAccess")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetICarIntegrationAccess")
        End Try
    End Function

    ''' <summary>
    ''' Stores an uploaded image. On success it returns, through its ByRef parameters, the protocol,
    ''' host, path and query string a client needs to send a plate-recognition request for that
    ''' image.
    ''' </summary>
    Public Function UploadLPRImage(ByRef protocol As String, ByRef basePath As String, ByRef requestURl As String, ByRef queryString As String, imageBase64String As String, fileName As String) As Boolean Implements IProInspectorJson.UploadLPRImage
        Try
            If IsValidateUserWithToken() Then
                Dim oBLFile As New BLFile
                Dim fileFullPath As String = String.Empty
                ' fileFullPath starts empty, and GetFileURL later turns it into a URL, so this
                ' call is expected to fill it in. The Integer it returns decides success.
                Dim out As Integer = oBLFile.UploadLPRImage(Base64Decode(imageBase64String), fileName, fileFullPath)
                ' Only a positive result counts as a stored file. Zero or a negative value skips
                ' the block, leaves every ByRef argument as the caller passed it, and returns
                ' False.
                If (out > 0) Then
                    protocol = "https"
                    basePath = "api.openalpr.com"
                    requestURl = "/v1/recognize"
                    ' The recognition request refers to the stored file by its URL rather than by
                    ' its content, which is why the image and image_bytes fields stay empty below.
                    Dim fileUrl As String = (New BLReportGeneration).GetFileURL(fileFullPath)

                    ' Ten placeholders are filled in order, and only the file URL is escaped. A
                    ' path such as "files/a b.jpg" therefore becomes "files%2Fa%20b.jpg" and
                    ' cannot break the query. tasks is "plate", country "eu", return_image 0 and
                    ' topn 10; state and prewarp stay empty.
                    queryString = String.Format("secret_key={0}&tasks={1}&image={2}&image_bytes={3}&image_url={4}&country={5}&state={6}&return_image={7}&topn={8}&prewarp={9}", {"YOUR_OPENALPR_SECRET_KEY", "plate", "", "", Uri.EscapeDataString(fileUrl), "eu", "", 0, 10, ""})
                    Return True
                End If

                Return False
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadLPRImage")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UploadLPRImage")
        End Try


    End Function

    ''' <summary>
    ''' Saves object attributes for the user. The data arrives in objAttributes, while a separate
    ''' new BLPIObjectAttributes instance performs the save. messageKey is passed on ByRef, so a
    ''' value set by the business layer returns to the caller.
    ''' </summary>
    Public Function SaveOrUpdateObjectAttributes(objAttributes As BLPIObjectAttributes, userID As Integer, ByRef messageKey As String) As Long Implements IProInspectorJson.SaveOrUpdateObjectAttributes
        Try
            If IsValidateUserWithToken() Then
                Return (New BLPIObjectAttributes()).SaveOrUpdateObjectAttributes(userID, objAttributes, messageKey)
            End If
            ' This is reached only when the token check fails, because a valid token returns from
            ' inside the If. The method has no Else branch.
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveOrUpdateObjectAttributes")
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveOrUpdateObjectAttributes")
        End Try
    End Function

    Public Function GetObjectAttributeValues(objectID As Long) As BLPIObjectAttributes Implements IProInspectorJson.GetObjectAttributeValues
        Try
            If IsValidateUserWithToken() Then
                ' Loads the attribute values of one object. As in the save above, a failed token
                ' check falls through to the Throw after the If.
                Return (New BLPIObjectAttributes()).GetObjectAttributesValues(objectID)
            End If
            Throw ExceptionContainer.PIException("Authentication Failed", "GetObjectAttributeValues")
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectAttributeValues")
        End Try
    End Function

    Public Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As ExternalUser Implements IProInspectorJson.ValidateExternalUserLogin
        Try
            ' The external user's credentials are checked only after the caller's token passes, so
            ' this login cannot be reached without an already valid token.
            If IsValidateUserWithToken() Then
                ' BLExternalUsers decides the returned ExternalUser, including what it holds when
                ' the email, password, user type or client do not match.
                Return (New BLExternalUsers()).ValidateExternalUserLogin(emailId, password, userType, clientId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "ValidateExternalUserLogin")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateExternalUserLogin")
        End Try
    End Function

    Public Function GetInspectionsListForClientPortal(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, objectId As Long, statusId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetInspectionsListForClientPortal
        Try
            If IsValidateUserWithToken() Then
                ' The data-layer result is serialized here, so clients receive JSON text to parse
                ' rather than a typed contract. Two further arguments are always 0, since this
                ' operation has no parameters for them. recordCount is passed ByRef, so the total
                ' row count for paging reaches the caller along with the requested page.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetInspectionsListForClientPortal(clientId, languageId, verticalId, userId, entityId, objectId, statusId, startDate, endDate, filterCondition, pageSize, pageIndex, 0, 0, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionsListForClientPortal")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionsListForClientPortal")
        End Try
    End Function


    Public Function GetSyncTablesbyTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String, referenceId As Long) As BLFOSyncTables Implements IProInspectorJson.GetSyncTablesbyTableCode
        Try
            If IsValidateUserWithToken() Then
                ' Looks up a single sync-table record for the client by table code and reference
                ' id.
                Return New BLFOSyncTables().GetSyncTablesbyTableCode(clientId, tableCode, referenceId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetSyncTablesbyTableCode")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSyncTablesbyTableCode")
        End Try
    End Function
    Public Function GetSyncTablesListByTableCode(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of BLFOSyncTables) Implements IProInspectorJson.GetSyncTablesListByTableCode
        Try
            If IsValidateUserWithToken() Then
                ' List form of the lookup above. It returns every sync-table entry the business
                ' layer holds for the client and table code.
                Return New BLFOSyncTables().GetSyncTablesListbyTableCode(clientId, tableCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetSyncTablesListByTableCode")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSyncTablesListByTableCode")
        End Try
    End Function
    Public Function GetDocumentDetails(clientId As Integer, filterCondition As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of Documents) Implements IProInspectorJson.GetDocumentDetails
        Try
            If IsValidateUserWithToken() Then
                ' filterCondition, the paging values and the sorting string go straight to
                ' BLDocuments. The total row count comes back through recordCount for the caller's
                ' pager.
                Return New BLDocuments().GetAllDocumentListwithAccess(clientId, filterCondition, startIndex, pageSize, sorting, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetDocumentDetails")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDocumentDetails")
        End Try
    End Function
    ''' <summary>
    ''' This method and the bulk form below have no exception handling. A failure inside
    ''' BLAgendamentor therefore reaches the service layer as its original exception rather than as
    ''' a PIException.
    ''' </summary>
    Public Function UpdateofflineInspectionStatus(userId As Integer, scheduleId As Integer, isDownloaded As Integer) As Boolean Implements IProInspectorJson.UpdateofflineInspectionStatus
        If IsValidateUserWithToken() Then
            Return (New BLAgendamentor).UpdateOfflineInspectionStatus(userId, scheduleId, isDownloaded)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateofflineInspectionStatus")
        End If
    End Function

    ''' <summary>
    ''' The bulk form takes a list of schedule ids and a Boolean flag. The single form above takes
    ''' one id and an Integer flag.
    ''' </summary>
    Public Function UpdateBulkofflineInspectionStatus(userId As Integer, scheduleId As List(Of Integer), isDownloaded As Boolean) As Boolean Implements IProInspectorJson.UpdateBulkofflineInspectionStatus
        If IsValidateUserWithToken() Then
            Return (New BLAgendamentor).UpdateBulkOfflineInspectionStatus(userId, scheduleId, isDownloaded)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateBulkofflineInspectionStatus")
        End If
    End Function

    Public Function SaveIPadTheme(clientId As Integer, vertcalId As Long, objData As MobilityThemeConfiguration) As Long Implements IProInspectorJson.SaveIPadTheme
        Try
            If IsValidateUserWithToken() Then
                ' SaveMobilityTheme stores the configuration under the client and vertical, and
                ' its Long result is returned unchanged.
                Return (New BLMobilityThemeConfiguration()).SaveMobilityTheme(clientId, vertcalId, objData)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveIPadTheme")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveIPadTheme")
        End Try
    End Function

    Public Function GetIPadTheme(clientId As Integer, verticalId As Long, ComponentId As Integer) As MobilityThemeConfiguration Implements IProInspectorJson.GetIPadTheme
        Try
            If IsValidateUserWithToken() Then
                ' Reads the theme for one component within a client and vertical. Together with
                ' SaveIPadTheme it gives a save and load round trip for
                ' MobilityThemeConfiguration.
                Return (New BLMobilityThemeConfiguration()).GetMobilityTheme(clientId, verticalId, ComponentId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetIPadTheme")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetIPadTheme")
        End Try
    End Function
    Public Function GetActivityTrackerList(userId As Integer, startDate As Date, scheduleId As Integer) As List(Of BLActivityTracker) Implements IProInspectorJson.GetActivityTrackerList
        Try
            If IsValidateUserWithToken() Then
                ' Returns the tracker entries selected by user, start date and schedule.
                Return (New BLActivityTracker()).GetActivityTrackerList(userId, startDate, scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetActivityTrackerList")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetActivityTrackerList")
        End Try
    End Function
    Public Function UpdateActivityTrackerList(scheduleId As Integer, breakTime As String, breakDescription As String, lookupId As Long) As List(Of BLActivityTracker) Implements IProInspectorJson.UpdateActivityTrackerList
        Try
            If IsValidateUserWithToken() Then
                ' breakTime arrives as a string and is passed on unparsed. The list returned by
                ' UpdateActivityTrackerBreakTime becomes the response, so the client gets the
                ' updated entries in the same call.
                Return (New BLActivityTracker()).UpdateActivityTrackerBreakTime(scheduleId, breakTime, breakDescription, lookupId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateActivityTrackerList")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateActivityTrackerList")
        End Try
    End Function


    Public Function GetObjectByCode(userId As Integer, code As String) As String Implements IProInspectorJson.GetObjectByCode
        Try
            If IsValidateUserWithToken() Then
                ' The establishment found by code is serialized to JSON. If the lookup returns
                ' Nothing, the response is the text "null" rather than a fault.
                Return JsonConvert.SerializeObject(New BLEstablishment().GetEstablishmentByCode(code))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetObjectByCode")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectByCode")
        End Try
    End Function

    Public Function GetAllObjectInspectionHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAllObjectInspectionHistory
        Try
            If IsValidateUserWithToken() Then
                ' Uses the same JSON pattern as the client-portal list: one page of history for a
                ' single object, filtered by the start and end date strings, with the total
                ' returned through recordCount.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllObjectInspectionHistory(clientId, languageId, verticalId, userId, objectId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllObjectInspectionHistory")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectInspectionHistory")
        End Try
    End Function

    Public Function GetAllInspectionNonConformitiesHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, executionId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAllInspectionNonConformitiesHistory

        Try
            If IsValidateUserWithToken() Then
                ' Returns the non-conformities of one execution as a serialized page. recordCount
                ' carries back the total for paging.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllInspectionNonConformitiesHistory(clientId, languageId, verticalId, userId, executionId, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllInspectionNonConformitiesHistory")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllInspectionNonConformitiesHistory")
        End Try
    End Function

    Public Function GetAllObjectContacts(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As String Implements IProInspectorJson.GetAllObjectContacts
        Try
            If IsValidateUserWithToken() Then
                ' Returns the contacts of one object as a serialized page, following the same
                ' paging and count convention as the two methods above.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetAllObjectContacts(clientId, languageId, verticalId, userId, objectId, filterCondition, pageSize, pageIndex, recordCount))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllObjectContacts")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectContacts")
        End Try
    End Function

    ''' <summary>
    ''' Neither this method nor the three project-document methods below has a Try block. Only the
    ''' authentication failure is raised as a PIException; business-layer exceptions pass through
    ''' unwrapped.
    ''' </summary>
    Public Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ProjectDocuments) Implements IProInspectorJson.GetProjectDocumentList
        If IsValidateUserWithToken() Then
            ' jtStartIndex, jtPageSize and jtSorting are the paging and sort inputs. They are
            ' forwarded with RecordCount ByRef, so the total comes back to the caller.
            Return New BLProjectDocuments().GetProjectDocumentList(projectId, projectObjectId, objectId, EntityId, search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetProjectDocumentList")
        End If
    End Function

    Public Function GetProjectdocuments(id As Long) As ProjectDocuments Implements IProInspectorJson.GetProjectdocuments
        If IsValidateUserWithToken() Then
            Return New BLProjectDocuments().GetProjectdocuments(id)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetProjectdocuments")
        End If
    End Function

    Public Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer Implements IProInspectorJson.SaveProjectdocuments
        If IsValidateUserWithToken() Then
            ' Returns the Integer produced by SaveProjectDocuments for the given client, vertical
            ' and language.
            Return New BLProjectDocuments().SaveProjectDocuments(clientId, verticalId, languageId, objProjectDocuments)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SaveProjectdocuments")
        End If
    End Function

    Public Function DeleteProjectdocuments(id As Long) As Boolean Implements IProInspectorJson.DeleteProjectdocuments
        If IsValidateUserWithToken() Then
            ' The Boolean outcome of the delete comes directly from BLProjectDocuments.
            Return New BLProjectDocuments().DeleteProjectdocuments(id)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteProjectdocuments")
        End If
    End Function

    Public Function GetPIData(clientId As Integer, verticalId As Integer, tableName As String) As String Implements IProInspectorJson.GetPIData
        Try
            If IsValidateUserWithToken() Then
                ' tableName goes straight to GetPIData and the result is serialized to JSON, so
                ' the shape of the response depends on the table requested.
                Return JsonConvert.SerializeObject(New BLADOConnection().GetPIData(clientId, verticalId, tableName))
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetPIData")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPIData")
        End Try
    End Function

    Public Function GetAllUsersinUserGroup(userId As Integer, UserGroupId As Long, ProductId As Long) As List(Of Lookup) Implements IProInspectorJson.GetAllUsersinUserGroup
        Try
            If IsValidateUserWithToken() Then
                ' Returns the users of the given group and product as Lookup items.
                Return New BLUsers().GetUsersForUserGroup(userId, UserGroupId, ProductId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllUsersinUserGroup")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllUsersinUserGroup")
        End Try
    End Function
    Public Function GetAllNotificationListV3(ClientId As Integer, VerticalId As Long, UserID As Long, dateFrom As String, dateTo As String, Status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByRef unRead As Integer) As List(Of Notifications) Implements IProInspectorJson.GetAllNotificationListV3
        Try
            If IsValidateUserWithToken() Then
                Dim BLNotifications As New BLNotifications()
                Dim dtFrom As DateTime?
                Dim dtTo As DateTime?
                ' An empty or missing date string becomes DateTime.MinValue rather than Nothing,
                ' so the business layer always receives a value. Non-empty text is parsed by
                ' Convert.ToDateTime using the current culture. Unparseable text throws a
                ' FormatException, which the generic catch wraps. For example, an empty dateFrom
                ' gives MinValue, while a readable date string gives that date.
                dtFrom = If(String.IsNullOrEmpty(dateFrom), DateTime.MinValue, Convert.ToDateTime(dateFrom))
                ' dateTo follows the same rule independently of dateFrom.
                dtTo = If(String.IsNullOrEmpty(dateTo), DateTime.MinValue, Convert.ToDateTime(dateTo))
                ' recordCount and unRead are ByRef, so whatever values the business layer writes
                ' into them return to the caller along with the page of notifications.
                Return BLNotifications.GetAllNotificationsList(ClientId, VerticalId, UserID, dtFrom, dtTo, Status, startIndex, pageSize, recordCount, unRead)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllNotificationListV3")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationListV3")
        End Try

    End Function
End Class
