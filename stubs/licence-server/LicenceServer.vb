' Stand-in for the vendor's licence server, which cannot be had here: a local HTTP server on
' the address given as its one argument (for example http://127.0.0.1:8765/) that always
' refuses. Every request, whatever it asks, is answered STATUS: -2 (the key is not valid) and
' DEMO: False, one per line with a plain LF, in the server's "NAME: value" form.
Imports System.Net

Module LicenceServer

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add(args(0))
        listener.Start()
        Console.WriteLine("Licence stand-in refusing at " & args(0))
        While True
            Answer(listener.GetContext())
        End While
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Using reader As New IO.StreamReader(context.Request.InputStream)
            reader.ReadToEnd()
        End Using
        Dim body As Byte() = Text.Encoding.ASCII.GetBytes("STATUS: -2" & vbLf & "DEMO: False" & vbLf)
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

End Module
