Imports System.Net
Imports System.Threading
''' <summary>
''' Hosts an HttpListener on a background thread for the prefix built from gHTTPListenerPort. Each
''' request's first query-string value is passed to requestProcessor, and the returned string is
''' sent back as the UTF-8 response body.
''' </summary>
Public Class httpListener
    Private mThread As Thread
    ''' <summary>
    ''' Single-element array whose only slot is filled in the constructor.
    ''' </summary>
    Private prefixes() As String = New String(0) {}
    Private listener As System.Net.HttpListener

    ''' <summary>
    ''' Read by the accept loop before each new BeginGetContext.
    ''' </summary>
    Private mStop As Boolean = False

    Private requestProcessor As Func(Of String, String)

    ''' <summary>
    ''' Listening starts as soon as the object is constructed. Exceptions raised during setup are
    ''' caught here.
    ''' </summary>
    Sub New(requestProcessor As Func(Of String, String))
        Try
            Me.requestProcessor = requestProcessor
            prefixes(0) = "http://*:" & gHTTPListenerPort & "/CalmeTia/"
            mThread = New Thread(AddressOf ProcessRequests)
            ' As a background thread, it does not keep the process alive at shutdown.
            mThread.IsBackground = True
            mThread.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the stop flag first so the loop issues no further accept. It then closes the listener
    ''' and aborts the thread if the thread is still running.
    ''' </summary>
    Friend Sub StopListener()
        Try
            mStop = True
            If listener IsNot Nothing Then
                If listener.IsListening Then
                    listener.Close()
                    listener = Nothing
                End If
            End If
            If mThread.IsAlive Then
                mThread.Abort()
                mThread = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ProcessRequests()
        Try

            ' URI prefixes are required,
            ' for example "http://contoso.com:8080/index/".

            If Not System.Net.HttpListener.IsSupported Then
                Exit Sub
            End If

            If prefixes Is Nothing OrElse prefixes.Length = 0 Then
                Throw New ArgumentException("prefixes")
            End If

            ' Create a listener.
            listener = New System.Net.HttpListener()

            ' Add the prefixes.
            For Each s In prefixes
                listener.Prefixes.Add(s)
            Next

            listener.Start()
            ' Only one BeginGetContext is outstanding at a time, because the loop blocks on its
            ' wait handle before posting the next one.
            Do While Not mStop


                Try
                    Dim iAsyncResult As IAsyncResult = listener.BeginGetContext(New AsyncCallback(AddressOf ListernerCallback), listener)
                    iAsyncResult.AsyncWaitHandle.WaitOne()

                Catch ex As Exception

                End Try
            Loop

        Catch ex As System.Net.HttpListenerException
            System.Diagnostics.Trace.TraceError("HTTP listener could not run: " & ex.Message)
            Exit Sub
        Catch ex As System.Net.Sockets.SocketException
            ' Mono reports a port that is already taken, or denied, so.
            System.Diagnostics.Trace.TraceError("HTTP listener could not run: " & ex.Message)
            Exit Sub
        Finally
            ' Runs on every exit path. On unsupported platforms listener is still Nothing, so
            ' nothing is closed.
            If listener IsNot Nothing Then
                If listener.IsListening Then
                    listener.Close()
                    listener = Nothing
                End If
            End If
        End Try
    End Sub

    Private Sub ListernerCallback(result As IAsyncResult)
        Dim resp As System.Net.HttpListenerResponse = Nothing

        Try
            Dim sResponse As String
            Dim listener As System.Net.HttpListener
            Dim context As HttpListenerContext
            Dim requestText As String

            listener = DirectCast(result.AsyncState, System.Net.HttpListener)

            If listener Is Nothing Then Exit Sub

            context = listener.EndGetContext(result)
            resp = context.Response
            ' Only the first query-string value is used and its key is ignored, so "?q=status"
            ' yields "status". A request without a query string throws here, and the Finally still
            ' closes the response.
            requestText = context.Request.QueryString(0)

            ' The processor runs on the thread pool while this callback blocks on Result until the
            ' processor finishes.
            sResponse = Task.Run(Function() Me.requestProcessor.Invoke(requestText)).Result

            Dim sendbuf() As Byte = System.Text.Encoding.UTF8.GetBytes(sResponse)
            ' The length is the UTF-8 byte count, not the character count, and is set before any
            ' body bytes are written.
            resp.ContentLength64 = sendbuf.Length
            Dim writer = resp.OutputStream
            writer.Write(sendbuf, 0, sendbuf.Length)
            writer.Close()
            writer.Dispose()

        Catch ex As Exception

        Finally
            If resp IsNot Nothing Then
                Try
                    resp.Close()
                Catch exClose As Exception
                    ' If a normal Close throws, the response is aborted and then closed again.
                    resp.Abort()
                    resp.Close()
                End Try
            End If

        End Try
    End Sub

End Class
