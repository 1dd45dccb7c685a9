Imports JalnoTra
Imports Telerik.WinControls.UI
Imports Xunit

' Part of PlaylistTests: the same window, user and helpers.
Partial Public Class PlaylistTests

    ''' <summary>
    ''' Adds one annotation and one overlay to the first item of a playlist made with play 44,
    ''' duplicates that item through the window, then reloads the playlist and checks both items.
    ''' </summary>
    <Fact>
    Public Sub DuplicatedItemKeepsItsAnnotationsAndTelestrationsInTheDatabase()
        Dim playlist = NewPlaylist("Duplicate " & Now.Ticks, 44)
        Dim list As RadListView = Member(form, "rlvwPlaylistItems")
        Dim source As MediaItem = list.Items(0).Tag
        source.UserAnnotations.Add(New UserAnnotation(0, "Comment", "watch the guard", source.MediaItemID))
        source.Overlays.Add(New Overlay(0, 12, 30, {1, 2, 3}, source.MediaItemID))
        ' Index 0 is selected because DuplicateCurrentMediaItem acts on the selected item.
        list.SelectedIndex = 0
        WithDialogs(Sub() CallMember(form, "DuplicateCurrentMediaItem"))

        playlist.MediaItems.Refresh()
        Dim reloaded = playlist.MediaItems.Cast(Of MediaItem).ToList()
        Assert.Equal(2, reloaded.Count)
        ' Assert.All checks the original and the copy alike; Single fails if either has more or
        ' fewer than one annotation or overlay.
        Assert.All(reloaded, Sub(item)
                                 Assert.Equal("watch the guard", item.UserAnnotations.Cast(Of UserAnnotation).Single().Value)
                                 Assert.Equal({1, 2, 3}, item.Overlays.Cast(Of Overlay).Single().Image)
                             End Sub)
    End Sub

    <Fact>
    Public Sub CopiedPlaylistPastesUnderTheSelectedOne()
        Dim source = NewPlaylist("Copy " & Now.Ticks, 44, 68)
        WithDialogs(Sub() CallMember(form, "cmnuCopyPlaylist_Click"))
        ' The target is created after the copy and before the paste, and the test expects the
        ' paste to land under it.
        Dim target = NewPlaylist("Paste " & Now.Ticks)
        WithDialogs(Sub() CallMember(form, "cmnuPastePlaylist_Click"))

        target.MediaItems.Refresh()
        ' Single demands exactly one child, cast to MediaPlayList; it must match the source in
        ' name and in its item list.
        Dim copy As MediaPlayList = target.MediaItems.Cast(Of MediaItem).Single()
        Assert.Equal(source.Name, copy.Name)
        Assert.Equal(Items(source), Items(copy))
    End Sub

End Class
