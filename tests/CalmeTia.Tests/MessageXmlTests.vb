Imports System.IO
Imports CalmeTia

' Needs the SQL Server and HTTP stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh
' Each command goes to the main window's listener as another program sends it, and is handled on the listener's thread.
Public Class MessageXmlTests

    ''' <summary>
    ''' The path climbs five folders from the test output to the repository's sample media.
    ''' GetFullPath folds the ".." parts away, so clip paths built from it and sent in XML are
    ''' absolute.
    ''' </summary>
    Private Shared ReadOnly SampleMedia As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../../CalmeTia/sample/Media"))

    ''' <summary>The main window as MainWindowTests starts it, with the sample video path and the API stand-in.</summary>
    Private Shared Function StartMainWindow(configName As String) As frmMain
        Dim main = MainWindowTests.StartMainWindow(configName)
        ' The sample folder is added as a Connected video base path only after the window has
        ' finished starting.
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        CalmeTiaAnywhere.API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        Return main
    End Function

    ''' <summary>Lets the window work until done holds, for 20 seconds at most.</summary>
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim until = Now.AddSeconds(20)
        ' DoEvents pumps the window's message queue while the test thread waits. The loop stops as
        ' soon as done returns true, or after 20 seconds. WaitFor never fails by itself, so each
        ' caller asserts its own condition afterwards.
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>A GET of /CalmeTia/MessageXML with the XML as its query; the window works while the reply is awaited.</summary>
    Private Shared Function Send(xml As String) As String
        ' The blocking download runs on a pool thread so that this thread stays free to pump
        ' messages. EscapeDataString keeps the XML's angle brackets, quotes and spaces intact in
        ' the query string.
        Dim reply = Task.Run(Function() New Net.WebClient().DownloadString("http://127.0.0.1:" & gHTTPListenerPort & "/CalmeTia/MessageXML?" & Uri.EscapeDataString(xml)))
        WaitFor(Function() reply.IsCompleted)
        ' If the 20-second wait ran out, this reports "no reply" instead of letting Result block.
        Assert.True(reply.IsCompleted, "no reply")
        Return reply.Result
    End Function

    <Fact>
    Public Sub VideoFilePlaysOnFromItsMarkIn()
        Dim main = StartMainWindow("videofile")
        Dim clip = Path.Combine(SampleMedia, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500.mpg")
        Assert.Equal("OK", Send("<ContentType value=""VideoFile""><FilePath value=""" & clip & """ /><MarkIn value=""100"" /><MarkOut value=""400"" /></ContentType>"))
        WaitFor(Function() main.ucPlaySelector.MediaPlayer.Position > 110)
        ' A wait that timed out leaves Position at 110 or below, which fails this range. A value
        ' above 400 would mean playback ran past the MarkOut.
        Assert.InRange(main.ucPlaySelector.MediaPlayer.Position, 111, 400)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub AWholeGamesGsisPlaysLoadsAndPlaysItsFirstPlay()
        Dim main = StartMainWindow("wholegame")
        ' The Play carries only a Gamekey and no PlayId, so the request names the whole game.
        Assert.Equal("OK", Send("<ContentType value=""GSIS Plays""><League value=""NFL""><Plays><Play Gamekey=""58001"" /></Plays></League></ContentType>"))
        Dim player = main.ucPlaySelector.MediaPlayer
        WaitFor(Function() player.CurrentMedia.Contains("_P00036_"))
        ' Recording the position and waiting for it to grow shows the clip is playing, not just
        ' loaded.
        Dim frame = player.Position
        WaitFor(Function() player.Position > frame)
        Assert.Contains("_P00036_", player.CurrentMedia)
        Assert.True(player.Position > frame)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub CreatePlaylistAnswersWithEachPlaysResultAndLoadsThePlays()
        Dim main = StartMainWindow("createplaylist")
        gSqlConnsAppConfig("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
        ' Ticks make the name new on each run, so the Single lookup below cannot match a playlist
        ' left from an earlier run.
        Dim name = "Listener " & Now.Ticks
        Dim reply = Send("<ContentType value=""CreatePlaylist""><PlaylistName value=""" & name & """ /><League value=""NFL""><Plays>" &
                         "<Play Gamekey=""58001"" PlayId=""51"" /><Play Gamekey=""58001"" PlayId=""75"" /></Plays></League></ContentType>")
        ' The reply has one entry per play, in the order sent, each ending in a semicolon.
        Assert.Equal("Gamekey: 58001 PlayID: 51 Status: SUCCESS;Gamekey: 58001 PlayID: 75 Status: SUCCESS;", reply)
        Dim list As ListView = main.Controls.Find("rlvwPlayList", True).Single().Controls.OfType(Of ListView).Single()
        Assert.Equal(2, list.Items.Count)
        Dim myPlaylists As JalnoTra.MediaPlayList = gMPLManager.Root.MediaItems.Cast(Of JalnoTra.MediaItem).Single(Function(m) m.Name = "My Playlists")
        Dim created As JalnoTra.MediaPlayList = myPlaylists.MediaItems.Cast(Of JalnoTra.MediaItem).Single(Function(m) m.Name = name)
        Assert.Equal(4, created.MediaItems.Count)
        ' The created playlist is removed so the shared "My Playlists" does not grow from run to
        ' run.
        myPlaylists.MediaItems.Remove(created, False)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SearchLoadsThePlaysItsValuesMatch()
        Dim main = StartMainWindow("search")
        ' The search asks for 2026 regular season, week 15, second down with 4 to 6 yards to go.
        Assert.Equal("OK", Send("<ContentType value=""Search""><Season value=""2026"" /><SeasonType value=""REG"" /><Week value=""15"" />" &
                                "<Down value=""2"" /><YardsToGo_From value=""4"" /><YardsToGo_To value=""6"" /></ContentType>"))
        Dim list As ListView = main.Controls.Find("rlvwPlayList", True).Single().Controls.OfType(Of ListView).Single()
        Assert.Equal(2, list.Items.Count)
        ' The P00075 clip is expected to play from the matched plays.
        WaitFor(Function() main.ucPlaySelector.MediaPlayer.CurrentMedia.Contains("_P00075_"))
        Assert.Contains("_P00075_", main.ucPlaySelector.MediaPlayer.CurrentMedia)
        main.Dispose()
    End Sub

End Class
