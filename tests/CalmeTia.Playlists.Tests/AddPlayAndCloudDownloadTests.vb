Imports System.IO
Imports System.Reflection
Imports CalmeTia
Imports CalmeTia.MediaOrganizerService
Imports JalnoTra
Imports Xunit

' Needs the SQL Server and HTTP stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh
' More of PlaylistTests (its main window, playlists window and dialog answerer): adding plays, downloading cloud playlists.
Partial Public Class PlaylistTests

    <Fact>
    Public Sub AddingOnePlayPutsItsClipInThePickedPlaylist()
        Dim target = NewPlaylist("One play " & Now.Ticks)
        Dim play As New CalmeTia.Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51, .VideoClips = New VideoClips()}
        Dim clip As New CalmeTia.VideoClip
        GetType(CalmeTia.VideoClip).GetField("Source", Any).SetValue(clip, "Sideline")
        GetType(CalmeTia.VideoClip).GetField("MarkOut", Any).SetValue(clip, 300L)
        GetType(CalmeTia.VideoClip).GetField("RelativePath", Any).SetValue(clip, "NFL\2026\Reg\15\Hawks vs Bears\G58001_P00051_0003_000_04500.mpg")
        play.VideoClips.Add(clip)
        ' The play selector in a window of its own, shown, so that its list keeps a selection.
        Dim selectorType = GetType(frmMain).Assembly.GetType("CalmeTia.UserControls.PlaySelectorControl")
        Dim selector As Control = Activator.CreateInstance(selectorType, True)
        CallMember(selector, "Init", Activator.CreateInstance(selectorType.GetMethod("Init", Any).GetParameters()(0).ParameterType.GetElementType()), Nothing, Nothing,
                   Activator.CreateInstance(GetType(frmMain).Assembly.GetType("CalmeTia.Models.Notifier"), True))
        Using host As New Form()
            host.Controls.Add(selector)
            host.Show()
            CallMember(selector, "LoadPlayList", New List(Of CalmeTia.Play) From {play}, False)
            Dim shown = WithDialogs(Sub() CallMember(selector, "mnuAddToPlaylist_Click", selector, EventArgs.Empty),
                                    look:=Sub(dialog) If TypeOf dialog Is frmAddToPlaylist Then dialog.GetType().GetField("mTargetNode", Any).SetValue(dialog, New Telerik.WinControls.UI.RadTreeNode With {.Tag = target}))
            target.MediaItems.Refresh()
            Dim added = target.MediaItems.Cast(Of JalnoTra.Play).ToList()
            Assert.True(added.Count = 1, String.Join("; ", shown))
            Assert.Equal(51, added(0).PlayID)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadingACloudPlaylistQueuesItsClipsAndFetchesThemFromTheStore()
        NewPlaylist("Cloud target " & Now.Ticks)
        ' Downloads are filed under the user's "My Playlists".
        Dim root = CType(Member(CalmeTiaGlobal, "gMPLManager"), MediaPlayListManager).Root
        If Not root.MediaItems.Cast(Of MediaItem).Any(Function(m) m.Name = "My Playlists") Then NewPlaylist("My Playlists")
        Dim cloudPath = Path.Combine(Path.GetTempPath(), "CalmeTia.Playlists.Tests", "Cloud" & Now.Ticks)
        CalmeTiaGlobal.GetField("gCloudVideoDownloadPath", Any).SetValue(Nothing, cloudPath)
        CType(Member(CalmeTiaGlobal, "gCloudMediaBaseURLCollection"), ArrayList).Add("http://127.0.0.1:8089/cloud/media/")

        ' A cloud playlist as the service lists it, with one play; the client is connected.
        form.GetType().GetField("client", Any).SetValue(form, Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MediaOrganizerServiceClient)))
        Dim tree As Telerik.WinControls.UI.RadTreeView = Member(form, "trvPlayLists")
        If Member(form, "oNodeCloudRoot") Is Nothing Then form.GetType().GetField("oNodeCloudRoot", Any).SetValue(form, tree.Nodes.Add("Cloud Playlists"))
        Dim cloudRoot As Telerik.WinControls.UI.RadTreeNode = Member(form, "oNodeCloudRoot")
        Dim node As New Telerik.WinControls.UI.RadTreeNode With {.Text = "Cloud " & Now.Ticks,
            .Tag = New WSMediaItem With {.Name = "Cloud", .MediaTypeID = 1, .MediaItems = New WSMediaItems With {.MediaItems = {}}}}
        cloudRoot.Nodes.Add(node)
        tree.SelectedNode = node
        Dim item As New ListViewItem
        item.SubItems.Add("1")
        item.Tag = New WSMediaItem With {.Name = "Play 51", .MediaTypeID = 3, .GameKey = 58001, .PlayID = 51, .VideoSource = MediaOrganizerService.VideoSource.Sideline, .MarkOut = 300,
            .League = New WSLeague With {.LeagueName = "NFL"}, .UserAnnotations = New WSUserAnnotations With {.Annotations = {}},
            .RelativePath = "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500"}
        CType(Member(form, "lvwCloudMediaItems"), ListView).Items.Add(item)

        Dim shown = WithDialogs(Sub() CallMember(form, "btnCloudDownloadPlaylist_Click", form, EventArgs.Empty))

        Dim queued As ListView = Member(Member(form, "mFrmDownloadManager"), "ListViewEx")
        Assert.True(queued.Items.Count = 1, String.Join("; ", shown))
        Dim file = Path.Combine(cloudPath, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500.mpg")
        Dim until = Now.AddSeconds(20)
        While Not IO.File.Exists(file) AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Dim sample = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../014_CalmeTia/sample/Media/NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500.mpg"))
        Assert.Equal(IO.File.ReadAllBytes(sample), IO.File.ReadAllBytes(file))
    End Sub

End Class
