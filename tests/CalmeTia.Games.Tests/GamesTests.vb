Imports System.IO
Imports System.Net
Imports CalmeTia
Imports CalmeTia.CalmeTiaAnywhere
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The API tests need the HTTP stand-in: bash stubs/HttpStandIn/start.sh
Public Class GamesTests

    ''' <summary>
    ''' Five levels up from the test's output folder to CalmeTia/sample/Media; GetFullPath resolves
    ''' the ".." parts so paths built from it compare as plain absolute paths.
    ''' </summary>
    Private Shared ReadOnly SampleMedia As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../../CalmeTia/sample/Media"))

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the API's service and
    ''' season URLs pointed at the local HTTP server; the assembly attribute above runs tests one at
    ''' a time because they share these and other globals.
    ''' </summary>
    Sub New()
        API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        API.SeasonUrl = "http://127.0.0.1:8089/anywhere/currentweek.xml"
    End Sub

    <Fact>
    Public Sub GameFilesOfBothVersionsGiveTheGameAndItsPlays()
        Dim v3 = Models.GameHelpers.LoadGameFromFile(Path.Combine(SampleMedia, "NFL/2026/Reg/15/Hawks vs Bears/G58001_20261213_v3.xml"))
        ' The description joins the season's last two digits, the season type, the week and the
        ' visiting and home club codes: 2026, Reg, week 15 gives "26-Reg-15 LKB@RVH".
        Assert.Equal("26-Reg-15 LKB@RVH", v3.GameDescription)
        Assert.Equal(9, v3.Plays.Count)
        ' The plays keep the file's order, starting with plays 36 and 51.
        Assert.Equal({36, 51}, v3.Plays.Take(2).Select(Function(p) p.PlayId).ToArray())
        Assert.StartsWith("(14:56) 22-T.Marsh", v3.Plays(1).PlayDescription)

        ' The older v2 layout loads through the same call.
        Dim v2 = Models.GameHelpers.LoadGameFromFile(Path.Combine(SampleMedia, "NFL/2026/Reg/14/Gulls vs Hawks/G57990_20261206_v2.xml"))
        Assert.Equal(57990, v2.GameKey)
        Assert.NotEmpty(v2.Plays)
    End Sub

    <Fact>
    Public Sub GameFileWithoutAGameDateStillLoads()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "NoGameDate")
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "G58001_20261213_v3.xml")
        ' Only the GameDate attribute is removed; the copy keeps the sample's file name and
        ' everything else.
        IO.File.WriteAllText(file, IO.File.ReadAllText(Path.Combine(SampleMedia, "NFL/2026/Reg/15/Hawks vs Bears/G58001_20261213_v3.xml")).Replace(" GameDate=""2026-12-13""", ""))
        Dim game = Models.GameHelpers.LoadGameFromFile(file)
        ' Key and play count match the untouched v3 sample above.
        Assert.Equal(58001, game.GameKey)
        Assert.Equal(9, game.Plays.Count)
    End Sub

    <Fact>
    Public Sub MediaWithoutAWeekPathIsNotFoundBesideTheVideoPath()
        ' A file of the same name in the folder above the video path is not the media.
        Dim root As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "Locator")
        ' The video path is the Media folder, and the file is written one level above it, beside
        ' that folder.
        Directory.CreateDirectory(Path.Combine(root, "Media"))
        IO.File.WriteAllText(Path.Combine(root, "G57990_Broadcast.mpg"), "")
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(Path.Combine(root, "Media"), [Global].VideoPathState.Connected))
        ' The item's recorded path points into a Moved folder that does not exist.
        Dim item As New LocatorMediaItem("1", "G57990_Broadcast", Path.Combine(root, "Moved", "G57990_Broadcast"))
        item.LocateMedia()
        Assert.False(item.MediaExists)
        ' A failed locate leaves RelativePath as the item was given it.
        Assert.Equal(Path.Combine(root, "Moved", "G57990_Broadcast"), item.RelativePath)
    End Sub

    <Fact>
    Public Sub VideoFinderFindsEachAngleOfAPlayInItsGameFolder()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        Dim play As New Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51, .Season = "2026", .SeasonType = "Reg", .Week = "15",
                                   .HomeClubName = "Hawks", .VisitClubName = "Bears", .VideoClips = New VideoClips()}
        Dim finder As New VideoFinder() With {.findVideoForSearch = True}
        finder.FindVideoForPlay(play)
        Assert.True(play.IsVideoFound)
        ' Clips whose FullPath stayed empty are left out; the two found are angles 0003 and 0004
        ' of play 51 in the game's folder.
        Assert.Equal({"G58001_P00051_0003_000_04500.mpg", "G58001_P00051_0004_000_04500.mpg"},
                     play.VideoClips.Cast(Of VideoClip).Where(Function(c) c.FullPath <> "").Select(Function(c) Path.GetFileName(c.FullPath)).ToArray())
    End Sub

    <Fact>
    Public Sub AnAbortedFindFreesTheXmlDownloadPollForTheNextPlay()
        ' A new command aborts the find while the finder polls for a game XML still downloading.
        Dim finder As New VideoFinder() With {.abortFindVideo = True}
        finder.mXMLDownloadPlay = New Play With {.League = "NFL", .Gamekey = 58002, .Season = "2026", .SeasonType = "Reg", .Week = "16",
                                                 .HomeClubName = "Hawks", .VisitClubName = "Gulls"}
        ' Called as a timer tick would call it, with no sender; seeing the abort, it clears
        ' mXMLDownloadPlay so the next play's find can start its own poll.
        finder.CheckIfXMLDownloaded(Nothing, EventArgs.Empty)
        Assert.Null(finder.mXMLDownloadPlay)
    End Sub

    <Fact>
    Public Sub ApiListRepliesParseIntoTheirModels()
        ' Each call reads its reply from the local HTTP server set in the constructor.
        Assert.Equal(4, API.GetClubs("NFL").Count)
        Assert.Equal({58001}, API.GetGames("NFL", "2026", 2).Select(Function(g) g.Gamekey).ToArray())
        Dim play = API.GetPlays("NFL", "58001", "51").Single()
        ' The play's fields come back as strings, compared together in one array.
        Assert.Equal({"Reg", "1", "10", "RVH 25"}, {play.Season_Type, play.Down, play.YardsToGo, play.YardLine})
        ' Comma-separated game keys and play ids ask for several games' plays in one call; here
        ' they return two plays.
        Assert.Equal(2, API.GetPlaysMultipleGames("NFL", "58001,57990", "51,44").Count)
        Assert.Equal("00-0040002", API.GetPlayers("NFL", "", "Marsh").Single().gsisPlayer_id)
        Dim roster = API.GetGameRoster("NFL", "58001", "51").Single()
        Assert.Equal("LKB", roster.VisitClubCode)
        Assert.Contains(roster.RosterPlayer, Function(p) p.Name = "T.Marsh")
    End Sub

    <Fact>
    Public Sub ApiArrayRepliesAndTheCurrentWeekParse()
        ' Array replies keep the server's order, newest season first.
        Assert.Equal({"2026", "2025"}, API.GetSeasons("NFL").ToArray())
        Assert.Equal({"14", "15"}, API.GetWeeks("NFL", "2026", "Reg").ToArray())
        Dim week = API.GetCurrentWeek()
        ' The current week comes from SeasonUrl, not ServiceURL, and its season type arrives as
        ' "REG" rather than "Reg".
        Assert.Equal({"2026", "REG", "15"}, {week.Season.ToString(), week.SeasonType, week.Week})
    End Sub

    <Fact>
    Public Sub ListenerHandsTheMessageXmlToItsProcessorAndAnswersWithItsReply()
        Dim message = "<ContentType value=""GSIS Plays""><League value=""NFL""><Plays><Play Gamekey=""58001"" PlayId=""36"" /></Plays></League></ContentType>"
        Dim received As String = Nothing
        ' Set before the listener is built; the requests below go to that same port.
        gHTTPListenerPort = 8347
        ' The processor records what the listener passes it and returns "OK", which the listener
        ' should send back as the HTTP reply.
        Dim listener As New httpListener(Function(data)
                                             received = data
                                             Return "OK"
                                         End Function)
        Try
            Dim reply As String = Nothing
            ' The listener may not be accepting yet, so the request is retried up to 50 times 100
            ' ms apart, about five seconds; if every try fails, reply stays Nothing and the first
            ' assert fails.
            For attempt = 1 To 50
                Try
                    ' Sent the way SplashScreen1 passes its command line on to a running instance.
                    reply = New WebClient().DownloadString("http://127.0.0.1:8347/CalmeTia/MessageXML?" & System.Web.HttpUtility.UrlEncode(message))
                    Exit For
                Catch ex As WebException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Assert.Equal("OK", reply)
            ' The message went out URL-encoded in the query, so equality here shows the listener
            ' decoded it back unchanged.
            Assert.Equal(message, received)
        Finally
            ' Stopped in Finally so the port is released even when an assert fails.
            listener.StopListener()
        End Try
    End Sub

    <Fact>
    Public Sub ExploreListsTheVideoPathFoldersAndAGameFoldersPlays()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        Dim notifier As New Models.Notifier()
        ' Built with an empty download queue and a fresh notifier.
        Using explore As New frmExplore(New SynchronizedCollection(Of CloudDownloadService.S3Request), Nothing, Nothing, notifier)
            Dim gamePlays As List(Of Play) = Nothing
            ' The handler keeps the play list the form hands over when a game folder is chosen.
            AddHandler explore.ExplorerGameSelected, Sub(sender, plays) gamePlays = plays
            ' The tree is checked only after Show, once the form is loaded.
            explore.Show()
            ' Only the first word of each root node's text is compared, so anything after a space
            ' is ignored.
            Assert.Equal({"NFL", "Clips"}, explore.trvExplore.Nodes.Cast(Of Windows.Forms.TreeNode).Select(Function(n) n.Text.Split(" "c)(0)).ToArray())
            Dim node = explore.trvExplore.Nodes(0)
            ' Each level is expanded before its children are searched, and Single fails the test
            ' if no child, or more than one, starts with the folder name.
            For Each folder In {"2026", "Reg", "15", "Hawks vs Bears"}
                node.Expand()
                node = node.Nodes.Cast(Of Windows.Forms.TreeNode).Single(Function(n) n.Text.StartsWith(folder))
            Next
            ' Selecting the game folder fills lvwPlays and raises ExplorerGameSelected, both with
            ' the nine plays of the sample v3 game.
            explore.trvExplore.SelectedNode = node
            Assert.Equal(9, explore.lvwPlays.Items.Count)
            ' The game goes to the play selector, where Play finds the chosen play.
            Assert.Equal(9, gamePlays.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExploreSelectsTheLastFolderAgainInTheDetailedView()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        Using explore As New frmExplore(New SynchronizedCollection(Of CloudDownloadService.S3Request), Nothing, Nothing, New Models.Notifier())
            explore.Show()
            ' Mono's Clear would move a selection to the next root folder and keep that one instead.
            explore.trvExplore.SelectedNode = Nothing
            ' The folder is stored relative to the video path with backslashes, whatever the
            ' platform.
            gLastExploreTabFolder = "NFL\2026\Reg\15\Hawks vs Bears"
            ' Switching to the detailed view is what reselects gLastExploreTabFolder; nothing else
            ' selects a node in between.
            explore.rtbViewExplore.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
            Try
                ' The selected node's Tag is the folder path, so its last part names the game
                ' folder.
                Assert.Equal("Hawks vs Bears", Path.GetFileName(CStr(explore.trvExplore.SelectedNode?.Tag)))
                Assert.Equal(9, explore.lvwPlays.Items.Count)
            Finally
                explore.rtbViewExplore.ToggleState = Telerik.WinControls.Enumerations.ToggleState.Off
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SelectGameOffersTheWeeksGameFromTheFoldersAndATeamsGamesFromTheApi()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        Dim selected As GameSelectedEventArgs = Nothing
        Dim selectGame As New frmSelectGame(New Models.Notifier())
        AddHandler selectGame.GameSelected, Sub(sender, e) selected = e
        selectGame.Show()
        selectGame.Init(New List(Of String) From {"NFL"}, "", "", "")
        selectGame.rcboLeague.SelectedIndex = 0
        ' The current week (2026 REG 15) is chosen, and its game comes from its game file.
        Assert.Equal("15", selectGame.rcboWeek.Text)
        selectGame.rlvwGames.SelectedIndex = 0
        ' btnApply_Click is private, so it is called through reflection; it raises GameSelected,
        ' caught above into selected.
        GetType(frmSelectGame).GetMethod("btnApply_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(selectGame, {Nothing, EventArgs.Empty})
        Assert.EndsWith("G58001_20261213_v3.xml", selected.GameFile)

        ' A team lists the season's games of that club from the API, the other week's too.
        selectGame.rcboTeams.SelectedIndex = selectGame.rcboTeams.FindStringExact("Riverton Hawks")
        Assert.Equal(2, selectGame.rlvwGames.Items.Count)
        ' The form is disposed by hand here, as it is not held in a Using block.
        selectGame.Dispose()
    End Sub

    <Fact>
    Public Sub PickingAPlayInTheListMakesItTheCurrentPlay()
        Dim plays = PlaysOf(36, 51)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            selector.LoadPlayList(plays, False)
            selector.ucPlayList.GotoPlay(1)
            ' Same instance: GotoPlay makes the list's own play object current, not a copy.
            Assert.Same(plays(1), selector._currentPlay)
        End Using
    End Sub

    <Fact>
    Public Sub APlayNoLongerSelectedLosesTheSelectedColour()
        Dim plays = PlaysOf(36, 51)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            selector.LoadPlayList(plays, False)
            selector.ucPlayList.GotoPlay(1)
            ' Reaches the ListView inside rlvwPlayList; row 0 was current at load and is no longer
            ' selected after GotoPlay(1).
            Dim row = selector.ucPlayList.Controls.Find("rlvwPlayList", True).Single().Controls.OfType(Of Windows.Forms.ListView).Single().Items(0)
            Assert.NotEqual(selector.ucPlayList.SelectedItemBackColor, row.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub APlayChosenFromCodeIsSelectedInAGamesListPastThePregameEntry()
        ' Play 0 is the pregame entry, so the list shows plays 36 and 51.
        Dim game As New Models.Game With {.GameKey = 58001, .Plays = PlaysOf(0, 36, 51)}
        Using host As New Windows.Forms.Form(), list As New UserControls.PlayListControl()
            host.Controls.Add(list)
            host.Show()
            list.ShowPlayList(game)
            ' Setting PlayId picks the play by id, not by row index, so the hidden pregame entry
            ' cannot shift it.
            list.PlayId = 36
            Assert.Equal({36}, list.SelectedPlays.Select(Function(p) p.PlayId).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AGamesListStartsOnTheFirstPlayShownPastThePregameEntry()
        ' Explore hands over every play of the game file, its pregame entry too, which the list does not show.
        Dim plays = PlaysOf(0, 36, 51)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            selector.LoadPlayList(plays, False)
            ' The list's first shown play is plays(1); plays(0), the pregame entry, is skipped.
            Assert.Same(plays(1), selector._currentPlay)
        End Using
    End Sub

    <Fact>
    Public Sub ALoopedVideoFileRestartsAtItsEndInsteadOfMovingOnToTheListsNextClip()
        Dim gameFolder = Path.Combine(SampleMedia, "NFL/2026/Reg/15/Hawks vs Bears")
        Dim clips As New VideoClips()
        For Each angle In {"0003", "0004"}
            ' Angle 0003 is the sideline clip and 0004 the endzone clip of play 51.
            clips.Add(New VideoClip With {.Source = If(angle = "0003", "CoachSideline", "CoachEndzone"),
                                          .FullPath = Path.Combine(gameFolder, "G58001_P00051_" & angle & "_000_04500.mpg")})
        Next
        Dim plays As New List(Of Play) From {New Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51, .VideoClips = clips}}
        Dim file = Path.Combine(SampleMedia, "Clips/Sample clip.mpg")
        ' gActions is shared across tests, so the Play action is added only when no earlier run
        ' registered it.
        If gGetAction("Play") Is Nothing Then gActions.Add(New Action("Play", "VideoPlay", 1))
        Using host As New Windows.Forms.Form()
            ' The selector gets a PresentationMode built on its own player.
            Dim selector = ShowSelector(host, True)
            selector.LoadPlayList(plays, False)
            ' The external file is not among the play's clips, so the clip index below is whatever
            ' the list had before.
            selector.PlayExternalVideoFile(file)
            Dim clipIndex = selector.currentVideoClipIndex
            ' Loop playback is a global, turned on only around the handler call and reset in
            ' Finally so later tests see it off.
            gLoopPlayback = True
            Try
                ' The media-at-end handler is private and is invoked directly, as the player would
                ' raise it at the end of the file.
                GetType(UserControls.PlaySelectorControl).GetMethod("CalroMex_MediaAtEnd", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(selector, {Nothing, EventArgs.Empty})
            Finally
                gLoopPlayback = False
            End Try
            Assert.Equal(file, selector.CalroMex.CurrentMedia)
            ' The clip index stays put: the list did not move on to its next clip.
            Assert.Equal(clipIndex, selector.currentVideoClipIndex)
        End Using
    End Sub

    <Fact>
    Public Sub InjuryTagsOfARecordingWithNoGameLoadIntoThePlaySelector()
        Dim recording As New RecordingsClass.Recording With {.CallLetters = "KRVH", .StartDateTime = "12/13/2026 13:00:00", .Duration = 18000, .FrameRate = 29.97,
                                                              .DVR_Path = Path.Combine(SampleMedia, "../DVR"),
                                                              .Tags = New List(Of TagsClass.Tag) From {New TagsClass.Tag With {.ID = 1, .Name = "Knee, 22-T.Marsh", .MarkIn = 3600}}}
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            ' Each tag becomes a play whose description is the tag's name and whose first clip
            ' starts at the tag's MarkIn.
            selector.LoadInjuryTags(recording)
            Assert.Equal({"Knee, 22-T.Marsh"}, selector.ucPlayList.Plays.Select(Function(p) p.PlayDescription).ToArray())
            Assert.Equal(3600, selector.ucPlayList.Plays(0).VideoClips(0).MarkIn)
        End Using
    End Sub

    <Fact>
    Public Sub DvrRecordingsPlayByPlayLoadsIntoThePlaySelector()
        ' A copy, since opening the catalogue rewrites it; the play-by-play's zone is found through TZDIR on Linux.
        Dim dvr As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "DVR")
        ' Cleared first because File.Copy below throws when its target already exists from an
        ' earlier run.
        If Directory.Exists(dvr) Then Directory.Delete(dvr, True)
        For Each file In Directory.GetFiles(Path.Combine(SampleMedia, "../DVR"), "*", SearchOption.AllDirectories)
            ' Keeps the part after the first "DVR" and its separator, four characters:
            ' ".../sample/DVR/Recordings.xml" becomes "Recordings.xml" under the copy.
            Dim target = Path.Combine(dvr, file.Substring(file.IndexOf("DVR") + 4))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The zone file is copied under the name "Eastern Standard Time" and TZDIR points at
            ' the copy, so that name resolves to the New York zone.
            IO.File.Copy("/usr/share/zoneinfo/America/New_York", Path.Combine(dvr, "Eastern Standard Time"))
            Environment.SetEnvironmentVariable("TZDIR", dvr)
        End If
        Using wizard As New frmLoadVisionDVRWizard(), host As New Windows.Forms.Form()
            wizard.Show()
            wizard.txtRecordingsPath.Text = Path.Combine(dvr, "Recordings.xml")
            ' Three Next clicks step through the wizard to its end, which closes it with OK.
            For i = 1 To 3
                wizard.btnNext.PerformClick()
            Next
            Assert.Equal(Windows.Forms.DialogResult.OK, wizard.DialogResult)
            Assert.True(wizard.radPlayByPlay.Checked)
            Dim selector = ShowSelector(host)
            ' mSelectedRecording is the recording the wizard ended on.
            selector.LoadDVRPlays(wizard.mSelectedRecording)
            ' The GAME marker makes no play; each play's clip runs from its snap to the next one's.
            Assert.Equal({36, 51, 75}, selector.ucPlayList.Plays.Select(Function(p) p.PlayId).ToArray())
            Dim clip As VideoClip = selector.ucPlayList.Plays(1).VideoClips(0)
            Assert.EndsWith("130000_KRVH.mpg", clip.FullPath)
            Assert.True(IO.File.Exists(clip.FullPath))
            ' And evaluates both sides; each clip ends one frame before the next play's clip
            ' begins.
            Assert.True(clip.MarkIn > 0 And clip.MarkOut = selector.ucPlayList.Plays(2).VideoClips(0).MarkIn - 1)
        End Using
    End Sub

    <Fact>
    Public Sub ClearingThePlaysEmptiesTheList()
        Dim plays = PlaysOf(36, 51)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            selector.LoadPlayList(plays, False)
            selector.ClearPlays()
            Assert.Equal(0, selector.ucPlayList.FilteredPlayCount)
        End Using
    End Sub

    <Fact>
    Public Sub AFullGameDownloadPollsForTheGameFileStillDownloading()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        ' The game file as Select Game finds it.
        Dim game = Models.GameHelpers.LoadGameFromFile(Models.GameHelpers.FindXmlFileForGame("NFL", "58001", "2026", "Reg", "15", "Hawks", "Bears"))
        Dim p = game.Plays(0)
        Dim cloud As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "FullGame")
        ' The game's cloud folder is there, its game file not yet.
        Directory.CreateDirectory(Path.Combine(cloud, "Cloud", p.League, CStr(p.Season), p.SeasonType, p.Week, p.HomeClubName & " vs " & p.VisitClubName))
        ' Points the cloud download path at the temp folder holding that empty game folder.
        gCloudVideoDownloadPath = cloud
        ' Private counter of polls for the game file, read through reflection.
        Dim polls = GetType(UserControls.PlaySelectorControl).GetField("mNumCheckIfXMLDownloadedDownloadGame", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            Try
                ' Asked for twice, as for a second game in one session: the game file is looked for
                ' once every two seconds.
                selector.LoadGame(game, "Home", True)
                selector.LoadGame(game, "Home", True)
                ' Waits up to five seconds, pumping messages so the Windows Forms timer can tick,
                ' until the first poll is counted.
                Dim until = Now.AddSeconds(5)
                While CShort(polls.GetValue(selector)) = 0 AndAlso Now < until
                    Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(50)
                End While
                ' A count of 1, not 2, when the wait ends shows the two LoadGame calls left a
                ' single poll running.
                Assert.Equal(1S, CShort(polls.GetValue(selector)))
            Finally
                ' The timer is stopped and download queues cleared in Finally so no poll or queued
                ' download carries into other tests.
                selector.mTimerXMLDownloadedDownloadGame.Stop()
                CloudDownloadService.CloudDownloadServiceAPI.ClearDownloadQueues()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub APlayNumberedOneKeepsItsIdWhenItsVideoIsMissing()
        ' With cloud video on, a play whose video is missing is queued for download by its own id.
        Dim play As New Play With {.League = "SYRITRA", .Gamekey = 58001, .PlayId = 1, .PlayDescription = "9-P.Quint kicks 65 yards", .VideoClips = New VideoClips()}
        ' The clip's file does not exist in the sample folder, so the video counts as missing.
        play.VideoClips.Add(New VideoClip With {.Source = "CoachSideline", .FullPath = Path.Combine(SampleMedia, "G58001_P00001_0003_000_04500.mpg")})
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            ' Set directly so ChangePlay(0) acts on this play.
            selector._currentPlay = play
            ' Cloud video is a global, on only for this call and reset in Finally.
            gCloudVideoEnabled = True
            Try
                selector.ChangePlay(0)
            Finally
                gCloudVideoEnabled = False
            End Try
            ' The id stays 1 after the missing video is queued.
            Assert.Equal(1, play.PlayId)
        End Using
    End Sub

    <Fact>
    Public Sub ADownloadFinishingWithNoPlayCurrentLeavesTheSelectorAsItWas()
        ' S3Request's constructor is non-public, so Activator is given NonPublic with a media link
        ' for play 36 and its key path.
        Dim request = CType(Activator.CreateInstance(GetType(CloudDownloadService.S3Request), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing,
                                                     {New CloudDownloadService.MediaLinkRequest With {.PlayID = 36}, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00036_0003_000_04500.mpg"}, Nothing), CloudDownloadService.S3Request)
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            ' No play was ever made current on this selector when the download finishes.
            selector.UpdateUIAfterDownload(request, CType(request.SourceLinkRequest, CloudDownloadService.MediaLinkRequest), 1)
            Assert.Null(selector._currentPlay)
        End Using
    End Sub

    <Fact>
    Public Sub AGameWithoutCamerasGetsItsScoreboardThumbnailAfterTheDefaultOnes()
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        Dim game = Models.GameHelpers.LoadGameFromFile(Models.GameHelpers.FindXmlFileForGame("NFL", "58001", "2026", "Reg", "15", "Hawks", "Bears"))
        ' An empty CameraSources leaves the game with no cameras of its own.
        game.Cameras = New Models.CameraSources()
        Using host As New Windows.Forms.Form()
            Dim selector = ShowSelector(host)
            selector.LoadGame(game, "Home", False)
            Dim scoreboard = selector.cameraAngleThumbs.GetCameraAngle(Models.CameraSourceId.Scoreboard).CameraSourceControl
            ' Every other thumbnail must end left of the scoreboard's left edge, so the scoreboard
            ' thumbnail comes after all of them.
            Assert.All(selector.cameraAngleThumbs.Cast(Of Models.CameraAngleThumbnail).Where(Function(t) t.CameraSourceControl IsNot scoreboard),
                       Sub(t) Assert.True(t.CameraSourceControl.Right < scoreboard.Left))
        End Using
    End Sub

    ' A play selector shown in host, as frmMain hosts it.
    ''' <summary>Plays of game 58001 with the given ids and no clips.</summary>
    Private Shared Function PlaysOf(ParamArray playIds As Integer()) As List(Of Play)
        ' Each play gets its own empty VideoClips, with League NFL and game 58001 as the other
        ' tests' sample game.
        Return playIds.Select(Function(playId) New Play With {.League = "NFL", .Gamekey = 58001, .PlayId = playId, .VideoClips = New VideoClips()}).ToList()
    End Function

    Private Shared Function ShowSelector(host As Windows.Forms.Form, Optional withPresentation As Boolean = False) As UserControls.PlaySelectorControl
        ' Init gets a fresh download queue each time; presentation mode is built on the selector's
        ' own player only when asked.
        Dim selector As New UserControls.PlaySelectorControl()
        selector.Init(New SynchronizedCollection(Of CloudDownloadService.S3Request), If(withPresentation, New PresentationMode(selector.CalroMex), Nothing), Nothing, New Models.Notifier())
        host.Controls.Add(selector)
        ' Shown so the selector and its child controls are created as they are on a form.
        host.Show()
        Return selector
    End Function

End Class
