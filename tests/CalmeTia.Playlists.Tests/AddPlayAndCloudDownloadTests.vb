Imports System.IO
Imports System.Reflection
Imports CalmeTia
Imports JalnoTra
Imports Xunit

' Needs the SQL Server, HTTP and MediaOrganizerService stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh; bash stubs/MediaOrganizerService/start.sh
' More of PlaylistTests (its main window, playlists window and dialog answerer): adding plays, downloading cloud playlists.
Partial Public Class PlaylistTests

    ''' <summary>
    ''' Builds a play with one clip in memory, runs the play selector's add-to-playlist menu
    ''' handler, and checks that the picked playlist then holds exactly that play.
    ''' </summary>
    <Fact>
    Public Sub AddingOnePlayPutsItsClipInThePickedPlaylist()
        Dim target = NewPlaylist("One play " & Now.Ticks)
        Dim play As New CalmeTia.Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51, .VideoClips = New VideoClips()}
        Dim clip As New CalmeTia.VideoClip
        ' The clip's fields are filled by reflection rather than by assignment; the file name in
        ' the relative path carries the same game key 58001 and play id 51 as the play.
        GetType(CalmeTia.VideoClip).GetField("Source", Any).SetValue(clip, "Sideline")
        GetType(CalmeTia.VideoClip).GetField("MarkOut", Any).SetValue(clip, 300L)
        GetType(CalmeTia.VideoClip).GetField("RelativePath", Any).SetValue(clip, "NFL\2026\Reg\15\Hawks vs Bears\G58001_P00051_0003_000_04500.mpg")
        play.VideoClips.Add(clip)
        ' The play selector in a window of its own, shown, so that its list keeps a selection.
        Dim selectorType = GetType(frmMain).Assembly.GetType("CalmeTia.UserControls.PlaySelectorControl")
        ' The control type is looked up by name in the application's assembly, and the True
        ' argument lets Activator use a non-public constructor.
        Dim selector As Control = Activator.CreateInstance(selectorType, True)
        ' Init's first argument is created from the element type of its first parameter, so that
        ' parameter must be an array or by-ref type; the Notifier passed last is created the same
        ' way.
        CallMember(selector, "Init", Activator.CreateInstance(selectorType.GetMethod("Init", Any).GetParameters()(0).ParameterType.GetElementType()), Nothing, Nothing,
                   Activator.CreateInstance(GetType(frmMain).Assembly.GetType("CalmeTia.Models.Notifier"), True))
        Using host As New Form()
            host.Controls.Add(selector)
            host.Show()
            CallMember(selector, "LoadPlayList", New List(Of CalmeTia.Play) From {play}, False)
            ' The look callback gives the add-to-playlist dialog a target node tagged with the new
            ' playlist by writing its mTargetNode field directly, so no tree pick is needed; the
            ' returned strings become the failure message.
            Dim shown = WithDialogs(Sub() CallMember(selector, "mnuAddToPlaylist_Click", selector, EventArgs.Empty),
                                    look:=Sub(dialog) If TypeOf dialog Is frmAddToPlaylist Then dialog.GetType().GetField("mTargetNode", Any).SetValue(dialog, New Telerik.WinControls.UI.RadTreeNode With {.Tag = target}))
            target.MediaItems.Refresh()
            Dim added = target.MediaItems.Cast(Of JalnoTra.Play).ToList()
            Assert.True(added.Count = 1, String.Join("; ", shown))
            Assert.Equal(51, added(0).PlayID)
        End Using
    End Sub

    ''' <summary>
    ''' Three shared globals are set by reflection: cloud on, the service address on port 8735, and
    ''' a new download folder named by the current ticks, so a file from an earlier run cannot end
    ''' the wait for the clip.
    ''' </summary>
    <Fact>
    Public Sub DownloadingACloudPlaylistQueuesItsClipsAndFetchesThemFromTheStore()
        ' Preferences: cloud playlists on, at the service stand-in, with a working path of the test's own.
        CalmeTiaGlobal.GetField("gCloudEnabled", Any).SetValue(Nothing, True)
        CalmeTiaGlobal.GetField("gCloudServiceURL", Any).SetValue(Nothing, "net.tcp://127.0.0.1:8735/MediaOrganizerService.svc")
        Dim cloudPath = Path.Combine(Path.GetTempPath(), "CalmeTia.Playlists.Tests", "Cloud" & Now.Ticks)
        CalmeTiaGlobal.GetField("gCloudVideoDownloadPath", Any).SetValue(Nothing, cloudPath)
        OpenWindows()
        Dim tree As Telerik.WinControls.UI.RadTreeView = Member(form, "trvPlayLists")
        ' True once the cloud root's text no longer ends in "(Connecting...)"; it is polled before
        ' and after InitCloudPlaylists so the test does not race a connection already under way.
        Dim connected = Function() Not CType(Member(form, "oNodeCloudRoot"), Telerik.WinControls.UI.RadTreeNode).Text.EndsWith("(Connecting...)")
        Dim node As Telerik.WinControls.UI.RadTreeNode = Nothing
        ' Signed in as root (any password), with no error, once the window's own connection, if any, has ended.
        Dim dialogs = WithDialogs(Sub()
                                      WaitFor(connected)
                                      CallMember(form, "InitCloudPlaylists", True)
                                      WaitFor(connected)
                                      ' The last child named "Hawks vs Bears" is kept, or Nothing
                                      ' if none is listed, which fails the assertion below.
                                      node = CType(Member(form, "oNodeCloudRoot"), Telerik.WinControls.UI.RadTreeNode).Nodes.Cast(Of Telerik.WinControls.UI.RadTreeNode).LastOrDefault(Function(n) n.Text = "Hawks vs Bears")
                                  End Sub,
                                  look:=Sub(dialog)
                                            ' Only the credential dialog is answered, with root
                                            ' and any, then OK; any other dialog that appears
                                            ' makes the All check fail, while no dialogs at all
                                            ' still passes it.
                                            If TypeOf dialog IsNot frmCloudCredentialDiscovery Then Return
                                            CType(Member(dialog, "txtUsername"), Control).Text = "root"
                                            CType(Member(dialog, "txtPassword"), Control).Text = "any"
                                            CType(Member(dialog, "btnOK"), Button).PerformClick()
                                        End Sub)
        Assert.True(node IsNot Nothing AndAlso dialogs.All(Function(d) d.StartsWith("frmCloudCredentialDiscovery")), String.Join("; ", dialogs))

        ' The expected clip path under the download folder mirrors the league, season, type, week
        ' and game folders of the sample media.
        Dim file = Path.Combine(cloudPath, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00075_0003_000_04500.mpg")
        ' Yes on "Would you like to load the downloaded Playlist?"
        dialogs = WithDialogs(Sub()
                                  tree.SelectedNode = node
                                  CallMember(form, "btnCloudDownloadPlaylist_Click", form, EventArgs.Empty)
                                  ' The wait ends only when the clip file exists and the selected
                                  ' node's tag has become a MediaPlayList, that is, once the
                                  ' downloaded playlist is loaded and selected.
                                  WaitFor(Function() IO.File.Exists(file) AndAlso TypeOf tree.SelectedNode.Tag Is MediaPlayList)
                              End Sub,
                              look:=Sub(dialog) If dialog.Text = "Cloud Download Manager" Then dialog.DialogResult = DialogResult.Yes)
        Dim downloaded = TryCast(tree.SelectedNode.Tag, MediaPlayList)
        Assert.True(downloaded IsNot Nothing, String.Join("; ", dialogs))
        created.Add(downloaded)
        Assert.Equal({"My Playlists", "Hawks vs Bears"}, {downloaded.ParentObject.Name, downloaded.Name})
        ' The sample clip is found five levels above the test binaries; byte equality shows the
        ' downloaded file matches the sample exactly.
        Dim sample = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../CalmeTia/sample/Media/NFL/2026/Reg/15/Hawks vs Bears/G58001_P00075_0003_000_04500.mpg"))
        Assert.Equal(IO.File.ReadAllBytes(sample), IO.File.ReadAllBytes(file))
        ' The main window's play list, reached through ucPlaySelector and then ucPlayList.
        Dim plays = CType(Member(Member(Member(main, "ucPlaySelector"), "ucPlayList"), "Plays"), IEnumerable(Of CalmeTia.Play))
        ' Both plays are filed in it before the prompt loads it into the main window.
        downloaded.MediaItems.Refresh()
        ' Plays 51 and 75 must both be in the stored playlist and in the main window's list, in
        ' that order.
        Assert.Equal({"Play 51|51", "Play 75|75"}, Items(downloaded))
        Assert.Equal({51, 75}, plays.Select(Function(p) p.PlayId))
    End Sub

End Class
