Imports System.Net
Imports System.Runtime.Serialization.Json
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLNIFService
        ''' The NIF lookup service's name, address, postal code and town for the tax number (empty: none).
        Function CheckNifExists(countryCode As String, nifNumber As String) As List(Of String)
            Using client As New WebClient(), answer As New MemoryStream(client.DownloadData(BaseBusiness.GetSetting("OutsideServicesURL") & "nif/" & Uri.EscapeDataString(countryCode) & "/" & Uri.EscapeDataString(nifNumber)))
                Return New DataContractJsonSerializer(GetType(List(Of String))).ReadObject(answer)
            End Using
        End Function
    End Class
End Namespace
