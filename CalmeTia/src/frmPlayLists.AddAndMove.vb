' Turns dropped plays into playlist entries and moves or reorders existing media items between the
' playlist tree (trvPlayLists) and the item list (rlvwPlaylistItems). AddPlayToListView and
' AddPlayToTreeNode take each clip of a Play. If the play has a league and game and play keys that
' are neither 0 nor -1, the clip becomes a JalnoTra.Play, plus optional chunk clips; otherwise it
' becomes a raw JalnoTra.VideoClip with an empty comment annotation. Either way it goes into the
' MediaItems of the MediaPlayList stored in a tree node's Tag. AddMediaItemToTreeNode and the
' MoveMediaItemInList overloads call MoveHere or CopyHere on the playlist, call
' MediaItems.Refresh, and then update the list view. SetMediaItemBackColor colors a row from the
' row above it, so the row must already be in the list.
Imports System.Data.SqlClient
Imports Telerik.WinControls

Imports System.Runtime.InteropServices
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI

Imports Telerik.WinControls.UI.Localization
Imports JalnoTra
Imports CalmeTia.TelerikHelpers

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements CalmeTia.Models.ISubscriber

    ''' <summary>
    ''' Adds one list row per clip of the play, with the new media item as the row's Tag, to the
    ''' playlist of the tree's currently selected node. An exception stops the remaining clips and
    ''' shows one message. Finally always restores the cursor, including after the Exit Sub on a
    ''' missing league.
    ''' </summary>
    Private Sub AddPlayToListView(play As Play)
        Try
            Me.Cursor = Cursors.WaitCursor

            For Each clip As VideoClip In play.VideoClips

                ' Add play to list view
                Dim lvwItem As ListViewDataItem = New ListViewDataItem
                ' The row number comes from the current row count, so with 3 rows already listed
                ' this row shows 4.
                lvwItem.SubItems.Add(rlvwPlaylistItems.Items.Count + 1)
                lvwItem.SubItems.Add(play.Gamekey)
                lvwItem.SubItems.Add(play.PlayId)
                lvwItem.SubItems.Add(clip.Name)
                lvwItem.SubItems.Add(PlayDataForPlaylist(play))
                lvwItem.SubItems.Add(play.PlayDescription)
                ' Need to add the appropriate # of columns for the remaining app specific columns
                ' that are defined in the listview
                ' The first 6 columns have had values assigned above
                For n = 6 To rlvwPlaylistItems.Columns.Count - 1
                    ' For a list with 9 columns this adds three blank cells for columns 6 to 8;
                    ' with 6 or fewer columns the loop body never runs.
                    lvwItem.SubItems.Add("")
                Next

                ' Create media item
                If play.League <> "" And play.Gamekey <> -1 And play.Gamekey <> 0 And play.PlayId <> -1 And play.PlayId <> 0 Then

                    ' VB And evaluates every condition, so the league and all four key checks
                    ' always run. A key of 0 or -1, or an empty league, sends the clip to the
                    ' raw-clip branch.
                    Dim item As New JalnoTra.Play

                    ' Add name & description
                    Dim SelectedPlaylist As MediaPlayList = trvPlayLists.SelectedNode.Tag

                    ' The row goes into the list before the league lookup so that
                    ' SetMediaItemBackColor can later find it with IndexOf and read the row before
                    ' it.
                    rlvwPlaylistItems.Items.Add(lvwItem)

                    ' Get video clip object
                    Dim VideoClip As JalnoTra.VideoClip = Nothing

                    ' If the league name cannot be resolved, the message is shown and the whole
                    ' method exits, so later clips of this play are not processed.
                    Dim SYRITRALeague As JalnoTra.League = GetLeague(play.League)
                    If SYRITRALeague Is Nothing Then
                        RadMessageBox.Show(String.Concat("League '", play.League, "' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist."), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        Exit Sub
                    End If
                    item.League = SYRITRALeague
                    item.GameKey = play.Gamekey
                    item.PlayID = play.PlayId

                    ' A name is built only when both down and yards-to-go are nonzero. For
                    ' example, down 3, 7 to go at the 45 gives the possession team followed by "
                    ' 3-7 45"; otherwise the name is empty.
                    If play.Down = 0 Or play.YardsToGo = 0 Then
                        item.Name = ""
                    Else
                        item.Name = play.PossessionTeam & " " & play.Down & "-" & play.YardsToGo & " " & play.YardLine
                    End If

                    ' IIf evaluates both branches and returns Object, which becomes the
                    ' description string; a Nothing description becomes "".
                    item.Description = IIf(play.PlayDescription IsNot Nothing, play.PlayDescription, "")

                    ' Matching is case-sensitive; any other orientation text leaves Orientation
                    ' unassigned on the new item.
                    If clip.Orientation = "North" Then
                        item.Orientation = JalnoTra.Orientation.North
                    ElseIf clip.Orientation = "South" Then
                        item.Orientation = JalnoTra.Orientation.South
                    ElseIf clip.Orientation = "East" Then
                        item.Orientation = JalnoTra.Orientation.East
                    ElseIf clip.Orientation = "West" Then
                        item.Orientation = JalnoTra.Orientation.West
                    End If

                    Dim AddVideo As Boolean = False

                    ' A source matches either its exact "Coach..." name or a case-insensitive
                    ' short name; NETWORK maps to the Truck camera id. VideoSource is set whether
                    ' or not that camera is selected, but AddVideo turns true only for a selected
                    ' camera, and an unrecognised source leaves it False.
                    If clip.Source = "CoachScoreboard" Or UCase(clip.Source) = "SCOREBOARD" Then
                        item.VideoSource = JalnoTra.VideoSource.Scoreboard
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Scoreboard) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachSideline" Or UCase(clip.Source) = "SIDELINE" Then
                        item.VideoSource = JalnoTra.VideoSource.SideLine
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Sideline) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachEndzone" Or UCase(clip.Source) = "ENDZONE" Then
                        item.VideoSource = JalnoTra.VideoSource.Endzone
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.EndZone) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachEndzone2" Or UCase(clip.Source) = "ENDZONE2" Then
                        item.VideoSource = JalnoTra.VideoSource.Endzone2
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.EndZone2) Then
                            AddVideo = True
                        End If
                    ElseIf UCase(clip.Source) = "NETWORK" Then
                        item.VideoSource = JalnoTra.VideoSource.Network
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Truck) Then
                            AddVideo = True
                        End If
                    ElseIf UCase(clip.Source) = "ALL29" Then
                        item.VideoSource = JalnoTra.VideoSource.All29
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.All29) Then
                            AddVideo = True
                        End If
                    End If

                    ' Only clips from selected cameras receive marks and a path and join the
                    ' playlist. An unselected one still becomes the row's Tag below but is not in
                    ' MediaItems.
                    If AddVideo = True Then
                        item.MarkIn = clip.MarkIn
                        item.MarkOut = clip.MarkOut
                        item.RelativePath = clip.RelativePath
                        SelectedPlaylist.MediaItems.Add(item)
                    End If

                    ' Add media item to list view
                    lvwItem.Tag = item

                    ' Coloring runs after Tag is set because SetMediaItemBackColor compares this
                    ' item with the previous row's Tag.
                    If gAltColorsPlaylistItems = True Then
                        SetMediaItemBackColor(lvwItem, item)
                    End If

                    ' Add chunks if preference is set
                    If gPreferencesPlaylistsIncludeChunks Then
                        ' For each chunk, the first media file whose bitrate equals either of the
                        ' user's two quality bitrates for this camera source becomes a clip named
                        ' "Chunk <ID>". Exit For limits it to one file per chunk: if chunk 12 has
                        ' two matching files, only the first listed is added. Chunk clips go into
                        ' the playlist but get no list row.
                        If clip.collChunks.Count > 0 Then
                            ' Include video chunks
                            Dim LocatorCameraSource As LocatorCameraSource = gLocatorGames.GetGame(play.Gamekey).LocatorCameraSources.GetCameraSource(clip.LocationCameraSourceID)

                            For Each Chunk As Chunk In clip.collChunks
                                ' Chunks with ID 0 are skipped entirely.
                                If Chunk.ID <> 0 Then
                                    For Each MediaFile As Chunk.MediaFile In Chunk.collMediaFiles
                                        If MediaFile.Bitrate = UserVideoQualityBitrate(LocatorCameraSource) Or MediaFile.Bitrate = UserVideoQualityBitrateOption2(LocatorCameraSource) Then
                                            VideoClip = New JalnoTra.VideoClip
                                            VideoClip.Name = "Chunk " & Chunk.ID
                                            SetVideoClipSource(VideoClip, LocatorCameraSource)
                                            VideoClip.Description = play.PlayDescription
                                            VideoClip.MarkIn = MediaFile.MarkInFrame
                                            VideoClip.MarkOut = MediaFile.MarkOutFrame
                                            VideoClip.RelativePath = MediaFile.RelativePath
                                            SelectedPlaylist.MediaItems.Add(VideoClip)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If

                Else
                    ' A play without a league or valid keys adds each raw clip, as AddPlayToTreeNode
                    ' does, with its row.
                    Dim RawClip As New JalnoTra.VideoClip
                    RawClip.Name = clip.Name
                    RawClip.Description = clip.Description
                    RawClip.MarkIn = clip.MarkIn
                    RawClip.MarkOut = clip.MarkOut
                    RawClip.RelativePath = clip.RelativePath
                    CType(trvPlayLists.SelectedNode.Tag, MediaPlayList).MediaItems.Add(RawClip)
                    ' The annotation takes RawClip.MediaItemID, read only after the clip has been
                    ' added to the playlist.
                    RawClip.UserAnnotations.Add(New JalnoTra.UserAnnotation(0, "Comment", "", RawClip.MediaItemID))
                    lvwItem.Tag = RawClip
                    rlvwPlaylistItems.Items.Add(lvwItem)
                End If

            Next

        Catch ex As Exception
            ' Any failure, including a missing game or camera source during chunk lookup, ends
            ' processing of the remaining clips.
            RadMessageBox.Show(String.Concat("Drag and drop of media items failed.", ControlChars.CrLf, ControlChars.CrLf, ex.Message), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Puts an existing media item into targetMediaPlaylist. It moves rather than copies when
    ''' moveItem is set or when the item has an OriginalParentPath or a deleted date; otherwise it
    ''' copies, taking annotations only if copyAnnotations is set. A Nothing treeNode does nothing.
    ''' </summary>
    Private Sub AddMediaItemToTreeNode(ByVal mediaItem As MediaItem, ByVal treeNode As RadTreeNode, ByVal targetMediaPlaylist As MediaPlayList, ByVal copyAnnotations As Boolean, ByVal moveItem As Boolean)
        ' Add the media item to the media playlist
        If treeNode IsNot Nothing Then
            If moveItem Or (mediaItem.OriginalParentPath <> "") Or (GetDeletedDate(mediaItem) <> "") Then
                Try
                    ' With no reference item, the move places the item After within the target
                    ' playlist.
                    targetMediaPlaylist.MoveHere(mediaItem, targetMediaPlaylist, Nothing, JalnoTra.NewItemLocation.After)
                Catch ex As Exception
                    RadMessageBox.Show(String.Concat("Error moving media items to playlist.", ControlChars.CrLf, ControlChars.CrLf, _
                                                     "Error Details: ", ex.Message), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    ' On failure the refresh and list reload below are skipped.
                    Exit Sub
                End Try
            Else
                Try
                    ' The copy honours copyAnnotations; a move carries the item itself.
                    targetMediaPlaylist.CopyHere(mediaItem, targetMediaPlaylist, copyAnnotations)
                Catch ex As Exception
                    RadMessageBox.Show(String.Concat("Error copying media items to playlist.", ControlChars.CrLf, ControlChars.CrLf, _
                                                     "Error Details: ", ex.Message), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                End Try

            End If
            ' Refresh
            targetMediaPlaylist.MediaItems.Refresh()
        End If
        ' Update UI
        If treeNode IsNot Nothing AndAlso treeNode.Text = trvPlayLists.SelectedNode.Text AndAlso CType(treeNode.Tag, MediaPlayList).MediaItemID = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList).MediaItemID Then
            ' The list view is reloaded only when treeNode is the selected node, checked by both
            ' text and the playlist's MediaItemID. treeNode.Tag must therefore hold a
            ' MediaPlayList.
            LoadMediaItemsInListView(trvPlayLists.SelectedNode, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same playlist entries as AddPlayToListView, but into treeNode's playlist and
    ''' without creating rows or colors. The list view is reloaded once at the end if that node is
    ''' the selected one. A missing league exits before that reload.
    ''' </summary>
    Private Sub AddPlayToTreeNode(ByVal play As Play, ByVal treeNode As RadTreeNode)

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The node's Tag must be a MediaPlayList; every item below is added to it.
            Dim SelectedPlaylist As MediaPlayList = treeNode.Tag
            Dim ClipToAdd As JalnoTra.VideoClip = Nothing
            For Each clip As VideoClip In play.VideoClips

                ' Create media item
                If play.League <> "" And play.Gamekey <> -1 And play.Gamekey <> 0 And play.PlayId <> -1 And play.PlayId <> 0 Then

                    Dim item As JalnoTra.Play = Nothing
                    item = New JalnoTra.Play

                    ' Add name & description
                    Dim SYRITRALeague As JalnoTra.League = GetLeague(play.League)
                    If SYRITRALeague Is Nothing Then
                        RadMessageBox.Show(String.Concat("League '", play.League, "' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist."), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        Exit Sub
                    End If
                    item.League = SYRITRALeague
                    item.GameKey = play.Gamekey
                    item.PlayID = play.PlayId

                    If play.Down = 0 Or play.YardsToGo = 0 Then
                        item.Name = ""
                    Else
                        item.Name = play.PossessionTeam & " " & play.Down & "-" & play.YardsToGo & " " & play.YardLine
                    End If

                    item.Description = IIf(play.PlayDescription IsNot Nothing, play.PlayDescription, "")

                    If clip.Orientation = "North" Then
                        item.Orientation = JalnoTra.Orientation.North
                    ElseIf clip.Orientation = "South" Then
                        item.Orientation = JalnoTra.Orientation.South
                    ElseIf clip.Orientation = "East" Then
                        item.Orientation = JalnoTra.Orientation.East
                    ElseIf clip.Orientation = "West" Then
                        item.Orientation = JalnoTra.Orientation.West
                    End If

                    Dim AddVideo As Boolean = False
                    If clip.Source = "CoachScoreboard" Or UCase(clip.Source) = "SCOREBOARD" Then
                        item.VideoSource = JalnoTra.VideoSource.Scoreboard
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Scoreboard) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachSideline" Or UCase(clip.Source) = "SIDELINE" Then
                        item.VideoSource = JalnoTra.VideoSource.SideLine
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Sideline) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachEndzone" Or UCase(clip.Source) = "ENDZONE" Then
                        item.VideoSource = JalnoTra.VideoSource.Endzone
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.EndZone) Then
                            AddVideo = True
                        End If
                    ElseIf clip.Source = "CoachEndzone2" Or UCase(clip.Source) = "ENDZONE2" Then
                        item.VideoSource = JalnoTra.VideoSource.Endzone2
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.EndZone2) Then
                            AddVideo = True
                        End If
                    ElseIf UCase(clip.Source) = "NETWORK" Then
                        item.VideoSource = JalnoTra.VideoSource.Network
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.Truck) Then
                            AddVideo = True
                        End If
                    ElseIf UCase(clip.Source) = "ALL29" Then
                        item.VideoSource = JalnoTra.VideoSource.All29
                        If IsCameraSelected(CalmeTia.Models.CameraSourceId.All29) Then
                            AddVideo = True
                        End If
                    End If

                    If AddVideo = True Then
                        item.MarkIn = clip.MarkIn
                        item.MarkOut = clip.MarkOut
                        item.RelativePath = clip.RelativePath
                        ' As in the list-view version, a clip from an unselected camera creates a
                        ' Play that is never added anywhere.
                        SelectedPlaylist.MediaItems.Add(item)
                    End If

                    ' Add chunks if preference is set
                    If gPreferencesPlaylistsIncludeChunks Then
                        ' At most one media file per nonzero chunk is added, the first whose
                        ' bitrate matches either of the user's quality bitrates for the clip's
                        ' camera source.
                        If clip.collChunks.Count > 0 Then
                            ' Include video chunks
                            Dim LocatorCameraSource As LocatorCameraSource = gLocatorGames.GetGame(play.Gamekey).LocatorCameraSources.GetCameraSource(clip.LocationCameraSourceID)

                            For Each Chunk As Chunk In clip.collChunks
                                If Chunk.ID <> 0 Then
                                    For Each MediaFile As Chunk.MediaFile In Chunk.collMediaFiles
                                        If MediaFile.Bitrate = UserVideoQualityBitrate(LocatorCameraSource) Or MediaFile.Bitrate = UserVideoQualityBitrateOption2(LocatorCameraSource) Then
                                            ClipToAdd = New JalnoTra.VideoClip
                                            ClipToAdd.Name = "Chunk " & Chunk.ID
                                            SetVideoClipSource(ClipToAdd, LocatorCameraSource)
                                            ClipToAdd.Description = play.PlayDescription
                                            ClipToAdd.MarkIn = MediaFile.MarkInFrame
                                            ClipToAdd.MarkOut = MediaFile.MarkOutFrame
                                            ClipToAdd.RelativePath = MediaFile.RelativePath
                                            SelectedPlaylist.MediaItems.Add(ClipToAdd)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                Else
                    ' It is OK to add the raw video clips now, so add that clip to the playlist
                    ClipToAdd = New JalnoTra.VideoClip
                    ' The raw clip copies the clip's own name, description, marks and path, since
                    ' it has no league or play keys.
                    ClipToAdd.Name = clip.Name
                    ClipToAdd.Description = clip.Description
                    ClipToAdd.MarkIn = clip.MarkIn
                    ClipToAdd.MarkOut = clip.MarkOut
                    ClipToAdd.RelativePath = clip.RelativePath
                    SelectedPlaylist.MediaItems.Add(ClipToAdd)


                    ' The empty "Comment" annotation is built from MediaItemID after the clip
                    ' joins the playlist.
                    Dim AUserAnnotation As New JalnoTra.UserAnnotation(0, "Comment", "", ClipToAdd.MediaItemID)
                    ClipToAdd.UserAnnotations.Add(AUserAnnotation)

                End If
            Next

            ' Update UI
            If treeNode.Text = trvPlayLists.SelectedNode.Text AndAlso CType(treeNode.Tag, MediaPlayList).MediaItemID = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList).MediaItemID Then
                ' Reloading the list from the selected node replaces per-row work, so rows for the
                ' new items appear only when the target node is the one being shown.
                LoadMediaItemsInListView(trvPlayLists.SelectedNode, False)
            End If

        Catch ex As Exception
            RadMessageBox.Show(String.Concat("Drag and drop of media items failed.", ControlChars.CrLf, ControlChars.CrLf, ex.Message), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Moves a row within the selected playlist. With no target row, index is set to
    ''' MediaItems.Count and the index overload appends the item. Otherwise the item is placed
    ''' before the target row's media item. The list is invalidated to repaint, and the cursor ends
    ''' as Arrow.
    ''' </summary>
    Private Sub ReOrderPlaylistItem(ByVal item As ListViewDataItem, ByVal targetItem As ListViewDataItem)
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim mplist As MediaPlayList = trvPlayLists.SelectedNode.Tag
            Dim index As Integer = -1

            If targetItem Is Nothing Then
                index = mplist.MediaItems.Count
                MoveMediaItemInList(item, mplist, index)
            Else
                MoveMediaItemInList(item, mplist, targetItem)
            End If

            rlvwPlaylistItems.Invalidate()

        Catch ex As Exception
            RadMessageBox.Show(String.Concat("Drag and drop of media items failed.", ControlChars.CrLf, ControlChars.CrLf, ex.Message), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Takes a shallow copy of the row before moving and inserts it at the target row's position;
    ''' the original row is left in place by this method. For a target at row 3, the item moves
    ''' before the target's media item and the copy goes in at row 3.
    ''' </summary>
    Private Sub MoveMediaItemInList(ByVal item As ListViewDataItem, ByRef mediaPlayList As MediaPlayList, ByVal targetItem As ListViewDataItem)
        Dim lvi As ListViewDataItem = CloneExtensions.ShallowCopy(item)
        ' Both branches move the item Before; at index 0 the reference item is MediaItems(0)
        ' rather than the target's Tag.
        Dim index As Integer = TelerikHelpers.TelerikExtensions.Index(targetItem)
        If index <> 0 Then
            mediaPlayList.MoveHere(CType(item.Tag, MediaItem), mediaPlayList, CType(targetItem.Tag, MediaItem), JalnoTra.NewItemLocation.Before)
            ' Refresh
            mediaPlayList.MediaItems.Refresh()
            rlvwPlaylistItems.Items.Insert(index, lvi)
        Else
            ' At row 0 the item is moved ahead of the first media item in the playlist.
            mediaPlayList.MoveHere(CType(item.Tag, MediaItem), mediaPlayList, mediaPlayList.MediaItems.Item(index), JalnoTra.NewItemLocation.Before)
            ' Refresh
            mediaPlayList.MediaItems.Refresh()
            rlvwPlaylistItems.Items.Insert(index, lvi)
        End If


    End Sub

    ''' <summary>
    ''' When index equals MediaItems.Count, the item moves after the last item and the row copy is
    ''' appended. With 5 items and index 5, it moves after item 4 and the row goes to the end.
    ''' Otherwise it moves After MediaItems(index) while the row copy is inserted at position index.
    ''' </summary>
    Private Sub MoveMediaItemInList(ByVal item As ListViewDataItem, ByRef mediaPlayList As MediaPlayList, ByVal index As Integer)
        Dim lvi As ListViewDataItem = CloneExtensions.ShallowCopy(item)
        ' ReOrderPlaylistItem calls this overload only with index equal to Count.
        If index = mediaPlayList.MediaItems.Count Then
            mediaPlayList.MoveHere(CType(item.Tag, MediaItem), mediaPlayList, mediaPlayList.MediaItems.Item(index - 1), JalnoTra.NewItemLocation.After)
            ' Refresh
            mediaPlayList.MediaItems.Refresh()
            rlvwPlaylistItems.Items.Add(lvi)
        Else
            mediaPlayList.MoveHere(CType(item.Tag, MediaItem), mediaPlayList, mediaPlayList.MediaItems.Item(index), JalnoTra.NewItemLocation.After)
            ' Refresh
            mediaPlayList.MediaItems.Refresh()
            rlvwPlaylistItems.Items.Insert(index, lvi)
        End If


    End Sub

    ''' <summary>
    ''' Colors a row from the row directly above it. A row at index 0, or one not found (-1), keeps
    ''' its colors. Consecutive rows for the same play, matched by GameKey and PlayID, share one
    ''' shade, so a play with sideline and endzone clips shows as one band. Any other row alternates
    ''' shades. All exceptions are swallowed, so coloring never stops the caller.
    ''' </summary>
    Private Sub SetMediaItemBackColor(lvwItem As Telerik.WinControls.UI.ListViewDataItem, item As Object)
        Try
            ' Set alternating background colors for shot videos (plays, game actions, etc)
            Try
                ' The row must already be in rlvwPlaylistItems, which is why callers add it before
                ' calling.
                Dim index As Integer = rlvwPlaylistItems.Items.IndexOf(lvwItem)
                Dim lastItemMediaItem As MediaItem
                Dim lastItemPlay As JalnoTra.Play
                Dim currentItemPlay As JalnoTra.Play = Nothing
                ' Types are compared by full type name text, so only an exact JalnoTra.Play counts
                ' as a play.
                If item.GetType.ToString = "JalnoTra.Play" Then
                    currentItemPlay = item
                End If
                Dim LastItemLvi As ListViewDataItem

                If index - 1 >= 0 Then
                    LastItemLvi = rlvwPlaylistItems.Items(index - 1)
                    lastItemMediaItem = LastItemLvi.Tag
                    ' Both this row and the previous row must be plays for the same-play check;
                    ' any other pair goes straight to plain alternation.
                    If lastItemMediaItem.GetType.ToString = "JalnoTra.Play" And item.GetType.ToString = "JalnoTra.Play" And currentItemPlay IsNot Nothing Then
                        lastItemPlay = lastItemMediaItem
                        ' A matching game and play copies both back colors and exits, keeping the
                        ' band unbroken.
                        If currentItemPlay.GameKey = lastItemPlay.GameKey And currentItemPlay.PlayID = lastItemPlay.PlayID Then
                            ' Keep the same backcolor for dragged item
                            lvwItem.BackColor = LastItemLvi.BackColor
                            lvwItem.BackColor2 = LastItemLvi.BackColor2
                            Exit Sub
                        ElseIf gOldUI = True Then
                            ' In the old UI, alternation uses system Window and ControlLight
                            ' colors instead of the two app colors.
                            If LastItemLvi.BackColor = SystemColors.Window Then
                                lvwItem.BackColor = SystemColors.ControlLight
                                lvwItem.BackColor2 = SystemColors.ControlLight
                            Else
                                lvwItem.BackColor = SystemColors.Window
                                lvwItem.BackColor2 = SystemColors.Window
                            End If
                        Else
                            ' Any previous color other than AltItemBackgroundColor1 yields color
                            ' 1, so a row with an unexpected color restarts the pattern.
                            If LastItemLvi.BackColor = AltItemBackgroundColor1 Then
                                lvwItem.BackColor = AltItemBackgroundColor2
                                lvwItem.BackColor2 = AltItemBackgroundColor2
                            Else
                                lvwItem.BackColor = AltItemBackgroundColor1
                                lvwItem.BackColor2 = AltItemBackgroundColor1
                            End If
                        End If
                    Else
                        ' Not two plays in a row, so make alternating background colors
                        If LastItemLvi.BackColor = AltItemBackgroundColor1 Then
                            ' Without two plays in a row, alternation always uses the app colors,
                            ' even under the old UI.
                            lvwItem.BackColor = AltItemBackgroundColor2
                            lvwItem.BackColor2 = AltItemBackgroundColor2
                        Else
                            lvwItem.BackColor = AltItemBackgroundColor1
                            lvwItem.BackColor2 = AltItemBackgroundColor1
                        End If
                    End If
                End If
            Catch iex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

End Class
