Imports System.Linq
Imports CalmeTia

Public Class UnexpectedInputTests

    ''' <summary>
    ''' A request without a query string still gets an answer from the HTTP listener, so the
    ''' client does not wait until its timeout.
    ''' </summary>
    <Fact>
    Public Sub ListenerAnswersARequestWithoutQuery()
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        SetFriend(CalmeTiaGlobal, "gHTTPListenerPort", port)
        Dim listener As New CalmeTia.httpListener(Function(query) "ok")
        Dim fetch = Function(url As String) As String
                      Dim request As Net.HttpWebRequest = Net.WebRequest.Create(url)
                      request.Timeout = 5000
                      Using response = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
                          Return reader.ReadToEnd()
                      End Using
                  End Function
        Try
            Assert.True(WaitFor(Function()
                                    Try
                                        Return fetch("http://127.0.0.1:" & port & "/CalmeTia/?plays=1") = "ok"
                                    Catch ex As Net.WebException
                                        Return False
                                    End Try
                                End Function))
            Assert.Equal("", fetch("http://127.0.0.1:" & port & "/CalmeTia/"))
        Finally
            CallFriend(listener, "StopListener")
        End Try
    End Sub

    ''' <summary>
    ''' Preferences refuses an HTTP listener port above 65535 and keeps the old one.
    ''' </summary>
    <Fact>
    Public Sub PreferencesRefuseAPortAbove65535()
        SpeedActions()
        SetFriend(CalmeTiaGlobal, "gHTTPListenerPort", 8345)
        SetFriend(CalmeTiaGlobal, "gSpeedJumpingSeconds", 5)
        Dim form As New frmPreferences
        form.Show()
        CType(GetFriend(form, "txtHttpListenerPort"), TextBox).Text = "70000"
        Assert.NotEmpty(MessageBoxesShownBy(Sub() GetFriend(form, "btnOK").PerformClick()))
        Assert.Equal(8345, CInt(GetFriend(CalmeTiaGlobal, "gHTTPListenerPort")))
        form.Dispose()
    End Sub

    ''' <summary>
    ''' OK in Preferences saves when the stored fast-forward speed is none of the listed ones, so
    ''' the box shows no choice.
    ''' </summary>
    <Fact>
    Public Sub PreferencesSaveWithAnUnlistedSpeed()
        Dim ff As CalmeTia.Action = SpeedActions().Cast(Of CalmeTia.Action).First(Function(a) a.Name = "FF")
        SetFriend(CalmeTiaGlobal, "gHTTPListenerPort", 8345)
        SetFriend(CalmeTiaGlobal, "gSpeedJumpingSeconds", 5)
        ff.FuncParam = 1
        Try
            Dim form As New frmPreferences
            form.Show()
            Assert.Empty(MessageBoxesShownBy(Sub() GetFriend(form, "btnOK").PerformClick()))
            Assert.Equal(DialogResult.OK, form.DialogResult)
            form.Dispose()
        Finally
            ff.FuncParam = 2
        End Try
    End Sub

    ''' <summary>The fast-forward and reverse actions that Preferences shows; the program loads them at start.</summary>
    Private Function SpeedActions() As Collections.ArrayList
        Dim actions As Collections.ArrayList = GetFriend(CalmeTiaGlobal, "gActions")
        If actions.Count = 0 Then
            actions.Add(New CalmeTia.Action("FF", "VideoPlay", 2))
            actions.Add(New CalmeTia.Action("Reverse", "VideoPlay", -2))
        End If
        Return actions
    End Function

    ''' <summary>
    ''' After a MarkIn that is no number, Enter in the still open edit box does not close the
    ''' media item dialog.
    ''' </summary>
    <Fact>
    Public Sub EnterAfterAWrongMarkInKeepsTheDialogOpen()
        Dim form As New frmMediaItemAttributes
        SetFriend(form, "mMediaItem", New JalnoTra.VideoClip With {.MarkIn = 30, .MarkOut = 330})
        form.Show()
        CallFriend(form, "txtMarkIn_DoubleClick", form, EventArgs.Empty)
        Dim editBox As Control = CType(GetFriend(form, "tabGeneral"), Control).Controls("MarkIn")
        editBox.Text = "3a"
        Dim enter As New KeyEventArgs(Keys.Enter)
        Assert.NotEmpty(MessageBoxesShownBy(Sub() CallFriend(form, "MediaItemMarkIn_KeyDown", editBox, enter)))
        MessageBoxesShownBy(Sub() CallFriend(form, "frmMediaItemAttributes_KeyDown", form, enter))
        Assert.False(form.IsDisposed)
        Assert.Equal(DialogResult.None, form.DialogResult)
        form.Dispose()
    End Sub

End Class
