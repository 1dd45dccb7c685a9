Imports JalnoTra
Imports Telerik.WinControls.UI
Imports Xunit

' Part of PlaylistTests: the same window, user and helpers.
Partial Public Class PlaylistTests

    ''' <summary>Adds a plain video clip of game 57990's sideline video to playlist and lists the playlist again.</summary>
    Private Function AddClip(playlist As MediaPlayList, fileName As String) As JalnoTra.VideoClip
        Dim clip As New JalnoTra.VideoClip With {.Name = fileName, .VideoSource = VideoSource.Sideline,
            .RelativePath = "NFL\2026\Reg\14\Gulls vs Hawks\" & fileName, .MarkIn = 0, .MarkOut = 100}
        playlist.MediaItems.Add(clip)
        Dim tree As RadTreeView = Member(form, "trvPlayLists")
        CallMember(form, "LoadMediaItemsInListView", tree.SelectedNode, True)
        Return clip
    End Function

    <Fact>
    Public Sub PlayingFromAPlainClipStartsThePlayerOnThatClip()
        Dim playlist = NewPlaylist("Start clip " & Now.Ticks, 44)
        Dim clip = AddClip(playlist, "G57990_Sideline.mpg")
        WithDialogs(Sub() CallMember(form, "PlayPlaylist", playlist, clip.MediaItemID, VideoSource.Sideline, False))
        ' The main window's list shows play 44, then the clip, and starts at the index given here.
        Assert.Equal(2, CType(Member(Member(Member(main, "ucPlaySelector"), "ucPlayList"), "Plays"), IEnumerable(Of CalmeTia.Play)).Count())
        Assert.Equal(1, CInt(Member(CalmeTiaGlobal, "gInitPlayIndex")))
    End Sub

    <Fact>
    Public Sub AnnotationForAllViewsOfAPlayStopsAtAClipOfAnotherName()
        Dim playlist = NewPlaylist("Annotate " & Now.Ticks, 44)
        AddClip(playlist, "57990_00044_0003_000_04500.mpg")
        AddClip(playlist, "G57990_Sideline.mpg")
        Dim list As RadListView = Member(form, "rlvwPlaylistItems")
        list.SelectedIndex = 0
        Dim box As New TextBox With {.Name = "txtcolComment", .Text = "watch the guard"}
        ' Yes on "Would you like to change the 'Comment' field for all views of this play?"
        Dim shown = WithDialogs(Sub() CallMember(form, "txtAnnotation_LostFocus", box, EventArgs.Empty),
                                look:=Sub(dialog) dialog.DialogResult = DialogResult.Yes)
        Dim comment = Function(index As Integer) CType(list.Items(index).Tag, MediaItem).UserAnnotations.Cast(Of UserAnnotation).FirstOrDefault(Function(a) a.AnnotationName = "Comment")?.Value
        ' The clip named after play 44 is another view of it; the clip after it is not.
        Assert.True(comment(1) = "watch the guard", String.Join("; ", shown))
        Assert.Null(comment(2))
    End Sub

End Class
