Imports System.IO
Imports System.Reflection
Imports CalmeTia
Imports JalnoTra
Imports Xunit

' Needs the SQL Server and HTTP stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh
' The playlists window is opened as frmMain opens it (rmnuOpenPlayLists), for the user the schema seeds ("root").
Public Class PlaylistTests
    Implements IDisposable

    ''' <summary>
    ''' Binding flags wide enough to reach public and non-public, instance and shared members, so
    ''' the same helpers can read private fields of the forms and the shared fields of
    ''' CalmeTia.Global.
    ''' </summary>
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' The module is found by name in the assembly that holds frmPlayLists; True makes GetType
    ''' throw when no such type exists, so the error shows up when the class is first used and not
    ''' as a later Nothing.
    ''' </summary>
    Private Shared ReadOnly CalmeTiaGlobal As Type = GetType(frmPlayLists).Assembly.GetType("CalmeTia.Global", True)
    ''' <summary>
    ''' Shared, as form is, so the windows that OpenWindows opens once are kept by every test
    ''' instance xUnit creates.
    ''' </summary>
    Private Shared main As frmMain
    Private Shared form As frmPlayLists
    ''' <summary>
    ''' Per instance, unlike the windows: it holds only the playlists this test added, so Dispose
    ''' removes those and no others.
    ''' </summary>
    Private ReadOnly created As New List(Of MediaPlayList)

    ' The test's playlists leave the user's tree again.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Extracted playlists are also added to created, so they leave the tree here as well, even
        ' when an assertion failed.
        For Each playlist In created
            playlist.ParentObject.MediaItems.Remove(playlist, False)
        Next
    End Sub

    ''' <summary>
    ''' Looks for a field first, then a property. A Type target reads shared members, with Nothing
    ''' passed as the instance. A name that matches neither makes GetProperty return Nothing, and
    ''' the call then fails with a NullReferenceException.
    ''' </summary>
    Private Shared Function Member(target As Object, name As String) As Object
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType())
        Dim field = t.GetField(name, Any)
        Return If(field IsNot Nothing, field.GetValue(If(TypeOf target Is Type, Nothing, target)), t.GetProperty(name, Any).GetValue(target, Nothing))
    End Function

    ''' <summary>
    ''' Looks the method up on the runtime type of target, so it suits instances only; the default
    ''' binder picks an overload from the argument types.
    ''' </summary>
    Private Shared Function CallMember(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or Any, Nothing, target, args)
    End Function

    ' The dialog answered now: what a file dialog gets, what looks at each dialog, what was shown.
    Private Shared fileName As String, seen As System.Action(Of Form), shown As New List(Of String)
    ' The dialogs run modal on the test's thread; this timer thread hands each one to it, also one
    ' that the player raises after a test.
    Private Shared ReadOnly answerer As New Threading.Timer(
        Sub()
            ' The timer runs on a thread-pool thread, so each open modal form is only queued here
            ' and answered on its own UI thread. ToList takes a snapshot because answering closes
            ' forms while the collection is being walked.
            For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                ' A dialog still open at the next 300 ms tick is queued again; Answer's first
                ' check drops one that has closed in between.
                dialog.BeginInvoke(New Action(Of Form)(AddressOf Answer), dialog)
            Next
        End Sub, Nothing, 300, 300)

    ''' <summary>Closes dialog with OK (a file dialog with fileName), after seen looked at it and gave it no other answer.</summary>
    Private Shared Sub Answer(dialog As Form)
        ' A dialog closed between the tick and this call is skipped.
        If dialog.IsDisposed OrElse Not dialog.Visible Then Return
        ' The type name and caption are recorded so that tests can put them in assertion messages.
        shown.Add(dialog.GetType().Name & ": " & dialog.Text)
        ' The test's look runs first; if it sets a DialogResult other than None, the default OK
        ' below is skipped.
        If seen IsNot Nothing Then seen(dialog)
        If dialog.GetType().Name = "DialogForm" Then
            ' Mono's file dialog: the name typed in and its Open/Save button pressed.
            Dim fileDialog = Member(form, If(dialog.Text.StartsWith("Save"), "SaveFileDialog1", "OpenFileDialog1"))
            ' The private combo box and button of the FileDialog component are driven as a user
            ' would drive them. The caption decides whether the Save or the Open component on the
            ' playlists window is used.
            CType(GetType(FileDialog).GetField("fileNameComboBox", Any).GetValue(fileDialog), ComboBox).Text = fileName
            CType(GetType(FileDialog).GetField("openSaveButton", Any).GetValue(fileDialog), Button).PerformClick()
        ElseIf dialog.DialogResult = DialogResult.None Then
            ' Setting DialogResult on a modal form closes it.
            dialog.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>Lets the window work until done holds, for 20 seconds at most.</summary>
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        ' On timeout the loop just ends; the caller's next assertion then reports the failure.
        Dim until = Now.AddSeconds(20)
        While Not done() AndAlso Now < until
            ' Pumping messages lets work that posts back to the UI thread finish while the test
            ' waits; the sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Runs action with its dialogs answered; returns the dialogs shown.</summary>
    Private Shared Function WithDialogs(action As System.Action, Optional file As String = Nothing, Optional look As System.Action(Of Form) = Nothing) As List(Of String)
        ' These are the shared values Answer reads. shown is a new list for each call, so the
        ' result lists only this action's dialogs.
        fileName = file : seen = look : shown = New List(Of String)
        Try
            action()
        Finally
            ' Only seen is cleared, so an old look cannot touch a dialog that appears after the
            ' action. fileName keeps its value.
            seen = Nothing
        End Try
        ' The list can still grow after the return if a dialog opens later, because Answer adds to
        ' it until the next WithDialogs call.
        Return shown
    End Function

    ''' <summary>The main window and its playlists window, opened once.</summary>
    Private Shared Sub OpenWindows()
        ' Runs only on first use; later tests reuse the same windows and globals.
        If form Is Nothing Then
            ' Points the "GamevideoUser" connection at a local SQL Server before any window reads
            ' from the database.
            CType(Member(CalmeTiaGlobal, "gSqlConnsAppConfig"), Hashtable)("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
            CalmeTiaGlobal.GetField("gLastLoadedPlaylist", Any).SetValue(Nothing, -1)
            ' Registers the sample Media folder as a video path. The folder is five levels up from
            ' the test output folder, and the entry is built through VideoPath's non-public
            ' constructor with the VideoPathState value 0. The extraction tests resolve clip files
            ' against this folder.
            CType(Member(CalmeTiaGlobal, "gArrVideoBasePath"), ArrayList).Add(Activator.CreateInstance(CalmeTiaGlobal.GetNestedType("VideoPath", Any), Any, Nothing,
                {Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../CalmeTia/sample/Media")), System.Enum.ToObject(CalmeTiaGlobal.GetNestedType("VideoPathState", Any), 0)}, Nothing))
            CalmeTiaAnywhere.API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
            ' True allows the non-public parameterless constructor to be used.
            main = Activator.CreateInstance(GetType(frmMain), True)
            ' The notifier field is filled before SetupControls runs, with a Notifier created the
            ' same way.
            main.GetType().GetField("notifier", Any).SetValue(main, Activator.CreateInstance(GetType(frmMain).Assembly.GetType("CalmeTia.Models.Notifier"), True))
            ' Creates the window's handle without showing it, so calls that marshal to its thread
            ' can work.
            main.CreateControl()
            ' Same order of steps as frmMain: controls set up, play selector loaded, then the menu
            ' handler that opens the playlists window.
            CallMember(main, "SetupControls")
            CallMember(Member(main, "ucPlaySelector"), "PlaySelectorControl_Load", main, EventArgs.Empty)
            CallMember(main, "rmnuOpenPlayLists_Click", main, EventArgs.Empty)
            ' The menu handler keeps the window in playListsForm, so it is read from there.
            form = Member(main, "playListsForm")
        End If
    End Sub

    ''' <summary>A new playlist under the user's root, selected in the tree, with the given plays of game 57990.</summary>
    Private Function NewPlaylist(name As String, ParamArray playIds() As Integer) As MediaPlayList
        OpenWindows()
        Dim manager As MediaPlayListManager = Member(CalmeTiaGlobal, "gMPLManager")
        Dim playlist As New MediaPlayList With {.Name = name}
        manager.Root.MediaItems.Add(playlist)
        ' Recorded at once, so Dispose removes the playlist even if a later step throws.
        created.Add(playlist)
        For Each playId In playIds
            ' Every play points at the same sideline file and marks playId to playId + 100; play
            ' 44, for example, gets 44 to 144.
            playlist.MediaItems.Add(New JalnoTra.Play With {.Name = "Play " & playId, .GameKey = 57990, .PlayID = playId,
                .League = GetType(frmMain).Assembly.GetType("CalmeTia.Helpers").GetMethod("GetLeague", Any).Invoke(Nothing, {"NFL"}), .VideoSource = VideoSource.Sideline,
                .RelativePath = "NFL\2026\Reg\14\Gulls vs Hawks\G57990_Sideline.mpg", .MarkIn = playId, .MarkOut = playId + 100})
        Next
        Dim tree As Telerik.WinControls.UI.RadTreeView = Member(form, "trvPlayLists")
        ' Initialize rebuilds the tree so the new playlist gets a node. That node is then found
        ' among the top-level nodes by matching MediaItemID, and First throws if there is none.
        CallMember(form, "Initialize")
        tree.SelectedNode = tree.Nodes.Cast(Of Telerik.WinControls.UI.RadTreeNode).First(Function(n) TypeOf n.Tag Is MediaPlayList AndAlso n.Tag.MediaItemID = playlist.MediaItemID)
        Return playlist
    End Function

    ''' <summary>
    ''' Each item becomes "name|PlayID", for example "Play 44|44". The cast throws for an item that
    ''' is not a Play, such as a nested playlist. Arrays are compared in order.
    ''' </summary>
    Private Shared Function Items(playlist As MediaPlayList) As String()
        Return playlist.MediaItems.Cast(Of MediaItem).Select(Function(m) m.Name & "|" & CType(m, JalnoTra.Play).PlayID).ToArray()
    End Function

    <Fact>
    Public Sub ExportedPlaylistImportsBackWithTheSameItems()
        Dim source = NewPlaylist("Export " & Now.Ticks, 44, 68)
        Dim file = Path.Combine(Path.GetTempPath(), "playlist" & Now.Ticks & ".xml")
        ' The save dialog is answered with file; the dialogs shown explain a failure if no file
        ' was written.
        Dim shown = WithDialogs(Sub() CallMember(form, "ExportPlaylist"), file)
        Assert.True(IO.File.Exists(file), String.Join("; ", shown))

        ' The empty target is now the selected node, and the import goes under it.
        Dim target = NewPlaylist("Import " & Now.Ticks)
        WithDialogs(Sub() CallMember(form, "ImportXmlPlaylist"), file)
        ' Refreshed before reading, so the imported child is listed.
        target.MediaItems.Refresh()
        ' The exported playlist comes back as a child of the selected one.
        Dim imported As MediaPlayList = target.MediaItems.Cast(Of MediaItem).Single()
        Assert.Equal(source.Name, imported.Name)
        Assert.Equal(Items(source), Items(imported))
    End Sub

    <Fact>
    Public Sub TabSeparatedImportAddsAClipPerAngleOfEachPlayWithItsComment()
        Dim target = NewPlaylist("Text " & Now.Ticks)
        Dim file = Path.Combine(Path.GetTempPath(), "plays" & Now.Ticks & ".txt")
        ' A header row and one data row, tab-separated; the Name value is in double quotes, and
        ' the assertions expect it back without them.
        IO.File.WriteAllLines(file, {"GameKey" & vbTab & "PlayId" & vbTab & "Name" & vbTab & "Comment", "57990" & vbTab & "44" & vbTab & """Opening drive""" & vbTab & "watch the guard"})
        Dim shown = WithDialogs(Sub() CallMember(form, "ImportTxtPlaylist"), file)
        target.MediaItems.Refresh()
        Dim added = target.MediaItems.Cast(Of JalnoTra.Play).ToList()
        Assert.True(added.Count = 2, String.Join("; ", shown))
        ' Sorted before comparing, since the order of the two angle clips is not checked.
        Assert.Equal({VideoSource.Sideline, VideoSource.Endzone}, added.Select(Function(p) p.VideoSource).OrderBy(Function(s) s).ToArray())
        Assert.All(added, Sub(p) Assert.Equal("Opening drive", p.Name))
        Assert.Equal("watch the guard", added(0).UserAnnotations.Cast(Of UserAnnotation).First(Function(a) a.AnnotationName = "Comment").Value)
    End Sub

    <Fact>
    Public Sub PlayingAPlaylistLoadsItsPlaysIntoTheMainWindowsPlaySelector()
        Dim playlist = NewPlaylist("Play " & Now.Ticks, 44, 68)
        ' -1 is passed where the plain clip test passes the clip's item id.
        WithDialogs(Sub() CallMember(form, "PlayPlaylist", playlist, -1, VideoSource.Sideline, False))
        Dim shownPlays = CType(Member(Member(Member(main, "ucPlaySelector"), "ucPlayList"), "Plays"), IEnumerable(Of CalmeTia.Play))
        ' Order follows the playlist: 44 then 68.
        Assert.Equal({"44", "68"}, shownPlays.Select(Function(p) CStr(p.PlayId)).ToArray())
    End Sub

    <Fact>
    Public Sub PrintDataHoldsARowPerItemNumberedInListOrder()
        ' Added as 68 then 44, so the numbering follows list order and not play id: row 1 is play
        ' 68.
        NewPlaylist("Print " & Now.Ticks, 68, 44)
        Dim data As dsMediaItems = Nothing
        ' The print dialog's data set is captured in look, before Answer closes the dialog with
        ' OK.
        WithDialogs(Sub() CallMember(form, "PrintPlaylist"), look:=Sub(dialog) If TypeOf dialog Is frmPrintPlaylist Then data = Member(dialog, "mODSMediaItems"))
        Assert.Equal({"1|68|Play 68", "2|44|Play 44"}, data.MediaItems.Select(Function(r) r.Num & "|" & r.PlayID & "|" & r.Name).ToArray())
    End Sub

    <Fact>
    Public Sub ClosingAtApplicationExitIsNotCancelled()
        OpenWindows()
        ' The handler receives Cancel as False; the test checks that it stays False.
        Dim args As New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
        CallMember(form, "frmPlayLists_FormClosing", form, args)
        Assert.False(args.Cancel)
    End Sub

    <Fact>
    Public Sub CloudNodeListsTheServicesPlaylistsOfTheUser()
        Dim playlist = NewPlaylist("Cloud " & Now.Ticks)
        CalmeTiaGlobal.GetField("gCloudServiceURL", Any).SetValue(Nothing, "net.tcp://127.0.0.1:8735/MediaOrganizerService.svc")
        GetType(frmMain).Assembly.GetType("CalmeTia.CredentialManager").GetMethod("StoreCredentials", Any).Invoke(Nothing, {"root", "StandIn"})
        Dim names As String() = {}
        WithDialogs(Sub()
                        ' WaitFor runs inside the action, so dialogs are still answered while the
                        ' cloud nodes arrive and the message pump lets their results reach the
                        ' tree.
                        CallMember(form, "InitCloudPlaylists", False)
                        Dim cloudRoot As Telerik.WinControls.UI.RadTreeNode = Member(form, "oNodeCloudRoot")
                        WaitFor(Function() cloudRoot.Nodes.Count > 0)
                        names = cloudRoot.Nodes.Cast(Of Telerik.WinControls.UI.RadTreeNode).Select(Function(n) n.Text).ToArray()
                    End Sub)
        Assert.Contains(playlist.Name, names)
    End Sub

    <Fact>
    Public Sub DeletedPlaylistGoesToTheRecycleBinAndRestoresToItsPlace()
        Dim playlist = NewPlaylist("Delete " & Now.Ticks, 44)
        Dim root As MediaPlayList = CType(Member(CalmeTiaGlobal, "gMPLManager"), MediaPlayListManager).Root
        ' Refreshes before each read, so every check sees the items as they are stored now.
        Dim ids = Function(parent As MediaPlayList)
                      parent.MediaItems.Refresh()
                      Return parent.MediaItems.Cast(Of MediaItem).Select(Function(m) m.MediaItemID).ToList()
                  End Function
        ' Deletion acts on the selected node, which NewPlaylist selected.
        WithDialogs(Sub() CallMember(form, "cMnuDeletePlaylist_Click", form, EventArgs.Empty))
        Dim bin As Telerik.WinControls.UI.RadTreeNode = Member(form, "recycleBinNode")
        Assert.DoesNotContain(playlist.MediaItemID, ids(root))
        Assert.Contains(playlist.MediaItemID, ids(bin.Tag))

        ' Expanding makes the bin's child nodes available to search. Nodes without a Tag are
        ' skipped.
        bin.Expand()
        Dim tree As Telerik.WinControls.UI.RadTreeView = Member(form, "trvPlayLists")
        tree.SelectedNode = bin.Nodes.Cast(Of Telerik.WinControls.UI.RadTreeNode).First(Function(n) n.Tag IsNot Nothing AndAlso n.Tag.MediaItemID = playlist.MediaItemID)
        ' Restoring acts on the node just selected in the bin.
        WithDialogs(Sub() CallMember(form, "RestorePlaylist"))
        Assert.Contains(playlist.MediaItemID, ids(root))
        Assert.DoesNotContain(playlist.MediaItemID, ids(bin.Tag))
    End Sub

    <Fact>
    Public Sub AddToPlaylistDialogOpensOnTheLastTargetPicked()
        Dim playlist = NewPlaylist("Target " & Now.Ticks)
        Dim picked As Integer = -1
        ' Returns Nothing for any other dialog type, so message boxes pass through look untouched.
        Dim tree = Function(dialog As Form) If(TypeOf dialog Is frmAddToPlaylist, CType(Member(dialog, "trvPlayLists"), Telerik.WinControls.UI.RadTreeView), Nothing)
        WithDialogs(Sub() Call New frmAddToPlaylist("Select Playlist").ShowDialog(),
                    look:=Sub(dialog)
                              If tree(dialog) Is Nothing Then Return
                              ' First opening: the playlist is picked, and Answer's OK then
                              ' confirms the choice.
                              tree(dialog).SelectedNode = tree(dialog).Nodes.Cast(Of Telerik.WinControls.UI.RadTreeNode).First(Function(n) n.Tag.MediaItemID = playlist.MediaItemID)
                          End Sub)
        ' A new dialog instance; look reads its preselected node before OK closes it. picked stays
        ' -1 if nothing is selected.
        WithDialogs(Sub() Call New frmAddToPlaylist("Select Playlist").ShowDialog(),
                    look:=Sub(dialog) If tree(dialog)?.SelectedNode IsNot Nothing Then picked = tree(dialog).SelectedNode.Tag.MediaItemID)
        Assert.Equal(playlist.MediaItemID, picked)
    End Sub

    <Fact>
    Public Sub ExtractedClipsGoToANewPlaylistThatFindsThemUnderTheVideoPath()
        Dim source = NewPlaylist("Extract " & Now.Ticks, 44, 68)
        ' The same folder that OpenWindows registered as a video path, so the extracted files lie
        ' under it.
        Dim media = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../CalmeTia/sample/Media"))
        Dim root = source.ParentObject, folder = Path.Combine(media, "Extract" & Now.Ticks)
        WithDialogs(Sub() CallMember(form, "ExtractVideoClipsNewPlaylist"),
                    look:=Sub(dialog)
                              If TypeOf dialog IsNot frmExtractToNewPlaylist Then Return
                              CType(Member(dialog, "txtPath"), TextBox).Text = folder
                              CType(Member(dialog, "chkCreateNewPlaylist"), CheckBox).Checked = True
                              ' The target playlist is set straight into the private field, as the
                              ' source's parent.
                              dialog.GetType().GetField("mMPLTarget", Any).SetValue(dialog, root)
                              CType(Member(dialog, "txtPlaylistName"), TextBox).Text = source.Name & " clips"
                              ' OK is pressed here; if that leaves DialogResult at None, Answer
                              ' still closes the dialog with OK.
                              CType(Member(dialog, "OK_Button"), Button).PerformClick()
                          End Sub)
        root.MediaItems.Refresh()
        Dim extracted As MediaPlayList = root.MediaItems.Cast(Of MediaItem).Single(Function(m) m.Name = source.Name & " clips")
        ' The new playlist was not made by NewPlaylist, so it is added here for Dispose to remove.
        created.Add(extracted)
        Assert.Equal(2, extracted.MediaItems.Count)
        Try
            ' Each clip's relative path, under the Media folder, must match exactly one file of
            ' that name with any extension.
            Assert.All(extracted.MediaItems.Cast(Of JalnoTra.VideoClip), Sub(clip) Assert.Single(Directory.GetFiles(Path.Combine(media, Path.GetDirectoryName(clip.RelativePath)), Path.GetFileName(clip.RelativePath) & ".*")))
        Finally
            ' The extracted files are deleted even when an assertion fails.
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExtractedItemsGoToANewPlaylistEachOnItsOwnFileWhenOneHasNoVideo()
        Dim source = NewPlaylist("Extract items " & Now.Ticks, 68, 44)
        Dim media = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../CalmeTia/sample/Media"))
        Dim root = source.ParentObject, folder = Path.Combine(media, "Extract" & Now.Ticks)
        Dim list As Telerik.WinControls.UI.RadListView = Member(form, "rlvwPlaylistItems")
        ' Multi-select lets every item be selected, so all of them are handed to
        ' ExtractVideoClips.
        list.MultiSelect = True
        ' Play 68's clip points at a file that no video path holds.
        For Each item As Telerik.WinControls.UI.ListViewDataItem In list.Items
            ' The tag is cast to Play to read the id and to VideoClip to change the path; play 68
            ' now points at a file that does not exist.
            If CType(item.Tag, JalnoTra.Play).PlayID = 68 Then CType(item.Tag, JalnoTra.VideoClip).RelativePath = "NFL\2026\Reg\14\Gulls vs Hawks\Missing"
            item.Selected = True
        Next
        WithDialogs(Sub() CallMember(form, "ExtractVideoClips"),
                    look:=Sub(dialog)
                              If TypeOf dialog IsNot frmExtractToNewPlaylist Then Return
                              CType(Member(dialog, "txtPath"), TextBox).Text = folder
                              CType(Member(dialog, "chkCreateNewPlaylist"), CheckBox).Checked = True
                              dialog.GetType().GetField("mMPLTarget", Any).SetValue(dialog, root)
                              CType(Member(dialog, "txtPlaylistName"), TextBox).Text = source.Name & " items"
                              CType(Member(dialog, "OK_Button"), Button).PerformClick()
                          End Sub)
        root.MediaItems.Refresh()
        Dim extracted As MediaPlayList = root.MediaItems.Cast(Of MediaItem).Single(Function(m) m.Name = source.Name & " items")
        created.Add(extracted)
        Try
            ' Only play 44 has a file, so the new playlist holds just its clip.
            Assert.Equal({"Play 44|44"}, Items(extracted))
            Dim clip = extracted.MediaItems.Cast(Of JalnoTra.VideoClip).Single()
            Assert.Single(Directory.GetFiles(Path.Combine(media, Path.GetDirectoryName(clip.RelativePath)), Path.GetFileName(clip.RelativePath) & ".*"))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExtractionStoppedInANestedPlaylistStopsThePlaylistAroundIt()
        Dim outer = NewPlaylist("Extract stop " & Now.Ticks)
        Dim inner As New MediaPlayList With {.Name = "Inner"}
        outer.MediaItems.Add(inner)
        ' Files are named by the clip's name and description: the nested one's name is too long to be written, and No stops the extraction.
        For Each playlist In {inner, outer}
            playlist.MediaItems.Add(New JalnoTra.VideoClip With {.Name = playlist.Name & " clip", .Description = If(playlist Is inner, New String("x"c, 300), ""), .MarkIn = 0, .MarkOut = -1,
                                                                 .RelativePath = "NFL\2026\Reg\14\Gulls vs Hawks\G57990_Sideline.mpg"})
        Next
        Dim tree As Telerik.WinControls.UI.RadTreeView = Member(form, "trvPlayLists")
        ' The list and the tree are reloaded from the selected node so that they show the nested
        ' playlist and the new clips.
        CallMember(form, "LoadMediaItemsInListView", tree.SelectedNode, False)
        CallMember(form, "LoadMediaPlayListsInTreeNode", tree.SelectedNode)
        Dim folder = Path.Combine(Path.GetTempPath(), "ExtractStop" & Now.Ticks)
        ' The fifth parameter is ByRef, so its type is a by-reference type; GetElementType gives
        ' the underlying type, whose default instance is passed.
        Dim errorCode = GetType(frmPlayLists).GetMethod("ExtractVideoClipsPlaylist", Any).GetParameters()(4).ParameterType.GetElementType()
        Dim result As Object = Nothing
        Dim shown = WithDialogs(Sub() result = CallMember(form, "ExtractVideoClipsPlaylist", outer, folder, New ArrayList From {4, 5}, New ArrayList, Activator.CreateInstance(errorCode), New ArrayList, New ArrayList),
                                look:=Sub(dialog) dialog.DialogResult = DialogResult.No)
        Try
            ' The result is compared by its name; the message carries the value and the dialogs
            ' shown.
            Assert.True(result.ToString() = "Error_Extraction_Stop", result.ToString() & ": " & String.Join("; ", shown))
            ' The outer playlist's own clip comes after the nested one, so stopping must keep it
            ' from being written.
            Assert.False(IO.File.Exists(Path.Combine(folder, outer.Name & " clip.mpg")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub UserSelectionListsTheUsersEachTimeItOpens()
        NewPlaylist("Users " & Now.Ticks)
        Dim counts As New List(Of Integer)
        ' The dialog opens twice; equal counts show that the list of users is not added to again
        ' on the second load.
        For i = 1 To 2
            WithDialogs(Sub() Call New frmUserSelection().ShowDialog(), look:=Sub(dialog) If TypeOf dialog Is frmUserSelection Then counts.Add(CType(Member(dialog, "lvwUsers"), ListView).Items.Count))
        Next
        Assert.True(counts(0) > 0)
        Assert.Equal(counts(0), counts(1))
    End Sub

End Class
