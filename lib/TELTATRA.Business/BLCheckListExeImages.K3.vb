Namespace TELTATRA.Business
    Partial Public Class BLCheckListExeImages
        ''' Removes the images of that name and their files (copied to "<file>.bak" first where isBackUpImage); errorCode RecordNotFound where there is none.
        Function DeleteChecklistExeImageByFileName(fileName As String, ByRef errorCode As String, Optional isBackUpImage As Boolean = False) As Boolean
            Dim images = DataHelper.Query(Of BLCheckListExeImages)("SELECT * FROM CheckListExeImages WHERE dbImageName = ?", Path.GetFileName(fileName))
            For Each image In images
                Dim filePath = BLFile.GetFilePath(image.dbID & "_" & image.dbImageName, BLFile.FileType.Inspection)
                If isBackUpImage AndAlso File.Exists(filePath) Then File.Copy(filePath, filePath & ".bak", True)
                File.Delete(filePath)
                DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID = ?", image.dbID)
            Next
            errorCode = If(images.Any(), "", "RecordNotFound")
            Return images.Any()
        End Function
    End Class
End Namespace
