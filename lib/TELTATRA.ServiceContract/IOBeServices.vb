Imports TELTATRA.Business
Imports PI.Entity

Namespace TELTATRA.ServiceContract
    <ServiceContract()>
    Public Interface IOBeServices
        ''' <summary>
        ''' ObjectId and isShowParentObject are Nullable, so a caller may send no value for them;
        ''' recordCount is ByRef and comes back with the list in the same reply.
        ''' </summary>
        <OperationContract()>
        Function GetAllSubObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of PI.Entity.Establishment)
        ''' <summary>
        ''' Takes the same filter and paging arguments as GetAllSubObjectPartialView, apart from
        ''' entityId, and returns the same Establishment list.
        ''' </summary>
        <OperationContract()>
        Function GetAllParentObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of PI.Entity.Establishment)
    End Interface
End Namespace
