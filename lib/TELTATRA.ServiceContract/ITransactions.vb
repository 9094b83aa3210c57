Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Arguments go by value, so anything the service changes on listEntity, listObject or listData
    ''' reaches the caller only through the returned ServiceResult.
    ''' </summary>
    <ServiceContract()>
    Public Interface ITransactions
        <OperationContract()>
        Function UpdateInvoiceData(lstInvoiceData As List(Of TELTATRA.Business.InvoiceData)) As TELTATRA.Business.InvoiceDataResponse
        ''' <summary>
        ''' userName and password travel as plain message parameters, and the token comes back as a
        ''' String.
        ''' </summary>
        <OperationContract()>
        Function UserLoginGenerateToken(userName As String, password As String) As String
        <OperationContract()>
        Function SaveEntity(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listEntity As PI.Entity.Transactions.Entity) As PI.Entity.Transactions.ServiceResult
        <OperationContract()>
        Function SaveObject(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listObject As PI.Entity.Transactions.Establishment) As PI.Entity.Transactions.ServiceResult
        <OperationContract()>
        Function SaveQuickInspection(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listData As PI.Entity.Transactions.InspectionDetails) As PI.Entity.Transactions.ServiceResult
        <OperationContract()>
        Function GetEntityDetailsById(entityId As Long) As PI.Entity.Transactions.Entity
        ''' <summary>
        ''' Unlike GetEntityDetailsById, the object and schedule lookups also take clientId.
        ''' </summary>
        <OperationContract()>
        Function GetObjectDetailsById(establishmentId As Long, clientId As Integer) As PI.Entity.Transactions.Establishment
        <OperationContract()>
        Function GetScheduleDetailsById(scheduleId As Long, clientId As Integer) As PI.Entity.Transactions.Schedule
    End Interface
End Namespace
