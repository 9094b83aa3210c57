Imports Newtonsoft.Json.Linq

''' The Erp part of the outside-services stand-in (see Server.vb): not the ICar ERP, but a store in memory of the JSON
''' records it is sent, one list per kind (erp/clients, erp/documents ...), each new record given the next id.
Public Module Erp
    Private ReadOnly Records As New Dictionary(Of String, List(Of JObject))(StringComparer.OrdinalIgnoreCase)
    Private lastId As Long

    ''' POST erp/kind: a record with no id is added, one with an id changes the record that has it; answers {"id": its id}, 0 where none has it.
    ''' GET erp/kind?field=text (one or more fields): the records whose fields contain each text ("id": equal).
    Function Answer(request As HttpListenerRequest) As String
        Dim kind = request.Url.Segments(2).TrimEnd("/"c)
        SyncLock Records
            If Not Records.ContainsKey(kind) Then Records(kind) = New List(Of JObject)
            Dim held = Records(kind)
            If request.HttpMethod = "GET" Then
                Return New JArray(held.Where(Function(record) request.QueryString.AllKeys.All(Function(field) Matches(record, field, request.QueryString(field))))).ToString()
            End If
            Dim sent = JObject.Parse(New StreamReader(request.InputStream).ReadToEnd())
            Dim id = sent.Value(Of Long?)("id").GetValueOrDefault()
            Dim existing = held.FirstOrDefault(Function(record) record.Value(Of Long)("id") = id)
            If id = 0 Then
                lastId += 1
                sent("id") = lastId
                held.Add(sent)
            ElseIf existing IsNot Nothing Then
                existing.Merge(sent)
            Else
                sent("id") = 0
            End If
            Return New JObject From {{"id", sent("id")}}.ToString()
        End SyncLock
    End Function

    Private Function Matches(record As JObject, field As String, text As String) As Boolean
        Dim value = record.Value(Of String)(field)
        If field = "id" Then Return value = text
        Return value IsNot Nothing AndAlso value.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0
    End Function
End Module
