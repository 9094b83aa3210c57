Namespace TELTATRA.Business
    ''' Files kept under the FileFolder setting, one subfolder a file type.
    Partial Public Class BLFile
        ''' <summary>
        ''' Numeric values of the subfolders. GetFilePath turns a value into its member name, so
        ''' Inspection (3) files live in a folder named "Inspection", and None (-1) means the
        ''' FileFolder root itself.
        ''' </summary>
        Public Enum FileType
            None = -1
            Inspection = 3
            Signatures = 4
            UserProfile = 5
            Layout = 6
            OutputLayout = 7
            IPad = 8
            ClientImages = 9
            CKEditor = 10
            Images = 11
        End Enum

        ''' <summary>
        ''' Joins the FileFolder setting, the type's subfolder and the name, creating the folder on
        ''' the way so callers can write at once. An integer with no member, such as 12, gives a
        ''' folder named "12", and an empty name gives the folder itself.
        ''' </summary>
        Public Shared Function GetFilePath(fileName As String, fileType As Integer) As String
            Dim folder = BaseBusiness.GetSetting("FileFolder")
            If fileType <> BLFile.FileType.None Then folder = Path.Combine(folder, CType(fileType, FileType).ToString())
            Directory.CreateDirectory(folder)
            Return Path.Combine(folder, fileName)
        End Function

        ''' Returns 0 once the file is written.
        Public Function UploadFile(fileBytes As Byte(), fileName As String, fileType As Integer) As Integer
            ' Overwrites any file of that name.
            File.WriteAllBytes(GetFilePath(fileName, fileType), fileBytes)
            Return 0
        End Function

        ''' Callers that name the file type get the bytes written (0: an empty file).
        Public Function UploadFile(fileBytes As Byte(), fileName As String, fileType As FileType) As Integer
            ' Runs the Integer overload, which writes the file, then reports fileBytes.Length in
            ' place of that overload's 0.
            UploadFile(fileBytes, fileName, CInt(fileType))
            Return fileBytes.Length
        End Function

        ''' Keeps an image for plate recognition; returns the bytes written (none for an empty image).
        Public Function UploadLPRImage(imageBytes As Byte(), fileName As String, ByRef fileFullPath As String) As Integer
            ' The path is returned through fileFullPath even when an empty image leaves nothing
            ' written. These images go in the root folder, with no subfolder.
            fileFullPath = GetFilePath(fileName, FileType.None)
            If imageBytes.Length > 0 Then File.WriteAllBytes(fileFullPath, imageBytes)
            Return imageBytes.Length
        End Function

        Public Function DownloadFile(fileName As String, fileType As FileType, filesProperty As List(Of BLFileProperty)) As Byte()
            Dim filePath = GetFilePath(fileName, fileType)
            ' Nothing, not an empty array, tells the caller the file is missing.
            Return If(File.Exists(filePath), File.ReadAllBytes(filePath), Nothing)
        End Function

        ''' The files of the list that the server lacks or holds with another size.
        Public Function CompareFileToSynchronize(fileDetail As List(Of BLFileProperty)) As List(Of BLFileProperty)
            ' Only sizes are compared, whatever the content: a client file of 100 bytes against a
            ' server copy of 90 is listed, and one of equal size is not.
            Return fileDetail.Where(Function(fileProperty)
                                        Dim serverFile As New FileInfo(GetFilePath(fileProperty.FileName, fileProperty.FileType))
                                        Return Not serverFile.Exists OrElse serverFile.Length <> fileProperty.FileSize
                                    End Function).ToList()
        End Function

        ''' Writes the files; one that exists is kept unless IsOverWrite, and named in message.
        Public Function SynchronizeFile(fileInfo As List(Of BLFileInfo), IsOverWrite As Boolean, ByRef message As String) As Boolean
            Dim skipped As New List(Of String)
            For Each info In fileInfo
                ' The existence check and the write use the same GetFilePath, so a skipped name is
                ' exactly the file that would have been overwritten.
                If Not IsOverWrite AndAlso File.Exists(GetFilePath(info.FileName, info.FileType)) Then
                    skipped.Add(info.FileName)
                Else
                    ' info.FileType is a FileType, so this calls the overload that returns the
                    ' length. Files before and after a skipped one are still written.
                    UploadFile(info.FileBytes, info.FileName, info.FileType)
                End If
            Next
            ' Two skipped files a.jpg and b.jpg give "Already exists: a.jpg, b.jpg" and a False
            ' result, though the other files were written.
            message = If(skipped.Count = 0, String.Empty, "Already exists: " & String.Join(", ", skipped))
            Return skipped.Count = 0
        End Function

        Public Function GetCheckListExecutionImage(p_AgendamentorId As Integer, p_ProjectId As Integer, p_ProjectServiceId As Integer) As List(Of BLCheckListExeImages)
            ' Walks image rows to their execution detail and then to the execution, keeping those
            ' of one schedule, project and service, in dbID order.
            Return DataHelper.Query(Of BLCheckListExeImages)(
                "SELECT i.* FROM CheckListExeImages i JOIN ChecklistExecutionDetails d ON d.ID = i.dbID_PI_ChecklistExecutionDetails " &
                "JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution WHERE e.ID_CH_tblAgendamentor = ? AND e.ID_Project = ? AND e.ID_ProjectService = ? ORDER BY i.dbID",
                p_AgendamentorId, p_ProjectId, p_ProjectServiceId)
        End Function

        ''' The folders of the modules' files.
        Public Enum FileDirectory
            ''' <summary>
            ''' Each member has the value of a FileType, so casting it to FileType finds the same
            ''' subfolder. ImageExeModule is 3, the Inspection folder.
            ''' </summary>
            None = FileType.None
            ImageExeModule = FileType.Inspection
            ImageSignatureModule = FileType.Signatures
            ImageClientModule = FileType.ClientImages
            CKEditorModule = FileType.CKEditor
            ImageModule = FileType.Images
        End Enum

        ''' The file of that name in any folder; fileName gets its name, ErrorCode 4 where there is none.
        Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte()
            ' Only the name part of fileName is used, as a pattern searched through the root and
            ' every subfolder. Where several folders hold it, the first one the enumeration yields
            ' is returned.
            Dim filePath = Directory.EnumerateFiles(GetFilePath("", FileType.None), Path.GetFileName(fileName), SearchOption.AllDirectories).FirstOrDefault()
            ErrorCode = If(filePath Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If filePath Is Nothing Then Return Nothing
            ' The caller gets the name as found on disk.
            fileName = Path.GetFileName(filePath)
            Return File.ReadAllBytes(filePath)
        End Function
    End Class

    ''' <summary>
    ''' The name, folder type and size a client reports for a file, checked by
    ''' CompareFileToSynchronize against the server copy.
    ''' </summary>
    Public Class BLFileProperty
        Public Property FileName As String
        Public Property FileType As BLFile.FileType
        Public Property FileSize As Long
    End Class

    ''' <summary>
    ''' A file's content with the name and folder type SynchronizeFile writes it under.
    ''' </summary>
    Public Class BLFileInfo
        Public Property FileName As String
        Public Property FileType As BLFile.FileType
        Public Property FileBytes As Byte()
    End Class
End Namespace
