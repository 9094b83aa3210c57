Namespace TELTATRA.ServiceContract
    ''' <summary>
    ''' Marks the interface as a WCF service contract; with no Name or Namespace given, WCF takes
    ''' the contract name from the interface and uses its default namespace.
    ''' </summary>
    <ServiceContract()>
    Public Interface IFeedback
        ''' <summary>
        ''' ByRef parameters travel both ways: their values go out in the request, and the values
        ''' the service assigns replace the caller's variables when the reply arrives.
        ''' </summary>
        <OperationContract()>
        Function CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef agendamentorGuid As String, ByRef checklistId As Integer, ByRef checklistName As String, ByRef FeedbackURL As String) As Boolean
        <OperationContract()>
        Function SaveFeedback(agendamentorGuid As String, questionId As Long, answerId As Long, userId As Integer, checklistId As Integer, freeTextValue As String) As Long?
        <OperationContract()>
        Function FeedbackDetails(projectCode As String) As String
        <OperationContract()>
        Function GenerateFeedback(publicAgendamentorGuid As String, userId As Integer, ByRef privateAgendamentorGuid As String, ByRef checklistId As Integer, ByRef UserToken As String, ByRef checklistName As String, ByRef imageURL As String) As String
    End Interface
End Namespace
