''' The Nif part of the outside-services stand-in (see Server.vb).
Public Module Nif

    Function Answer(request As HttpListenerRequest) As String
        Return ""
    End Function

End Module
