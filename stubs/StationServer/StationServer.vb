' Stand-in for the weather station's server, which cannot be had here: not the station's own
' program. It answers a GET on http://localhost:<port>/ with the readings file it is given, read
' afresh on each request so that an edit shows at the client's next poll, as JSON with a
' Content-Length.
Imports System.IO
Imports System.Net

Module StationServer

    Sub Main(args As String())
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: StationServer <port> <readings file>")
            Environment.Exit(2)
        End If

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Serving " & args(1) & " at http://localhost:" & args(0) & "/")

        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim response As HttpListenerResponse = context.Response
            Try
                If context.Request.HttpMethod <> "GET" OrElse context.Request.Url.AbsolutePath <> "/" Then
                    response.StatusCode = 404
                Else
                    Dim body As Byte() = File.ReadAllBytes(args(1))
                    response.ContentType = "application/json"
                    response.ContentLength64 = body.Length
                    response.OutputStream.Write(body, 0, body.Length)
                End If
            Catch ex As IOException
                Console.Error.WriteLine(ex.Message)
                response.StatusCode = 500
            End Try
            response.Close()
        Loop
    End Sub

End Module
