Imports JalnoTra
Imports Telerik.WinControls.UI
Imports Xunit

' Part of PlaylistTests: the same window, user and helpers.
Partial Public Class PlaylistTests

    ''' <summary>
    ''' The drag is simulated: DraggedItem is set on the list's drag service by reflection, and the
    ''' preview-drop handler gets the first item over a tree element for the target's node, with no
    ''' modifier key.
    ''' </summary>
    <Fact>
    Public Sub ItemDroppedOnAnotherPlaylistWithNoKeyHeldMovesThere()
        Dim target = NewPlaylist("Drop target " & Now.Ticks)
        Dim source = NewPlaylist("Drop source " & Now.Ticks, 44)
        Dim list As RadListView = Member(form, "rlvwPlaylistItems")
        Dim tree As RadTreeView = Member(form, "trvPlayLists")
        Dim service = list.ListViewElement.DragDropService
        service.GetType().GetProperty("DraggedItem").SetValue(service, list.Items(0))
        ' First throws unless a root node's tag is the target playlist, matched by its
        ' MediaItemID; only root nodes are searched.
        Dim targetNode = tree.Nodes.Cast(Of RadTreeNode).First(Function(n) TypeOf n.Tag Is MediaPlayList AndAlso n.Tag.MediaItemID = target.MediaItemID)
        Dim shown = WithDialogs(Sub() CallMember(form, "rlvwPlaylistItems_PreviewDragDrop", service, New RadDropEventArgs(list.Items(0), New TreeNodeElement(targetNode), Point.Empty)))

        source.MediaItems.Refresh()
        target.MediaItems.Refresh()
        Assert.True(Items(source).Length = 0, String.Join("; ", shown))
        Assert.Equal({"Play 44|44"}, Items(target))
    End Sub

    ''' <summary>
    ''' A play with no League goes straight to AddPlayToListView; its one clip must be stored in the
    ''' shown playlist with its relative path unchanged and show as one list row.
    ''' </summary>
    <Fact>
    Public Sub PlayWithNoLeagueDroppedOnTheShownPlaylistAddsItsClip()
        Dim target = NewPlaylist("Drop clip " & Now.Ticks)
        Dim play As New CalmeTia.Play With {.VideoClips = New VideoClips()}
        Dim clip As New CalmeTia.VideoClip
        GetType(CalmeTia.VideoClip).GetField("Name", Any).SetValue(clip, "Sample clip")
        GetType(CalmeTia.VideoClip).GetField("RelativePath", Any).SetValue(clip, "Clips\Sample clip.mpg")
        play.VideoClips.Add(clip)
        Dim shown = WithDialogs(Sub() CallMember(form, "AddPlayToListView", play))

        target.MediaItems.Refresh()
        Assert.True(target.MediaItems.Count = 1, String.Join("; ", shown))
        Assert.Equal("Clips\Sample clip.mpg", CType(target.MediaItems(0), JalnoTra.VideoClip).RelativePath)
        Assert.Single(CType(Member(form, "rlvwPlaylistItems"), RadListView).Items)
    End Sub

    <Fact>
    Public Sub PlaylistDraggedOverTheTreesEmptyAreaCannotDropThere()
        NewPlaylist("Drag " & Now.Ticks)
        Dim tree As RadTreeView = Member(form, "trvPlayLists")
        ' CanDrop starts True and the handler must clear it; the hit target is the tree element
        ' itself rather than a node, which is the tree's empty area.
        Dim over As New RadDragOverEventArgs(New TreeNodeElement(tree.SelectedNode), tree.TreeViewElement) With {.CanDrop = True}
        CallMember(form, "trvPlayLists_PreviewDragOver", tree.TreeViewElement.DragDropService, over)
        Assert.False(over.CanDrop)
    End Sub

    ''' <summary>
    ''' The playlist holds play 44, a clip whose file name carries 44, and a clip whose file name
    ''' carries no play; renaming the first item with Yes must rename the first two items only.
    ''' </summary>
    <Fact>
    Public Sub RenamingAPlayStopsAtAFollowingClipWhoseFileNameNamesNoPlay()
        Dim playlist = NewPlaylist("Rename " & Now.Ticks, 44)
        playlist.MediaItems.Add(New JalnoTra.VideoClip With {.Name = "Clip of 44", .RelativePath = "Clips\57990_44_0003_000_04500.mpg"})
        playlist.MediaItems.Add(New JalnoTra.VideoClip With {.Name = "Other clip", .RelativePath = "Clips\Sample clip.mpg"})
        Dim tree As RadTreeView = Member(form, "trvPlayLists")
        Dim list As RadListView = Member(form, "rlvwPlaylistItems")
        ' Reloads the list so that it also shows the two clips added after the playlist was
        ' created.
        CallMember(form, "LoadMediaItemsInListView", tree.SelectedNode, False)
        list.SelectedIndex = 0
        ' Yes on "Would you like to change the 'Name' field for all views of this play?"
        WithDialogs(Sub() CallMember(form, "MediaItemName_LostFocus", New TextBox With {.Text = "Renamed"}, EventArgs.Empty),
                    look:=Sub(dialog) dialog.DialogResult = DialogResult.Yes)

        Assert.Equal({"Renamed", "Renamed", "Other clip"}, list.Items.Select(Function(i) CType(i.Tag, MediaItem).Name).ToArray())
    End Sub

End Class
