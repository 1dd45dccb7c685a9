Imports CalmeTia

Public Class HttpListenerTests

    ''' <summary>
    ''' The listener's reply to a command grants no web page of another origin leave to read it.
    ''' </summary>
    <Fact>
    Public Sub ReplyLetsNoOtherOriginReadIt()
        ' Binding port 0 makes the system pick a free loopback port. It is released at once so the
        ' listener can take it. The number goes into gHTTPListenerPort before the httpListener is
        ' built, and the request URL uses the same number.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        gHTTPListenerPort = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim listener As New httpListener(Function(data) "OK")
        Try
            Dim client As New Net.WebClient()
            Dim reply As String = Nothing
            ' The listener may not accept connections yet. A refused request throws WebException
            ' and is retried after 100 ms, up to 50 times (about five seconds). If every attempt
            ' fails, reply stays Nothing and the Equal check fails.
            For attempt = 1 To 50
                Try
                    reply = client.DownloadString("http://127.0.0.1:" & gHTTPListenerPort & "/CalmeTia/MessageXML?" & Uri.EscapeDataString("<ContentType value=""Query Current Video"" />"))
                    Exit For
                Catch ex As Net.WebException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Assert.Equal("OK", reply)
            Assert.Null(client.ResponseHeaders("Access-Control-Allow-Origin"))
        Finally
            listener.StopListener()
        End Try
    End Sub

End Class
