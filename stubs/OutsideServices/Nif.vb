' Stand-in for the NIF (tax number) lookup service, part of stubs/OutsideServices (see Server.vb): it answers from nif.csv beside it.
' GET nif/<countryCode>/<nifNumber>: a JSON array of the name, address, postal code and town registered (empty: none).
Imports System.Runtime.Serialization.Json

Public Module Nif

    Function Answer(request As HttpListenerRequest) As String
        Dim countryCode = Uri.UnescapeDataString(request.Url.Segments(2).TrimEnd("/"c)), nifNumber = Uri.UnescapeDataString(request.Url.Segments(3))
        Dim registered = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "nif.csv")).Select(Function(line) line.Split(";"c)).
            FirstOrDefault(Function(fields) fields(0).Equals(countryCode, StringComparison.OrdinalIgnoreCase) AndAlso fields(1) = nifNumber)
        Using json As New MemoryStream()
            Dim serializer As New DataContractJsonSerializer(GetType(String()))
            serializer.WriteObject(json, If(registered?.Skip(2).ToArray(), {}))
            Return Text.Encoding.UTF8.GetString(json.ToArray())
        End Using
    End Function

End Module
