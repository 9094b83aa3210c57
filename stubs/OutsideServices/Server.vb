' Stand-in for the outside servers the business layer calls over HTTP (the ICar ERP, the NIF lookup, the SSO sign-in): not those
' services, but an HttpListener on 127.0.0.1 whose parts answer from what they are sent and from a small data file.
Public Module Server

    ''' Runs the stand-in on the port given (default 8090) until the process is stopped.
    Sub Main(args As String())
        Start(If(args.Length > 0, CInt(args(0)), 8090))
        Console.WriteLine("Outside services stand-in at http://127.0.0.1:" & If(args.Length > 0, args(0), "8090") & "/ (erp/, nif/, sso/)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' Listens at http://127.0.0.1:port/ on a thread of its own; /erp/... goes to Erp, /nif/... to Nif, /sso/... to Sso.
    Function Start(port As Integer) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim worker As New Threading.Thread(Sub() Serve(listener)) With {.IsBackground = True}
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener)
        While listener.IsListening
            Dim context = listener.GetContext()
            Dim reply As String
            Try
                Select Case context.Request.Url.Segments(1).TrimEnd("/"c).ToLowerInvariant()
                    Case "erp" : reply = Erp.Answer(context.Request)
                    Case "nif" : reply = Nif.Answer(context.Request)
                    Case "sso" : reply = Sso.Answer(context.Request)
                    Case Else : context.Response.StatusCode = 404 : reply = ""
                End Select
            Catch ex As Exception
                context.Response.StatusCode = 500 : reply = ex.Message
            End Try
            Dim bytes = Text.Encoding.UTF8.GetBytes(reply)
            context.Response.ContentType = "application/json"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        End While
    End Sub

End Module
