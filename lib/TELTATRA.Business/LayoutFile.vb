Namespace TELTATRA.Business
    ''' <summary>
    ''' A file of a BPM activity execution: its activity name, file name, type and path.
    ''' </summary>
    Public Class LayoutFile
        Property BPMExecutionId As Long
        Property ActivityName As String
        Property FileName As String
        Property FileType As String
        Property FilePath As String
    End Class
End Namespace
