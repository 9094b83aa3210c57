Imports System.Text

Public Class FileTransferTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IFileTransfer, T)) As T
        Return harness.Call(operation)
    End Function

    Private Function FileInfo(name As String, text As String) As BLFileInfo
        Return New BLFileInfo With {.FileName = name, .FileType = BLFile.FileType.Inspection, .FileBytes = Encoding.UTF8.GetBytes(text)}
    End Function

    Private Function Synchronize(overwrite As Boolean, ByRef message As String, ParamArray files As BLFileInfo()) As Boolean
        Dim text As String = Nothing
        Dim result = Run(Function(c) c.SynchronizeFile(files.ToList(), overwrite, text))
        message = text
        Return result
    End Function

    <Fact>
    Public Sub UploadFile_ThenDownloadFile()
        Assert.Equal(0, Run(Function(c) c.UploadFile(Encoding.UTF8.GetBytes("report"), "a.txt")))
        Assert.True(File.Exists(Path.Combine(harness.DataDirectory, "Files", "a.txt")))
        Assert.Equal("report", Encoding.UTF8.GetString(Run(Function(c) c.DownloadFile("a.txt", BLFile.FileType.None, New List(Of BLFileProperty)))))
        Assert.Null(Run(Function(c) c.DownloadFile("missing.txt", BLFile.FileType.None, New List(Of BLFileProperty))))
    End Sub

    <Fact>
    Public Sub SynchronizeFile_KeepsExistingFileUnlessOverwrite()
        Dim message As String = Nothing
        Assert.True(Synchronize(False, message, FileInfo("p.jpg", "one")))
        Assert.Equal(String.Empty, message)
        Assert.False(Synchronize(False, message, FileInfo("p.jpg", "two"), FileInfo("q.jpg", "three")))
        Assert.Equal("Already exists: p.jpg", message)
        Assert.Equal("one", Encoding.UTF8.GetString(Run(Function(c) c.DownloadFile("p.jpg", BLFile.FileType.Inspection, Nothing))))
        Assert.Equal("three", Encoding.UTF8.GetString(Run(Function(c) c.DownloadFile("q.jpg", BLFile.FileType.Inspection, Nothing))))
        Assert.True(Synchronize(True, message, FileInfo("p.jpg", "two")))
        Assert.Equal("two", Encoding.UTF8.GetString(Run(Function(c) c.DownloadFile("p.jpg", BLFile.FileType.Inspection, Nothing))))
    End Sub

    <Fact>
    Public Sub CompareFileToSynchronize_ListsMissingAndChangedFiles()
        Synchronize(False, Nothing, FileInfo("same.jpg", "1234"), FileInfo("changed.jpg", "1234"))
        Dim files = {"same.jpg", "changed.jpg", "new.jpg"}.Select(Function(name) New BLFileProperty With {.FileName = name, .FileType = BLFile.FileType.Inspection, .FileSize = If(name = "changed.jpg", 9, 4)}).ToList()
        Assert.Equal({"changed.jpg", "new.jpg"}, Run(Function(c) c.CompareFileToSynchronize(files)).Select(Function(f) f.FileName).ToArray())
    End Sub

    <Fact>
    Public Sub GetCheckListExecutionImage_ListsImagesOfThatExecution()
        PI.Data.DataHelper.Execute("INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, ID_Project, ID_ProjectService) VALUES (1, 10, 20, 30), (2, 11, 20, 30)")
        PI.Data.DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution) VALUES (5, 1), (6, 2)")
        PI.Data.DataHelper.Execute("INSERT INTO CheckListExeImages (dbID_PI_ChecklistExecutionDetails, dbImageName, dbObservationText) VALUES (5, 'door.png', 'cracked'), (6, 'other.png', '')")
        Dim images = Run(Function(c) c.GetCheckListExecutionImage(10, 20, 30))
        Assert.Equal("door.png", images.Single().dbImageName)
        Assert.Equal("cracked", images.Single().dbObservationText)
        Assert.Empty(Run(Function(c) c.GetCheckListExecutionImage(10, 20, 31)))
    End Sub
End Class
