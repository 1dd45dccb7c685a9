Imports System.IO
Imports System.Reflection
Imports CalmeTia
Imports CalmeTia.MediaOrganizerService
Imports JalnoTra
Imports Xunit

' Needs the SQL Server and HTTP stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh
' The main window and its playlists window are opened as frmMain opens them, for the user the schema seeds ("root").
Public Class AddPlayAndCloudDownloadTests
    Implements IDisposable

    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly CalmeTiaGlobal As Type = GetType(frmPlayLists).Assembly.GetType("CalmeTia.Global", True)
    Private Shared ReadOnly SampleMedia As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../014_CalmeTia/sample/Media"))
    Private Shared main As frmMain
    Private ReadOnly created As New List(Of MediaPlayList)
    Private shown As New List(Of String)
    ' Each modal dialog is handed to look, then closed with OK.
    Private look As System.Action(Of Form)
    Private ReadOnly answerer As Threading.Timer

    Public Sub New()
        answerer = New Threading.Timer(
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                    dialog.BeginInvoke(New Action(Of Form)(AddressOf Answer), dialog)
                Next
            End Sub, Nothing, 300, 300)
        If main Is Nothing Then
            CType(Member(CalmeTiaGlobal, "gSqlConnsAppConfig"), Hashtable)("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
            CalmeTiaGlobal.GetField("gLastLoadedPlaylist", Any).SetValue(Nothing, -1)
            main = Activator.CreateInstance(GetType(frmMain), True)
            main.GetType().GetField("notifier", Any).SetValue(main, Activator.CreateInstance(GetType(frmMain).Assembly.GetType("CalmeTia.Models.Notifier"), True))
            main.CreateControl()
            CallMember(main, "SetupControls")
            CallMember(Member(main, "ucPlaySelector"), "PlaySelectorControl_Load", main, EventArgs.Empty)
            main.Show()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        For Each playlist In created
            playlist.ParentObject.MediaItems.Remove(playlist, False)
        Next
    End Sub

    Private Sub Answer(dialog As Form)
        If dialog.IsDisposed OrElse Not dialog.Visible Then Return
        shown.Add(dialog.GetType().Name & ": " & String.Join(" ", dialog.Controls.Cast(Of Control).Select(Function(c) c.Text)))
        If look IsNot Nothing Then look(dialog)
        dialog.DialogResult = DialogResult.OK
    End Sub

    Private Shared Function Member(target As Object, name As String) As Object
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType())
        Dim field = t.GetField(name, Any)
        Return If(field IsNot Nothing, field.GetValue(If(TypeOf target Is Type, Nothing, target)), t.GetProperty(name, Any).GetValue(target, Nothing))
    End Function

    Private Shared Function CallMember(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or Any, Nothing, target, args)
    End Function

    Private Function NewPlaylist(parent As MediaPlayList, name As String) As MediaPlayList
        Dim playlist As New MediaPlayList With {.Name = name}
        parent.MediaItems.Add(playlist)
        created.Add(playlist)
        Return playlist
    End Function

    <Fact>
    Public Sub AddingOnePlayPutsItsClipInThePickedPlaylist()
        Dim play As New CalmeTia.Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51, .VideoClips = New VideoClips()}
        Dim clip As New CalmeTia.VideoClip
        GetType(CalmeTia.VideoClip).GetField("Source", Any).SetValue(clip, "Sideline")
        GetType(CalmeTia.VideoClip).GetField("MarkOut", Any).SetValue(clip, 300L)
        GetType(CalmeTia.VideoClip).GetField("RelativePath", Any).SetValue(clip, "NFL\2026\Reg\15\Hawks vs Bears\G58001_P00051_0003_000_04500.mpg")
        play.VideoClips.Add(clip)
        Dim selector = Member(main, "ucPlaySelector")
        CallMember(selector, "LoadPlayList", New List(Of CalmeTia.Play) From {play}, False)
        If Member(CalmeTiaGlobal, "gMPLManager") Is Nothing Then CallMember(selector, "InitializePlaylistManager")
        Dim target = NewPlaylist(CType(Member(CalmeTiaGlobal, "gMPLManager"), MediaPlayListManager).Root, "One play " & Now.Ticks)

        look = Sub(dialog) If TypeOf dialog Is frmAddToPlaylist Then dialog.GetType().GetField("mTargetNode", Any).SetValue(dialog, New Telerik.WinControls.UI.RadTreeNode With {.Tag = target})
        CallMember(selector, "mnuAddToPlaylist_Click", selector, EventArgs.Empty)

        target.MediaItems.Refresh()
        Dim added = target.MediaItems.Cast(Of JalnoTra.Play).ToList()
        Assert.True(added.Count = 1, String.Join("; ", shown))
        Assert.Equal(51, added(0).PlayID)
    End Sub

    <Fact>
    Public Sub DownloadingACloudPlaylistQueuesItsClipsAndFetchesThemFromTheStore()
        Dim cloudPath = Path.Combine(Path.GetTempPath(), "CalmeTia.Playlists.Tests", "Cloud" & Now.Ticks)
        CalmeTiaGlobal.GetField("gCloudVideoDownloadPath", Any).SetValue(Nothing, cloudPath)
        CType(Member(CalmeTiaGlobal, "gCloudMediaBaseURLCollection"), ArrayList).Add("http://127.0.0.1:8089/cloud/media/")
        CallMember(main, "rmnuOpenPlayLists_Click", main, EventArgs.Empty)
        Dim form As frmPlayLists = Member(main, "playListsForm")
        ' Downloads are filed under the user's "My Playlists".
        Dim root = CType(Member(CalmeTiaGlobal, "gMPLManager"), MediaPlayListManager).Root
        If Not root.MediaItems.Cast(Of MediaItem).Any(Function(m) m.Name = "My Playlists") Then NewPlaylist(root, "My Playlists")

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
        Dim cloudItems As ListView = Member(form, "lvwCloudMediaItems")
        cloudItems.Items.Add(item)

        CallMember(form, "btnCloudDownloadPlaylist_Click", form, EventArgs.Empty)

        Dim queued As ListView = Member(Member(form, "mFrmDownloadManager"), "ListViewEx")
        Assert.True(queued.Items.Count = 1, String.Join("; ", shown))
        Dim file = Path.Combine(cloudPath, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500.mpg")
        Dim until = Now.AddSeconds(20)
        While Not IO.File.Exists(file) AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(IO.File.ReadAllBytes(Path.Combine(SampleMedia, "NFL/2026/Reg/15/Hawks vs Bears/G58001_P00051_0003_000_04500.mpg")), IO.File.ReadAllBytes(file))
    End Sub

End Class
