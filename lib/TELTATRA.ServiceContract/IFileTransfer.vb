Imports TELTATRA.Business

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Public Interface IFileTransfer
        ''' <summary>
        ''' Enum arguments such as fileType are serialized by member name, so a value that is not a
        ''' declared member of BLFile.FileType cannot be sent.
        ''' </summary>
        <OperationContract()>
        Function DownloadFile(fileName As String, fileType As BLFile.FileType, filesProperty As List(Of BLFileProperty)) As Byte()
        ''' <summary>
        ''' The whole file travels as one Byte() in a single message, so its size is bounded by the
        ''' binding's message size and array-length quotas.
        ''' </summary>
        <OperationContract()>
        Function UploadFile(fileBytes As Byte(), fileName As String) As Integer
        <OperationContract()>
        Function Prop() As BLFileProperty
        <OperationContract()>
        Function PropFileInfo() As BLFileInfo
        <OperationContract()>
        Function SynchronizeFile(fileInfo As List(Of BLFileInfo), IsOverWrite As Boolean, ByRef strMsg As String) As Boolean
        <OperationContract()>
        Function CompareFileToSynchronize(fileDetail As List(Of BLFileProperty)) As List(Of BLFileProperty)
        <OperationContract()>
        Function GetCheckListExecutionImage(p_AgendamentorId As Integer, p_ProjectId As Integer, p_ProjectServiceId As Integer) As List(Of BLCheckListExeImages)
    End Interface
End Namespace
