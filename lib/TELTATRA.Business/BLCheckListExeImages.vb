Namespace TELTATRA.Business
    Public Class BLCheckListExeImages
        Property dbID As Long
        Property dbID_PI_ChecklistExecutionDetails As Long
        Property dbImageName As String
        Property dbObservationText As String
        Property dbLongitude As String
        Property dbLattitude As String

        ''' An answer's images: one if imageId isn't 0, names ending in type, with observation text if observed.
        Function GetImageData(executionDetailsId As Long, Optional imageId As Long = 0, Optional type As String = Nothing, Optional observed As Boolean = False) As List(Of BLCheckListExeImages)
            ' An imageId of 0 drops the id test. type becomes a suffix pattern, so ".pdf" gives
            ' "%.pdf" and Nothing gives "%", which matches every name that isn't null. observed
            ' False leaves out the observation-text test.
            Return DataHelper.Query(Of BLCheckListExeImages)("SELECT * FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails = ? AND ? IN (0, dbID) AND dbImageName LIKE ? AND (? = 0 OR dbObservationText <> '')", executionDetailsId, imageId, "%" & type, observed)
        End Function

        Shared Function GetAttachmentsForCheckList(executionDetailsId As Long, Optional type As String = Nothing) As List(Of BLCheckListExeImages)
            ' Gives every image of the answer, whether or not it has an observation.
            Return New BLCheckListExeImages().GetImageData(executionDetailsId, 0, type)
        End Function

        Shared Function GetAttachmentsForCheckListWithObservation(executionDetailsId As Long, Optional type As String = Nothing) As List(Of BLCheckListExeImages)
            ' Same as above, but only images that carry observation text.
            Return New BLCheckListExeImages().GetImageData(executionDetailsId, 0, type, True)
        End Function

        Function GetCheckListImagePagingData(executionId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String) As List(Of BLCheckListExeImages)
            ' Covers the images of all the execution's answers, paged in dbID order. The total
            ' number of matches comes back through recordCount.
            Return DataHelper.Page(Of BLCheckListExeImages)("SELECT i.* FROM CheckListExeImages i JOIN ChecklistExecutionDetails d ON d.ID = dbID_PI_ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND dbImageName LIKE ?", pageIndex, pageSize, recordCount, "dbID", executionId, DataHelper.Contains(filter))
        End Function

        Function InsertChecklistImages(item As BLCheckListExeImages) As Long
            ' Gives the new row's id, which the file on disk is later named after.
            Return DataHelper.Insert("CheckListExeImages", item)
        End Function

        Function UpdateCheckListImage(item As BLCheckListExeImages) As Long
            ' Gives the item's id where a row was updated, else 0.
            Return If(DataHelper.Update("CheckListExeImages", item) = 0, 0, item.dbID)
        End Function

        Function DeleteChecklistExeImage(imageId As Long, Optional detailsId As Long = 0) As Long
            ' Removes rows matching either the image id or the answer id and gives how many went.
            Return DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID = ? OR dbID_PI_ChecklistExecutionDetails = ?", imageId, detailsId)
        End Function

        Property dbImageReferenceNo As Integer?
        Property dbDocumentName As String
        Property dbUploadDocumentTo As String
        Property dbIsResponseImage As Boolean
        ''' <summary>
        ''' A value above 0 marks an observation image, which is what the _Ipad observation queries
        ''' filter on.
        ''' </summary>
        Property dbObserId_PI_TblMastObservation As Integer?
        Property dbRowNumber As Long?
        Property ImageBase64String As String

        ''' The images, each with its file (under FileFolder, named id_name) as Base64 for the device.
        Private Shared Function WithFiles(images As List(Of BLCheckListExeImages)) As List(Of BLCheckListExeImages)
            ' The same list is filled in place and returned. An image whose file is missing keeps
            ' ImageBase64String as it was.
            For Each image In images
                ' The id_name file name is the same one UploadExecutionAttachments writes, so only
                ' files stored that way are found.
                Dim filePath = BLFile.GetFilePath(image.dbID & "_" & image.dbImageName, BLFile.FileType.Inspection)
                If File.Exists(filePath) Then image.ImageBase64String = Convert.ToBase64String(File.ReadAllBytes(filePath))
            Next
            Return images
        End Function

        Function GetImageData_Ipad(executionDetailsId As Long, imageId As Long, type As String) As List(Of BLCheckListExeImages)
            Return WithFiles(GetImageData(executionDetailsId, imageId, type))
        End Function

        Function GetObservationImageData_Ipad(executionDetailsId As Long) As List(Of BLCheckListExeImages)
            ' Keeps only images tied to an observation, ordered by their table row and then by id.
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
                ' A missing answer sets the code, but the loop goes on. errorCode therefore tells
                ' that at least one document was left out, not which one.
                If DataHelper.Scalar("SELECT 1 FROM ChecklistExecutionDetails WHERE ID = ?", document.dbID_PI_ChecklistExecutionDetails) Is Nothing Then errorCode = "RecordNotFound" : Continue For
                ' The id is cleared so the insert makes a new row instead of reusing an id sent by
                ' the caller.
                document.dbID = 0
                ' Directory parts of the sent name are dropped, so both the row and the file carry
                ' the bare name only.
                document.dbImageName = Path.GetFileName(document.dbImageName)
                ' The insert comes before the upload because the file name needs the new id.
                document.dbID = InsertChecklistImages(document)
                ' A missing Base64 string writes an empty file.
                Call New BLFile().UploadFile(Convert.FromBase64String(If(document.ImageBase64String, "")), document.dbID & "_" & document.dbImageName, BLFile.FileType.Inspection)
                saved.Add(document)
            Next
            Return saved
        End Function

        ''' Removes the images of that name and their files (copied to "<file>.bak" first where isBackUpImage); errorCode RecordNotFound where there is none.
        Function DeleteChecklistExeImageByFileName(fileName As String, ByRef errorCode As String, Optional isBackUpImage As Boolean = False) As Boolean
            ' The match is on the bare name across every answer, so all images sharing that name
            ' are removed.
            Dim images = DataHelper.Query(Of BLCheckListExeImages)("SELECT * FROM CheckListExeImages WHERE dbImageName = ?", Path.GetFileName(fileName))
            For Each image In images
                Dim filePath = BLFile.GetFilePath(image.dbID & "_" & image.dbImageName, BLFile.FileType.Inspection)
                ' The copy overwrites any older .bak of the same file.
                If isBackUpImage AndAlso File.Exists(filePath) Then File.Copy(filePath, filePath & ".bak", True)
                ' File.Delete raises no error when the file is absent, so a row whose file is
                ' already gone is still removed.
                File.Delete(filePath)
                DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID = ?", image.dbID)
            Next
            ' Both results come from the rows found before deletion.
            errorCode = If(images.Any(), "", "RecordNotFound")
            Return images.Any()
        End Function

        Function GetImageData_Ipad(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0) As List(Of BLCheckListExeImages)
            ' Passing Nothing as type matches any name ending.
            Return GetImageData_Ipad(m_intChecklistExeDetailsId, m_intImageId, Nothing)
        End Function
    End Class
End Namespace
