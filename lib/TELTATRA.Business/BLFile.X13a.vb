Namespace TELTATRA.Business
    Partial Public Class BLFile
        ''' The folders of the modules' files.
        Public Enum FileDirectory
            None = FileType.None
            ImageExeModule = FileType.Inspection
            ImageSignatureModule = FileType.Signatures
            ImageClientModule = FileType.ClientImages
            CKEditorModule = FileType.CKEditor
            ImageModule = FileType.Images
        End Enum

        ''' The file of that name in any folder; fileName gets its name, ErrorCode 4 where there is none.
        Function DownloadFile_Ipad(ByRef fileName As String, ByRef ErrorCode As Integer) As Byte()
            Dim filePath = Directory.EnumerateFiles(GetFilePath("", FileType.None), Path.GetFileName(fileName), SearchOption.AllDirectories).FirstOrDefault()
            ErrorCode = If(filePath Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If filePath Is Nothing Then Return Nothing
            fileName = Path.GetFileName(filePath)
            Return File.ReadAllBytes(filePath)
        End Function
    End Class
End Namespace
