Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports CH.ServiceContract
Imports System.ServiceModel.Activation
Imports CH.Business
Imports System.Web
Imports Newtonsoft.Json
Imports System.Text

Partial Public Class ProInspectorJson
    Implements IProInspectorJson


    ''' <summary>
    ''' Every public operation here starts with IsValidateUserWithToken. When it returns False, the
    ''' operation throws ExceptionContainer.PIException with the text "Authentication Failed" and
    ''' the operation's name as context, and no business object is created. This call returns the
    ''' business layer's list for the given user without changing it.
    ''' </summary>
    Public Function GetMobileAccessLevelBasedOnUserId(UserID As Long) As System.Collections.Generic.List(Of BL_WELMERIA_UI_AccessLevels) Implements ServiceContract.IProInspectorJson.GetMobileAccessLevelBasedOnUserId
        If IsValidateUserWithToken() Then
            Return New BLLookupItems().GetMobileAccessLevelBasedOnUserId(UserID)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetMobileAccessLevelBasedOnUserId")
        End If
    End Function

    ''' <summary>
    ''' The optional arguments default to 0 for the image id and Nothing for the type. Both are
    ''' passed straight to GetImageData_Ipad, so the business layer decides what an id of 0 or a
    ''' missing type selects.
    ''' </summary>
    Public Function GetImageData(ByVal m_intChecklistExeDetailsId As Long, _
                                 Optional ByVal m_intImageId As Long = 0, _
                                 Optional ByVal Type As String = Nothing) As System.Collections.Generic.List(Of BLCheckListExeImages) Implements ServiceContract.IProInspectorJson.GetImageData
        If IsValidateUserWithToken() Then
            Return New BLCheckListExeImages().GetImageData_Ipad(m_intChecklistExeDetailsId, m_intImageId, Type)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetImageData")
        End If
    End Function

    Public Function GetObservationImageData(ByVal m_intChecklistExeDetailsId As Long) As System.Collections.Generic.List(Of BLCheckListExeImages) Implements ServiceContract.IProInspectorJson.GetObservationImageData
        If IsValidateUserWithToken() Then
            Return New BLCheckListExeImages().GetObservationImageData_Ipad(m_intChecklistExeDetailsId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetObservationImageData")
        End If
    End Function

    ''' <summary>
    ''' This lookup filters by technician and schedule instead of by a single execution detail row.
    ''' Otherwise it follows the same token gate and delegation as GetObservationImageData.
    ''' </summary>
    Public Function GetObservationImageDataByScheduleId(ByVal technicianId As Integer, ByVal scheduleId As Integer) As System.Collections.Generic.List(Of BLCheckListExeImages) Implements ServiceContract.IProInspectorJson.GetObservationImageDataByScheduleId
        If IsValidateUserWithToken() Then
            Return New BLCheckListExeImages().GetObservationImageDataByScheduleId_Ipad(technicianId, scheduleId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetObservationImageDataByScheduleId")
        End If
    End Function

    ''' <summary>
    ''' Stores one inspection image as a database row plus a file. The row is inserted first so its
    ''' generated id can prefix the file name. Any exception inside the Try, including the
    ''' authentication fault, is rethrown as a PIException whose message starts with "Error::".
    ''' </summary>
    Public Function UploadInspectionImages(ByVal pChecklistExecutionDetails As Long, _
                                                  ByVal pImageName As String, _
                                                  ByVal pObservationText As String, _
                                                  ByVal imageBase64String As String, _
                                                  ByVal pLongitude As String, _
                                                  ByVal pLattitude As String, _
                                                  ByVal pImageReferenceNo? As Int32, _
                                                  Optional ByVal documentName As String = "", Optional pUploadDocTo As String = Nothing, Optional isResponseImage As Boolean = False) As String Implements ServiceContract.IProInspectorJson.UploadInspectionImages
        Dim lResult As String
        Dim lImageTable As New BLCheckListExeImages
        ' IsValidateUserWithToken is checked here and again inside Base64StringApplyFormat and
        ' Base64Decode, so one upload validates the token three times.
        Try
            If IsValidateUserWithToken() Then
                Dim newImageID As Long
                ' Only the final file name is kept, so a client path never becomes part of the
                ' stored name or the file name on disk. For example, "C:\photos\a.jpg" becomes
                ' "a.jpg".
                pImageName = ImageNameWithoutPath(pImageName)
                ' An id of 0 marks this as a new row for InsertChecklistImages. The real id comes
                ' back from that call.
                lImageTable.dbID = 0
                lImageTable.dbID_PI_ChecklistExecutionDetails = pChecklistExecutionDetails
                lImageTable.dbImageName = pImageName
                lImageTable.dbObservationText = pObservationText
                lImageTable.dbLongitude = pLongitude
                lImageTable.dbLattitude = pLattitude
                lImageTable.dbImageReferenceNo = pImageReferenceNo
                lImageTable.dbDocumentName = documentName
                ' IIf evaluates both branches, which is harmless here. An empty or null
                ' destination is stored as Nothing rather than as an empty string, so "" and
                ' Nothing reach the business layer the same way.
                lImageTable.dbUploadDocumentTo = IIf(String.IsNullOrEmpty(pUploadDocTo), Nothing, pUploadDocTo)
                lImageTable.dbIsResponseImage = isResponseImage

                ' The client's marker tokens are turned back into standard Base64 characters
                ' before decoding. Without this step, Convert.FromBase64String would reject
                ' strings that carry the markers.
                imageBase64String = Base64StringApplyFormat(imageBase64String)
                Dim oblFile As New BLFile
                ' Decoding happens before the insert. A malformed Base64 string therefore throws
                ' before any database row is created.
                Dim result As Byte() = Base64Decode(imageBase64String)

                ' The returned id is needed for the file name on the next line. For example, id 42
                ' with name "a.jpg" is written as "42_a.jpg" in the ImageExeModule directory.
                newImageID = lImageTable.InsertChecklistImages(lImageTable)
                oblFile.UploadFile(result, newImageID & "_" & pImageName, BLFile.FileDirectory.ImageExeModule)


                ' The caller receives the path-stripped name, not the name it sent and not the
                ' id-prefixed file name used on disk.
                lResult = pImageName
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadInspectionImages")
            End If

        Catch ex As Exception
            Dim lsMsg As String = String.Empty
            If Not String.IsNullOrEmpty(ex.Message) Then
                lsMsg = ex.Message
            End If
            Throw ExceptionContainer.PIException("Error::" + lsMsg, "Upload Inspection Images")
        End Try

        Return lResult
    End Function

    ''' <summary>
    ''' Returns null or empty input unchanged, because Path.GetFileName is not worth calling for
    ''' those values. Any other value is cut to the part after the last directory separator.
    ''' </summary>
    Private Shared Function ImageNameWithoutPath(ByVal imageName As String) As String
        If String.IsNullOrEmpty(imageName) Then
            Return imageName
        End If
        Return System.IO.Path.GetFileName(imageName)
    End Function

    ''' <summary>
    ''' Replaces three marker tokens with "/", "+" and "=". This restores Base64 characters that a
    ''' client has substituted. Each marker maps to exactly one character, so the order of the
    ''' Replace calls does not change the result. No return type is declared, so the value comes
    ''' back as Object and is converted to String when the caller assigns it.
    ''' </summary>
    Private Function Base64StringApplyFormat(imageBase64String As String)
        If IsValidateUserWithToken() Then
            Return imageBase64String.Replace("WELMERIA_", "/").Replace("WELMERIA-", "+").Replace("WELMERIA,", "=")
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "Base64StringApplyFormat")
        End If
    End Function

    ''' <summary>
    ''' Follows the same insert-then-write flow as UploadInspectionImages, and also records an
    ''' observation id and row number. Unlike that method, it passes the Base64 text to Base64Decode
    ''' exactly as received, with no marker replacement.
    ''' </summary>
    Public Function UploadObservationImages(ByVal pChecklistExecutionDetails As Long, _
                                                  ByVal pImageName As String, _
                                                  ByVal pObservationText As String, _
                                                  ByVal imageBase64String As String, _
                                                  ByVal pLongitude As String, _
                                                  ByVal pLattitude As String, _
                                                  ByVal ObservationID As Integer, _
                                                  ByVal RowNo As Long) As String Implements ServiceContract.IProInspectorJson.UploadObservationImages
        Dim lResult As String

        Dim lImageTable As New BLCheckListExeImages
        Try
            If IsValidateUserWithToken() Then
                Dim newImageID As Long
                pImageName = ImageNameWithoutPath(pImageName)
                lImageTable.dbID = 0
                lImageTable.dbID_PI_ChecklistExecutionDetails = pChecklistExecutionDetails
                lImageTable.dbImageName = pImageName
                lImageTable.dbObservationText = pObservationText
                lImageTable.dbLongitude = pLongitude
                lImageTable.dbLattitude = pLattitude
                ' The observation id and row number are set on the row only in this method. The
                ' inspection upload path leaves them at their defaults and sets the document and
                ' response fields instead.
                lImageTable.dbObserId_PI_TblMastObservation = ObservationID
                lImageTable.dbRowNumber = RowNo

                Dim oblFile As New BLFile
                Dim result As Byte() = Base64Decode(imageBase64String)
                newImageID = lImageTable.InsertChecklistImages(lImageTable)
                ' The file name again has the form "<newImageID>_<name>", for example "7_obs.png".
                ' Inspection and observation images therefore share one directory without clashing
                ' on the same name.
                oblFile.UploadFile(result, newImageID & "_" & pImageName, BLFile.FileDirectory.ImageExeModule)
                lResult = pImageName
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadObservationImages")
            End If
        Catch ex As Exception
            Dim lsMsg As String = String.Empty
            If Not String.IsNullOrEmpty(ex.Message) Then
                lsMsg = ex.Message
            End If
            Throw ExceptionContainer.PIException("Error::" + lsMsg, "UploadObservationImages")
        End Try

        Return lResult
    End Function

#Region "Upload Attachments"

    ''' <summary>
    ''' Receives a batch of attachments and returns the list that the business layer produces.
    ''' errorCode is ByRef, so any code the business layer sets is sent back to the caller.
    ''' </summary>
    Public Function UploadExecutionAttachments(lstDocuments As List(Of BLCheckListExeImages), ByRef errorCode As String) As System.Collections.Generic.List(Of BLCheckListExeImages) Implements ServiceContract.IProInspectorJson.UploadExecutionAttachments
        If IsValidateUserWithToken() Then
            Dim att As New BLCheckListExeImages
            Dim res As New List(Of BLCheckListExeImages)
            Try
                ' An empty list skips the business call and returns a new empty list. A null list
                ' throws inside the Try and comes back as an "Error::" fault.
                If lstDocuments.Count > 0 Then
                    res = att.UploadExecutionAttachments(lstDocuments, errorCode)
                End If
                Return res
            Catch ex As Exception
                Dim lsMsg As String = String.Empty
                If Not String.IsNullOrEmpty(ex.Message) Then
                    lsMsg = ex.Message
                End If
                Throw ExceptionContainer.PIException("Error::" + lsMsg, "UploadExecutionAttachments")
            End Try
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UploadExecutionAttachments")
        End If
    End Function

#End Region

    ''' <summary>
    ''' A method which helps to upload the signature image as PNG on server. Signatures can be captured and uploaded for Technical, Responsible, Distributer.
    ''' </summary>
    ''' <param name="signatureFor">Flag to indicate the person for whom we are uploading the image. T - Technician,
    ''' C - Customer, D - Distributer</param>
    Public Function UploadSignatureImage(ByVal AgendamentorId_CH_tblAgendamentor As Long, _
                                        ByVal signatureFor As String, _
                                        ByVal imageBase64String As String) As Boolean Implements ServiceContract.IProInspectorJson.UploadSignatureImage
        ' Decoding runs before the Try block. A bad Base64 string therefore propagates as the
        ' exception from Base64Decode instead of producing a False result.
        Dim oBLFile As New BLFile
        Dim result As Byte() = Base64Decode(imageBase64String)
        Dim oExecution As New BLCheckListExecution
        Dim executionId As Int32
        Try
            If IsValidateUserWithToken() Then
                Dim responseCode As Int32
                ' The stored file is keyed by the execution id that belongs to the schedule, not
                ' by the schedule id the caller passed.
                executionId = oExecution.GetAgendamentorExecution(AgendamentorId_CH_tblAgendamentor)
                ' The prefix is chosen by signatureFor. For execution id 57, "T" gives "57.png",
                ' "C" gives "CUS_57.png" and "D" gives "DIS_57.png". The comparison is
                ' case-sensitive, so "t" falls to the Else branch, which returns False without
                ' writing anything.
                If signatureFor = "T" Then
                    responseCode = oBLFile.UploadFile(result, String.Format("{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
                ElseIf signatureFor = "C" Then
                    responseCode = oBLFile.UploadFile(result, String.Format("CUS_{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
                ElseIf signatureFor = "D" Then
                    responseCode = oBLFile.UploadFile(result, String.Format("DIS_{0}.png", executionId), BLFile.FileDirectory.ImageSignatureModule)
                Else
                    Return False
                End If

                ' Only a response code of exactly 0 from UploadFile counts as success. Every other
                ' code is reported as False.
                If responseCode = 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UploadSignatureImage")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "Base64ToImage"

    ''' <summary>
    ''' Returns the raw bytes from Convert.FromBase64String. The string must be standard Base64 with
    ''' valid padding. Any failure, including the authentication fault, is wrapped in a plain
    ''' Exception whose message is "Error in base64Decode" joined directly to the inner message.
    ''' Callers that catch and wrap again add their own prefix in front of this one.
    ''' </summary>
    Private Function Base64Decode(data As String) As Byte()

        Try
            If IsValidateUserWithToken() Then
                Dim encoder As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
                Dim utf8Decode As System.Text.Decoder = encoder.GetDecoder()
                Dim todecodeByte As Byte() = Convert.FromBase64String(data)
                Return todecodeByte
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "Base64Decode")
            End If
        Catch ex As Exception
            Throw New Exception("Error in base64Decode" & ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' strMessage and strTelephoneNo are ByRef. Whatever values EmailDataSource.SendSMS leaves in
    ''' them are returned to the caller along with the Boolean.
    ''' </summary>
    Public Function SendSMS(ByVal ScheduleId As Long,
                    ByRef strMessage As String, ByRef strTelephoneNo As String _
                    , ByVal SMSMode As EmailDataSource.EmailMode) As Boolean Implements ServiceContract.IProInspectorJson.SendSMS
        If IsValidateUserWithToken() Then
            Return New EmailDataSource().SendSMS(ScheduleId, strMessage, strTelephoneNo, SMSMode)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "SendSMS")
        End If
    End Function

    ''' <summary>
    ''' The count is scoped to both the user and the device id.
    ''' </summary>
    Public Function GetNotificationCount(ByVal UserID As Long, ByVal Deviceid As String) As Long Implements ServiceContract.IProInspectorJson.GetNotificationCount
        If IsValidateUserWithToken() Then
            Return New PI.Business.BLNotifications().GetNotificationCount(UserID, Deviceid)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetNotificationCount")
        End If
    End Function

    Public Function GetNotificationList(ByVal UserID As Long, ByVal Deviceid As String) As System.Collections.Generic.List(Of SendNotification) Implements ServiceContract.IProInspectorJson.GetNotificationList
        If IsValidateUserWithToken() Then
            Return New PI.Business.BLNotifications().GetNotificationList(UserID, Deviceid)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetNotificationList")
        End If
    End Function

    ''' <summary>
    ''' Returns one page of notifications using startIndex and pageSize. recordCount is ByRef and is
    ''' filled by the business layer, which lets the client compute the number of pages.
    ''' </summary>
    Public Function GetAllNotificationList(ByVal UserID As Long, _
                                           ByVal NotificationID As String, _
                                           ByVal dateFrom As Date, _
                                           ByVal dateTo As Date, _
                                           ByVal Status As String, _
                                           ByVal startIndex As Integer, _
                                           ByVal pageSize As Integer, _
                                           ByRef recordCount As Integer) As System.Collections.Generic.List(Of SendNotification) Implements ServiceContract.IProInspectorJson.GetAllNotificationList
        If IsValidateUserWithToken() Then
            Return New PI.Business.BLNotifications().GetAllNotificationList(UserID, NotificationID, dateFrom, dateTo, Status, startIndex, pageSize, recordCount)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetAllNotificationList")
        End If
    End Function

    Public Function UpdateNotificationStatus(ByVal UserID As Long, ByVal ID_Notification As Long) As Boolean Implements ServiceContract.IProInspectorJson.UpdateNotificationStatus
        If IsValidateUserWithToken() Then
            Return New PI.Business.BLNotifications().UpdateNotificationStatus(UserID, ID_Notification)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateNotificationStatus")
        End If
    End Function

    ''' <summary>
    ''' Any exception, including the authentication fault from inside the Try, is wrapped again
    ''' through the PIException overload that takes the exception itself.
    ''' </summary>
    Public Function DeleteNotification(ByVal Id As Long) As Boolean Implements ServiceContract.IProInspectorJson.DeleteNotification
        Try
            If IsValidateUserWithToken() Then
                Dim objNotification As New PI.Business.BLNotifications
                Return objNotification.DeleteNotification(Id)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "DeleteNotification")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteNotification")
        End Try
    End Function

    ''' <summary>
    ''' Despite the variable name, this calls Device.LogOutDevice. The Long it returns is passed
    ''' back unchanged.
    ''' </summary>
    Public Function LogOutDevice(ByVal DeviceId As String) As Long Implements ServiceContract.IProInspectorJson.LogOutDevice
        If IsValidateUserWithToken() Then
            Dim objNotification As New Device
            Return objNotification.LogOutDevice(DeviceId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "LogOutDevice")
        End If
    End Function

    ''' <summary>
    ''' Passes the caller's clientId and a fixed True flag to UpdateCancelledAgendamentors.
    ''' </summary>
    Public Function CancelInspection(ByVal userID As Long, ByVal scheduleId As Long, ByVal reason As String, clientId As Integer) As Boolean Implements ServiceContract.IProInspectorJson.CancelInspection
        If IsValidateUserWithToken() Then
            Dim objBL As New BLStatusMaintenance
            Return objBL.UpdateCancelledAgendamentors(scheduleId, reason, userID, clientId, True)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "CancelInspection")
        End If
    End Function
    ''' <summary>
    ''' The return value is set by assigning to the function name. If the cancellation update
    ''' returns False, nothing assigns it and the method returns False. Unlike CancelInspection, it
    ''' passes 0 as the client id.
    ''' </summary>
    Public Function CancelInspectionV3(ByVal userID As Long, ByVal scheduleId As Long, ByVal reason As String, ByVal technicoID As Integer) As Boolean Implements ServiceContract.IProInspectorJson.CancelInspectionV3
        If IsValidateUserWithToken() Then
            Dim objBL As New BLStatusMaintenance
            Dim oSchedule As New PI.Business.BLSchedule
            If objBL.UpdateCancelledAgendamentors(scheduleId, reason, userID, 0, True) Then
                CancelInspectionV3 = True
                ' Notifications go out only when SendEmail reports success through its Value. An
                ' exception from sending email or notifications propagates to the caller even
                ' though the cancellation is already saved.
                If oSchedule.SendEmail(scheduleId, "SCRM").Value Then
                    oSchedule.SendNotifications(scheduleId, technicoID, userID, "SCRM")
                End If
            End If
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "CancelInspectionV3")
        End If
    End Function


    ''' <summary>
    ''' Delegates to BLCheckListExecution with the technician, schedule and both dates. Every
    ''' exception, including the authentication fault, is wrapped again by PIException.
    ''' </summary>
    Public Function UpdateInspectionDate(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal inspectionStartDate As Date, ByVal inspectionEndDate As Date) As Boolean Implements ServiceContract.IProInspectorJson.UpdateInspectionDate
        Try
            If Me.IsValidateUserWithToken Then
                Dim oBLCheckListExecution As New BLCheckListExecution

                Return oBLCheckListExecution.UpdateInspectionDate(technicianId, scheduleId, inspectionStartDate, inspectionEndDate)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "UpdateInspectionDate")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateInspctionDate")
        End Try
    End Function


    ''' <summary>
    ''' The VAT percentage is looked up for a product in the context of a technician and schedule.
    ''' The business layer's Decimal is returned unchanged.
    ''' </summary>
    Public Function GetVatPercent(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal productId As Integer) As Decimal Implements ServiceContract.IProInspectorJson.GetVatPercent
        Try
            If Me.IsValidateUserWithToken Then
                Dim oBLProjectObject As New BLProjectObjects

                Return oBLProjectObject.GetVatPercent(technicianId, scheduleId, productId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetVatPercent")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetVatPercent")
        End Try
    End Function


    ''' <summary>
    ''' The net price, the VAT percentage and the gross price are all passed through as supplied.
    ''' This method does not check that they are consistent with each other.
    ''' </summary>
    Public Function SaveInspectionPrice(ByVal technicianId As Integer, ByVal scheduleId As Integer, ByVal inspectionPrice As Decimal, ByVal vatPercentage As Decimal, ByVal inspectionPriceWithVAT As Decimal) As Boolean Implements ServiceContract.IProInspectorJson.SaveInspectionPrice
        Try
            If Me.IsValidateUserWithToken Then
                Dim oBLAgendamentor As New BLAgendamentor

                Return oBLAgendamentor.SaveInspectionPrice(technicianId, scheduleId, inspectionPrice, vatPercentage, inspectionPriceWithVAT)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "SaveInspectionPrice")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveInspectionPrice")
        End Try
    End Function

    ''' <summary>
    ''' The authentication fault is rethrown unchanged by the first Catch, so it is not wrapped a
    ''' second time by the general handler below it.
    ''' </summary>
    Public Function ValidateVersion(ByVal appVersion As String, ByVal appType As String) As Boolean Implements ServiceContract.IProInspectorJson.ValidateVersion
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLVersionManagement().ValidateVersion(appVersion, appType)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "ValidateVersion")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateVersion")
        End Try
    End Function

    ''' <summary>
    ''' GetNewVersion has no separate WebFaultException catch. The authentication fault therefore
    ''' goes through PIException(ex, ...) like any other error.
    ''' </summary>
    Public Function GetNewVersion(ByVal appVersion As String, ByVal deviceType As String) As BLVersionManagement Implements ServiceContract.IProInspectorJson.GetNewVersion
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLVersionManagement().GetNewVersion(appVersion, deviceType)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetNewVersion")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetNewVersion")
        End Try
    End Function

    ''' <summary>
    ''' formulaText is ByRef and is filled by the business layer. executionDetailID defaults to 0
    ''' when the client leaves it out.
    ''' </summary>
    Public Function GetFormulaConfigDetailsForHeaderId(FormulaHeaderId As Long, DynamicOnly As Integer, ByRef formulaText As String, Optional executionDetailID As Long = 0) As System.Collections.Generic.List(Of BLFormulaConfigDetails) Implements ServiceContract.IProInspectorJson.GetFormulaConfigDetailsForHeaderId
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(FormulaHeaderId, DynamicOnly, formulaText, executionDetailID)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetFormulaConfigDetailsForHeaderId")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetFormulaConfigDetailsForHeaderId")
        End Try
    End Function
    ''' <summary>
    ''' The business call takes extra paging arguments. A fixed 0 and a local recordCount are
    ''' passed, and the count that comes back is discarded because only the BLPanelManagement result
    ''' is returned.
    ''' </summary>
    Public Function GetPanelManagementData(ByVal technicianId As Integer, ByVal workshopId As Long, _
                                           ByVal isScheduleDate As Boolean, ByVal fromDate As Date, _
                                           ByVal toDate As Date, ByVal productId As Integer) As BLPanelManagement Implements ServiceContract.IProInspectorJson.GetPanelManagementData
        Try
            If Me.IsValidateUserWithToken Then
                Dim recordCount As Long = 0
                Return New BLPanelManagement().GetPanelManagementData(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, 0, recordCount)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetPanelManagementData")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPanelManagementData")
        End Try
    End Function

    ''' <summary>
    ''' GetChecklist IntroInfo (Tagname, CurrowNo, RowCount, lstIntro With Values)
    ''' </summary>
    Public Function GetChecklistManagementInfo(ByVal technicianId As Integer) As BLChecklistManagement Implements ServiceContract.IProInspectorJson.GetChecklistManagementInfo
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLChecklistManagement().GetChecklistManagementInfo(technicianId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetChecklistManagementInfo")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetChecklistManagementInfo")
        End Try
    End Function

    ''' <summary>
    ''' Passes the schedule id with an empty string as the second argument to
    ''' UpdateDocumentPrintCount.
    ''' </summary>
    Public Function UpdateDocumentPrintCount(ByVal ID_Schedule As Long) As Boolean Implements ServiceContract.IProInspectorJson.UpdateDocumentPrintCount
        If IsValidateUserWithToken() Then
            Return New BLDocumentHeader().UpdateDocumentPrintCount(ID_Schedule, "")
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "UpdateDocumentPrintCount")
        End If
    End Function

    ''' <summary>
    ''' Takes no parameters. The returned list depends only on the token check and on
    ''' LookupWindow.GetOfflineEntities.
    ''' </summary>
    Public Function GetOfflineEntities() As List(Of LookupWindow) Implements ServiceContract.IProInspectorJson.GetOfflineEntities
        Try
            If Me.IsValidateUserWithToken Then
                Return New LookupWindow().GetOfflineEntities()
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetOfflineEntities")
            End If
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetOfflineEntities")
        End Try
    End Function

    ''' <summary>
    ''' Deletes each execution detail in order. When the Task Manager module is enabled for that
    ''' detail's client, its Task Manager entries are deleted first. Each item's IsDeleted flag
    ''' records the result, and the same list instance is returned, so the client can see which rows
    ''' failed.
    ''' </summary>
    Public Function DeleteExecutionDetailsList(ByVal userId As Integer, ByVal lstEXEDList As List(Of ExecutionDetailsList)) As List(Of ExecutionDetailsList) Implements ServiceContract.IProInspectorJson.DeleteExecutionDetailsList
        If IsValidateUserWithToken() Then
            Dim objBL As New BLClients
            ' A failure on one item throws out of the loop. Earlier items in the list have already
            ' been deleted by then.
            For Each item In lstEXEDList
                If BaseBusiness.IsEnabledModule(objBL.GetClientIdbyExecutionDetailId(item.ExecutionDetailsId), BaseBusiness.Modules.TaskManager) Then
                    Dim objBLtaskManager As New TaskManager
                    objBLtaskManager.DeleteTaskManager(0, item.ExecutionDetailsId)
                End If

                item.IsDeleted = BLCheckListExecutionDetails.DeleteCheckListExecutionDetails(item.ExecutionDetailsId)
            Next
            Return lstEXEDList
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteExecutionDetailsList")
        End If
    End Function

    Public Function DeleteExecutionDetails(ByVal pExecutionDetailsId As Long) As Boolean Implements ServiceContract.IProInspectorJson.DeleteExecutionDetails
        If IsValidateUserWithToken() Then
            Dim lResult As Boolean
            Dim objBL As New BLClients

            ' The client id is resolved from the execution detail so that the Task Manager module
            ' check applies to that detail's client.
            If BaseBusiness.IsEnabledModule(objBL.GetClientIdbyExecutionDetailId(pExecutionDetailsId), BaseBusiness.Modules.TaskManager) Then
                Dim objBLtaskManager As New TaskManager
                ' The current LoginToken is copied to the TaskManager object before the delete
                ' runs.
                objBLtaskManager.LoginToken = LoginToken
                objBLtaskManager.DeleteTaskManager(0, pExecutionDetailsId)
            End If

            ' The detail row is deleted after its Task Manager entries. The Boolean result is
            ' returned as is.
            lResult = BLCheckListExecutionDetails.DeleteCheckListExecutionDetails(pExecutionDetailsId)

            Return lResult

        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "DeleteExecutionDetails")
        End If
    End Function

    ''' <summary>
    ''' A failed token check and any business-layer error are both rethrown without wrapping, so the
    ''' caller receives the original exception type.
    ''' </summary>
    Public Function GetInspectionStatus(scheduleId As Long) As Integer Implements ServiceContract.IProInspectorJson.GetInspectionStatus
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLAgendamentor().GetInspectionStatus(scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionStatus")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only scheduleId reaches GetInspectionClosedStatus.
    ''' </summary>
    Public Function GetInspectionClosedStatus(userId As Integer, scheduleId As Long) As Boolean Implements ServiceContract.IProInspectorJson.GetInspectionClosedStatus
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLAgendamentor().GetInspectionClosedStatus(scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetInspectionClosedStatus")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The business method receives pChecklistID first and pParentID second, which is the reverse
    ''' of the order in this method's signature. Keep this in mind when changing either signature.
    ''' </summary>
    Public Function GetConfiqurationParentSetWithExecutionSet(pParentID As Long, pChecklistID As Long, pAgendaMendorId As Integer) As System.Collections.Generic.List(Of BLCheckListConfig) Implements ServiceContract.IProInspectorJson.GetConfiqurationParentSetWithExecutionSet
        If IsValidateUserWithToken() Then
            Return New BLCheckListConfig().GetConfiqurationParentSetWithExecutionSet(pChecklistID, pParentID, pAgendaMendorId)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "GetConfiqurationParentSetWithExecutionSet")
        End If
    End Function
    ''' <summary>
    ''' Returns the completion settings for a schedule. The WebFaultException catch comes before the
    ''' general catch, so the authentication fault is passed through unchanged and only other errors
    ''' are wrapped.
    ''' </summary>
    Public Function InspectionCompleteSettings(ByVal scheduleId As Integer) As System.Collections.Generic.List(Of BLInspectionCompleteSettings) Implements ServiceContract.IProInspectorJson.InspectionCompleteSettings
        Try
            If IsValidateUserWithToken() Then
                Return New BLInspectionCompleteSettings().InspectionCompleteSettings(scheduleId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "InspectionCompleteSettings")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InspectionCompleteSettings")
        End Try
    End Function
    ''' <returns>List of BL_WELMERIA_UI_AccessLevels</returns>
    Public Function PI_AccessLevel(clientId As Integer, technicianId As Integer, uiType As Integer) As System.Collections.Generic.List(Of BL_WELMERIA_UI_AccessLevels) Implements ServiceContract.IProInspectorJson.PI_AccessLevel
        ' Only technician, UI type and client are taken from the caller. The other two arguments
        ' of GetWELMERIA_UI_AccessLevelData are fixed at 0.
        If IsValidateUserWithToken() Then
            Return New BL_WELMERIA_UI_AccessLevels().GetWELMERIA_UI_AccessLevelData(technicianId, 0, uiType, clientId, 0)
        Else
            Throw ExceptionContainer.PIException("Authentication Failed", "PI_AccessLevel")
        End If
    End Function

    ''' <summary>
    ''' Returns the modules for a technician, with the same two-level catch that keeps the
    ''' authentication fault from being wrapped twice.
    ''' </summary>
    Public Function GetAllModules(technicianId As Integer) As System.Collections.Generic.List(Of BLModules) Implements ServiceContract.IProInspectorJson.GetAllModules
        Try
            If IsValidateUserWithToken() Then
                Return New BLModules().GetAllModules(technicianId)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetAllModules")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllModules")
        End Try
    End Function

    ''' <summary>
    ''' Checks whether a module is enabled using the single-argument IsEnabledModules. No client id
    ''' is passed.
    ''' </summary>
    Public Function IsEnabledModules(moduleCode As BaseBusiness.Modules) As Boolean Implements ServiceContract.IProInspectorJson.IsEnabledModules
        Try
            If IsValidateUserWithToken() Then
                Return New BLModules().IsEnabledModules(moduleCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "IsEnabledModules")
            End If

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "IsEnabledModules")
        End Try
    End Function

    ''' <summary>
    ''' Unlike IsEnabledModules, this calls the overload that takes an explicit clientId, so a
    ''' caller can ask about a specific client's modules.
    ''' </summary>
    Public Function IsEnabledModulesV3(clientId As Integer, moduleCode As BaseBusiness.Modules) As Boolean Implements ServiceContract.IProInspectorJson.IsEnabledModulesV3
        Try
            If IsValidateUserWithToken() Then
                Return New BLModules().IsEnabledModules(clientId, moduleCode)
            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "IsEnabledModulesV3")
            End If

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "IsEnabledModulesV3")
        End Try
    End Function

    ''' <summary>
    ''' externalUserLoginId is assigned only inside the Try. Every path that skips the assignment
    ''' throws, so the Return at the end is reached only after a successful lookup.
    ''' </summary>
    Public Function GetExternalUserLoginIdByObjectId(ByVal objectId As Long) As String Implements ServiceContract.IProInspectorJson.GetExternalUserLoginIdByObjectId
        Dim externalUserLoginId As String
        Try
            If IsValidateUserWithToken() Then
                Dim objBLEmp As New BLExternalUser

                externalUserLoginId = objBLEmp.GetExternalUserLoginIdByObjectId(objectId)

            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetExternalUserLoginIdByObjectId")
            End If

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExternalUserLoginIdByObjectId")
        End Try

        Return externalUserLoginId
    End Function

    ''' <summary>
    ''' The list is filled by BLEmployeeDetails.GetUsers for the given employee id. Failures other
    ''' than the authentication fault are wrapped by PIException before they leave the method.
    ''' </summary>
    Public Function GetUsers(ByVal EmployeeID As Integer) As System.Collections.Generic.List(Of BLEmployeeDetails) Implements ServiceContract.IProInspectorJson.GetUsers
        Dim listOfUsers As List(Of BLEmployeeDetails)

        Try
            If IsValidateUserWithToken() Then
                Dim objBLEmp As New BLEmployeeDetails

                listOfUsers = objBLEmp.GetUsers(EmployeeID)

            Else
                Throw ExceptionContainer.PIException("Authentication Failed", "GetUsers")
            End If

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUsers")
        End Try

        Return listOfUsers
    End Function
End Class
