Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Collections.Generic
Imports CH.ServiceContract
Imports CH.Business.BLFile
''' <summary>
''' Thin service facade: each operation creates a new business object for that call and returns its
''' result, so no state is kept between calls. Unlike Feedback, none of these methods checks a token
''' first.
''' </summary>
<ServiceBehavior()>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class FileTransfer
    Implements IFileTransfer
    Public Function DownloadFile(ByVal fileName As String, ByVal fileType As FileType, ByVal filesProperty As System.Collections.Generic.List(Of Business.BLFileProperty)) As Byte() Implements ServiceContract.IFileTransfer.DownloadFile
        Return (New Business.BLFile).DownloadFile(fileName, fileType, filesProperty)
    End Function
    Public Function UploadFile(ByVal fileBytes() As Byte, ByVal fileName As String) As Integer Implements ServiceContract.IFileTransfer.UploadFile
        ' The third argument is always -1 here, so callers of this contract cannot choose it.
        Return (New Business.BLFile).UploadFile(fileBytes, fileName, -1)
    End Function
    ''' <summary>
    ''' Returns an empty default instance, so a client can get the property type without sending any
    ''' data.
    ''' </summary>
    Public Function Prop() As Business.BLFileProperty Implements ServiceContract.IFileTransfer.Prop
        Return (New Business.BLFileProperty)
    End Function
    Public Function PropFileInfo() As Business.BLFileInfo Implements ServiceContract.IFileTransfer.PropFileInfo
        Return (New Business.BLFileInfo)
    End Function
    ''' <summary>
    ''' strMsg is forwarded ByRef, so any message the business layer writes reaches the caller
    ''' together with the Boolean result.
    ''' </summary>
    Public Function SynchronizeFile(ByVal fileInfo As System.Collections.Generic.List(Of Business.BLFileInfo), ByVal IsOverWrite As Boolean, ByRef strMsg As String) As Boolean Implements ServiceContract.IFileTransfer.SynchronizeFile
        Return (New Business.BLFile).SynchronizeFile(fileInfo, IsOverWrite, strMsg)
    End Function
    ''' <summary>
    ''' The business layer decides which of the submitted properties come back, and the list is
    ''' returned to the caller unchanged.
    ''' </summary>
    Public Function CompareFileToSynchronize(ByVal fileDetail As System.Collections.Generic.List(Of Business.BLFileProperty)) As System.Collections.Generic.List(Of Business.BLFileProperty) Implements ServiceContract.IFileTransfer.CompareFileToSynchronize
        Return (New Business.BLFile).CompareFileToSynchronize(fileDetail)
    End Function
    Public Function GetCheckListExecutionImage(ByVal p_AgendamentorId As Integer, ByVal p_ProjectId As Integer, ByVal p_ProjectServiceId As Integer) As System.Collections.Generic.List(Of Business.BLCheckListExeImages) Implements ServiceContract.IFileTransfer.GetCheckListExecutionImage
        Return (New Business.BLFile).GetCheckListExecutionImage(p_AgendamentorId, p_ProjectId, p_ProjectServiceId)
    End Function

End Class
