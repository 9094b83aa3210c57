Namespace TELTATRA.Business
    Partial Public Class BLCheckListExeImages
        Property dbImageReferenceNo As Integer?
        Property dbDocumentName As String
        Property dbUploadDocumentTo As String
        Property dbIsResponseImage As Boolean
        Property dbObserId_PI_TblMastObservation As Integer?
        Property dbRowNumber As Long?
        Property ImageBase64String As String

        ''' The images, each with its file (under FileFolder, named id_name) as Base64 for the device.
        Private Shared Function WithFiles(images As List(Of BLCheckListExeImages)) As List(Of BLCheckListExeImages)
            For Each image In images
                Dim filePath = BLFile.GetFilePath(image.dbID & "_" & image.dbImageName, BLFile.FileType.Inspection)
                If File.Exists(filePath) Then image.ImageBase64String = Convert.ToBase64String(File.ReadAllBytes(filePath))
            Next
            Return images
        End Function

        Function GetImageData_Ipad(executionDetailsId As Long, imageId As Long, type As String) As List(Of BLCheckListExeImages)
            Return WithFiles(GetImageData(executionDetailsId, imageId, type))
        End Function

        Function GetObservationImageData_Ipad(executionDetailsId As Long) As List(Of BLCheckListExeImages)
            Return WithFiles(DataHelper.Query(Of BLCheckListExeImages)("SELECT * FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails = ? AND dbObserId_PI_TblMastObservation > 0 ORDER BY dbRowNumber, dbID", executionDetailsId))
        End Function

        ''' The observation images of the inspection's answers given by the technician (0: anyone).
        Function GetObservationImageDataByScheduleId_Ipad(technicianId As Integer, scheduleId As Integer) As List(Of BLCheckListExeImages)
            Return WithFiles(DataHelper.Query(Of BLCheckListExeImages)("SELECT i.* FROM CheckListExeImages i JOIN ChecklistExecutionDetails d ON d.ID = dbID_PI_ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution " &
                                                                       "WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, d.UserID) AND dbObserId_PI_TblMastObservation > 0 ORDER BY i.dbID", scheduleId, technicianId))
        End Function

        ''' Stores each document (its file in ImageBase64String) as an image of its answer; one whose answer is missing is left out, with errorCode RecordNotFound.
        Function UploadExecutionAttachments(documents As List(Of BLCheckListExeImages), ByRef errorCode As String) As List(Of BLCheckListExeImages)
            errorCode = ""
            Dim saved As New List(Of BLCheckListExeImages)
            For Each document In documents
                If DataHelper.Scalar("SELECT 1 FROM ChecklistExecutionDetails WHERE ID = ?", document.dbID_PI_ChecklistExecutionDetails) Is Nothing Then errorCode = "RecordNotFound" : Continue For
                document.dbID = 0
                document.dbImageName = Path.GetFileName(document.dbImageName)
                document.dbID = InsertChecklistImages(document)
                Call New BLFile().UploadFile(Convert.FromBase64String(If(document.ImageBase64String, "")), document.dbID & "_" & document.dbImageName, BLFile.FileType.Inspection)
                saved.Add(document)
            Next
            Return saved
        End Function
    End Class
End Namespace
