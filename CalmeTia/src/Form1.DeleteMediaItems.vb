Imports JalnoTra
Imports SYRITRAMessageBox
Imports System.Security.Principal

Imports MXF = FootballMXF
Imports PowerPoint = SYRITRA.PowerPoint


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Event to handle leaving the description fields in SingleClip.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub MediaItemDescription_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim adjacentPlayDirectionPrevious As Boolean
        Dim adjacentPlayDirectionNext As Boolean
        Dim txtBox As TextBox = CType(sender, TextBox)
        Dim description = ""
        Try
            ' Unload event handlers to the text box.
            RemoveHandler txtBox.LostFocus, AddressOf MediaItemDescription_LostFocus
            RemoveHandler txtBox.KeyDown, AddressOf MediaItemDescription_KeyDown

            If gTabletMode AndAlso gShowedVirtualKeyboard Then HideVirtualKeyboard()

            Dim lvi As ListViewItem
            lvi = lvwPlaylistItems.SelectedItems(0)
            'check for null reference
            If lvi Is Nothing Then Exit Sub

            Dim item As MediaItem
            item = CType(lvi.Tag, MediaItem)
            If item.Description <> CType(sender, TextBox).Text Then
                description = CType(sender, TextBox).Text


                ' Check if annotation should be used for adjacent plays in the playlist.
                Dim adjacentPlayAnnotation = checkIfNeedToUpdateAdjacentPlays(lvi, "Description", adjacentPlayDirectionPrevious, adjacentPlayDirectionNext)
                ' A Nothing result leaves the edit unsaved. Any other result saves it to this row,
                ' and only True goes on to the neighbouring rows in the directions the two flags
                ' select.
                If adjacentPlayAnnotation IsNot Nothing Then

                    item.Description = description
                    ' Column 4 holds the description for every row this method touches.
                    lvi.SubItems(4).Text = item.Description
                End If

                If adjacentPlayAnnotation = True Then
                    ' Updating the neighbours casts the edited item to Play, so it must be a Play
                    ' whenever the check returns True.
                    Dim currentPlay As JalnoTra.Play = CType(item, JalnoTra.Play)

                    ' Save updated description to next media item(s).
                    If adjacentPlayDirectionNext = True Then
                        Dim nextListViewItem As ListViewItem = lvi

                        While nextListViewItem.Index + 1 < lvwPlaylistItems.Items.Count
                            nextListViewItem = lvwPlaylistItems.Items(nextListViewItem.Index + 1)
                            Dim nextMediaItem As MediaItem = CType(nextListViewItem.Tag, MediaItem)

                            ' If next play is not the same play type, then quit the annotation check of updating the ajacent plays.
                            If nextMediaItem.GetType.ToString <> "JalnoTra.Play" Then Exit While

                            ' If the media item next to this one is from a different game, quit looking
                            Dim nextPlay As JalnoTra.Play = CType(nextMediaItem, JalnoTra.Play)
                            ' Only the unbroken run of rows that share both GameKey and PlayID
                            ' with the edited row is updated. The first row from another play,
                            ' another game or another type ends the walk. Example: rows 3 to 5 are
                            ' one play and row 6 is another; editing row 4 rewrites rows 5 and 3
                            ' and leaves row 6 alone.
                            If Not (currentPlay.GameKey = nextPlay.GameKey And currentPlay.PlayID = nextPlay.PlayID) Then Exit While

                            nextMediaItem.Description = description
                            nextListViewItem.SubItems(4).Text = nextMediaItem.Description
                        End While
                    End If

                    ' Save updated description to previous media item(s).
                    If adjacentPlayDirectionPrevious = True Then
                        Dim prevListViewItem As ListViewItem = lvi

                        While prevListViewItem.Index - 1 >= 0
                            prevListViewItem = lvwPlaylistItems.Items(prevListViewItem.Index - 1)
                            Dim prevMediaItem As MediaItem = CType(prevListViewItem.Tag, MediaItem)

                            ' If previous play is not a SYRITRAPlay, then quit looking
                            If prevMediaItem.GetType.ToString <> "JalnoTra.Play" Then Exit While

                            ' If this media item is from a different game, quit looking
                            Dim prevPlay As JalnoTra.Play = CType(prevMediaItem, JalnoTra.Play)
                            If Not (currentPlay.GameKey = prevPlay.GameKey And currentPlay.PlayID = prevPlay.PlayID) Then Exit While

                            prevMediaItem.Description = description
                            prevListViewItem.SubItems(4).Text = prevMediaItem.Description
                        End While
                    End If
                End If
            End If

        Catch exp As Exception

            ' Unload event handlers to the text box.
            RemoveHandler txtBox.LostFocus, AddressOf MediaItemDescription_LostFocus
            RemoveHandler txtBox.KeyDown, AddressOf MediaItemDescription_KeyDown

            Messagebox.Show("Error saving 'Description' value for media item. " _
                & vbCrLf & vbCrLf & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
        Finally
            ' Errors during cleanup are ignored. The list view gets focus back only if every step
            ' before it succeeded.
            Try
                lvwPlaylistItems.Controls.Remove(mShadowPanel)
                mShadowPanel.Dispose()
                lvwPlaylistItems.Controls.Remove(lvwPlaylistItems.Controls("MediaItemDescription"))
                txtBox.Dispose()

                lvwPlaylistItems.Focus()
            Catch exp2 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Displays a pop-menu options after right-clicking on a media item in a playlist folder. The pop-up menu options  'Delete Media Item' and 'Duplicate Media Item' will be displayed.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="MouseEventArgs"/> instance containing the event data.</param>
    Private Sub lvwPlaylistItems_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwPlaylistItems.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As New Point(e.X, e.Y)
            ' GetItemAt takes client coordinates, and the menu is shown at the same point
            ' converted to screen coordinates.
            Dim lvi As ListViewItem = lvwPlaylistItems.GetItemAt(p.X, p.Y)

            If Not (lvi Is Nothing) Then
                Dim selectedMediaItem As MediaItem = CType(lvi.Tag, MediaItem)

                ' If the media item in the playlist is a deleted item, enable the pop-menu option 'Restore Media Item'.
                If selectedMediaItem.OriginalParentPath <> "" Or GetDeletedDate(selectedMediaItem) <> "" Then
                    cmnuRestoreMediaItem.Visible = True
                    cmnuRestoreMediaItemSeparator.Visible = True
                    mnuDuplicateMediaItem.Visible = False
                Else
                    cmnuRestoreMediaItem.Visible = False
                    cmnuRestoreMediaItemSeparator.Visible = False
                    mnuDuplicateMediaItem.Visible = True
                End If

                cMnuDelMediaItem.Show(lvwPlaylistItems.PointToScreen(p))
            Else
                cMnuDelMediaItem.Hide()
            End If
        Else
            cMnuDelMediaItem.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Set-Up Media Drag Detection
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub trvPlaylists_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvPlaylists.MouseHover
        ' This is wired to MouseHover and forwards only while the playlists tab is selected. The
        ' list view handler below forwards regardless of the tab.
        If TabControl1.SelectedTab.Equals(Me.tabPlaylists) Then tabPlaylists_MouseEnter(sender, e)
    End Sub

    ''' <summary>
    ''' Set-Up Media Drag Detection
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data</param>
    Private Sub lvwPlaylistItems_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlaylistItems.MouseHover
        tabPlaylists_MouseEnter(sender, e)
    End Sub

    ''' <summary>
    ''' Used to change icon to hand when hovering over expand/collapse button label 
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub btnMinimizePlaylists_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizePlaylists.MouseEnter
        Me.btnMinimizePlaylists.Cursor = Cursors.Hand
    End Sub

    Private Sub btnMinimizePlaylists_Click(sender As Object, e As EventArgs) Handles btnMinimizePlaylists.Click
        CollapseTabs()
    End Sub

    ''' <summary>
    ''' Process playlist items based on key being pressed
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="KeyEventArgs"/> instance containing the event data.</param>
    Private Sub lvwPlaylistItems_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvwPlaylistItems.KeyDown
        If e.KeyCode = Keys.Delete Then
            delMediaItems()
        ElseIf (e.Control And e.KeyCode = Keys.A) Then ' Handle 'Control + A'.
            Dim i As Integer
            For i = 0 To Me.lvwPlaylistItems.Items.Count - 1
                ' Highlight all items in the List view.
                Me.lvwPlaylistItems.Items(i).Selected = True
            Next
        ElseIf (e.Control And e.KeyCode = Keys.C) Then ' Handle 'Control + C'.

            CopyListViewToClipboard(lvwPlaylistItems)

        ElseIf (e.Control And e.KeyCode = Keys.P) Then ' Handle 'Control + P'.
            DoShowPropertiesMediaItem()
        End If
    End Sub

    ''' <summary>
    ''' Called when the delete media item is selected from a popup menu
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub mnuDeleteMediaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteMediaItem.Click
        delMediaItems()
    End Sub

    ''' <summary>
    ''' Handle event for when 'Delete' option is selected from right-click pop-up menu. Key handled are 'Delete Permanently'(shift+delete) and  'Delete'.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cMnuPlayDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuPlayDelete.Click
        Dim myPlaylist As MediaPlayList = Nothing
        Try
            ShowCursor()
            Dim lvi As ListViewItem

            ' Determine if this is a 'Delete Permanently' (the shift-delete key is pressed).
            Dim permanentOption As Boolean
            ' The equality test means Shift alone; Shift together with Ctrl or Alt gives an
            ' ordinary delete. The key state is read when this handler runs, not when the menu was
            ' opened.
            If Control.ModifierKeys = Keys.Shift Then
                permanentOption = True
            End If

            ' The playlist comes from the first clip of the first selected play. All selected
            ' plays are therefore treated as part of that playlist, and the first one needs at
            ' least one clip.
            myPlaylist = CType(Me.lvwPlays.SelectedItems(0).Tag, Play).VideoClips(0).oMPLParent

            ' Set message information that will be displayed when prompting the user to confirm 'delete'.
            Dim itemsCount As Integer
            itemsCount = lvwPlays.SelectedItems.Count
            Dim msgMediaText As String
            If itemsCount = 1 Then
                ' A play with PlayId 0 is described by the text of column 9 instead of its ID.
                If CType(lvwPlays.SelectedItems(0).Tag, Play).PlayId <> 0 Then

                    msgMediaText = "this item (" _
                    & Trim(lvwPlays.SelectedItems(0).Text) _
                    & " PlayID " & CType(lvwPlays.SelectedItems(0).Tag, Play).PlayId.ToString & ")"
                Else

                    msgMediaText = "this item (" _
                    & Trim(lvwPlays.SelectedItems(0).Text) _
                    & " " & Me.lvwPlays.SelectedItems(0).SubItems(9).Text _
                    & ")"

                End If
            Else
                msgMediaText = "these " & lvwPlays.SelectedItems.Count.ToString & " items"
            End If

            msgMediaText &= " from Playlist '" & myPlaylist.Name & "'?"

            ' Prompt the user to confirm 'delete'.
            If permanentOption Then
                ' Confirm 'delete permanently'.
                Dim result As DialogResult = Messagebox.Show("Are you sure you want to permanently delete " & msgMediaText, "Delete Permanently", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Else
                ' Confirm 'delete'.
                Dim result As DialogResult = Messagebox.Show("Are you sure you want to delete " & msgMediaText, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim Index = Me.lvwPlays.SelectedIndices(0)
            ' This is the index of the row just above the first selected play, or 0 when the
            ' selection starts at the top. That row is reselected after the delete. Example:
            ' deleting rows 4 and 5 reselects row 3.
            If Index = 0 Then Index = 0 Else Index = Me.lvwPlays.SelectedIndices(0) - 1

            ' Delete play item from playlist
            For Each lvi In Me.lvwPlays.SelectedItems

                ' Delete video clips from playlist
                For Each mItem As VideoClip In CType(lvi.Tag, Play).VideoClips

                    'MediaItems.Remove will delete MediaItem if it is passed as a parameter
                    If permanentOption Then
                        ' The second argument is False only for a Shift delete.
                        myPlaylist.MediaItems.Remove(mItem.oMediaItem, False)
                    Else
                        myPlaylist.MediaItems.Remove(mItem.oMediaItem, True)
                    End If
                Next

                ' Remove play from play-list.
                Me.lvwPlays.Items.Remove(lvi)
            Next
            myPlaylist.MediaItems.Refresh()
            LoadMediaItemsInListView(Me.trvPlaylists.SelectedNode, True)

            ' PlaylistIndex is renumbered across every clip of the remaining plays, in list order,
            ' starting at 0. Example: plays with 2 and 3 clips get 0, 1 and then 2, 3, 4.
            Dim i As Integer = 0
            For Each lvItem As ListViewItem In lvwPlays.Items
                Dim p As Play = CType(lvItem.Tag, Play)

                ' Update playlist index of remaining items in the play-list.
                For Each vc As VideoClip In p.VideoClips
                    vc.PlaylistIndex = i
                    i += 1
                Next
            Next

            ' Select item in the same position as the deleted Item.
            If Index < lvwPlays.Items.Count And Not Index = -1 Then
                lvwPlays.Items(Index).Selected = True
                lvwPlays.Items(Index).Focused = True
            End If

            ' Playback restarts at position 0 after the list has been rebuilt.
            Me.CalroMex.Play(0)
        Catch exp As Exception
            Messagebox.Show("Error deleting selected media items." _
                & vbCrLf & vbCrLf & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
        Finally
            ' Refresh RecycleBin node when the playlist has neither an original location nor a deleted date.
            If Not (myPlaylist Is Nothing) Then
                ' This is the same test the context menu uses to spot deleted items. Finally runs
                ' on every exit, including the Exit Sub after a No answer, so this check runs then
                ' too.
                If myPlaylist.OriginalParentPath = "" And GetDeletedDate(myPlaylist) = "" Then
                    RefreshRecycleBin()
                End If
            End If

            ' This also runs after a No answer, since Exit Sub inside Try still passes through
            ' Finally.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the playlist item selected.
    ''' </summary>
    Private Sub delMediaItems()
        Dim myPlaylist As MediaPlayList = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim lvi As ListViewItem

            ' Determine if this is a 'Delete Permanently' (the shift-delete key is pressed).
            Dim permanentOption As Boolean
            ' Same rule as for plays: only Shift alone makes the delete permanent, whether it
            ' comes from the Delete key or from the menu.
            If Control.ModifierKeys = Keys.Shift Then
                permanentOption = True
            End If

            myPlaylist = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            ' Set message information that will be displayed when prompting the user to confirm 'delete'.
            Dim itemsCount As Integer
            itemsCount = lvwPlaylistItems.SelectedItems.Count
            Dim msgMediaText As String
            If itemsCount = 1 Then
                msgMediaText = "this item (" & lvwPlaylistItems.SelectedItems(0).Tag.name & ")?"
            Else
                msgMediaText = "these " & lvwPlaylistItems.SelectedItems.Count.ToString & " items?"
            End If

            ' Prompt the user to confirm 'delete'.
            If permanentOption Then
                ' Confirm 'delete permanently'.
                Dim result As DialogResult = Messagebox.Show("Are you sure you want to permanently delete " & msgMediaText, "Delete Permanently", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Else
                ' Confirm 'delete'.
                Dim result As DialogResult = Messagebox.Show("Are you sure you want to delete " & msgMediaText, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            For Each lvi In lvwPlaylistItems.SelectedItems
                'MediaItems.Remove will delete MediaItem if it is passed as a parameter
                If permanentOption Then
                    myPlaylist.MediaItems.Remove(CType(lvi.Tag, MediaItem), False)
                Else
                    myPlaylist.MediaItems.Remove(CType(lvi.Tag, MediaItem), True)
                End If
            Next

            ' This is read before the list view is reloaded, while the selection still describes
            ' the old rows. It gives the row index of the first deleted item.
            Dim index As Integer = lvwPlaylistItems.SelectedItems(0).Index
            myPlaylist.MediaItems.Refresh()
            LoadMediaItemsInListView(Me.trvPlaylists.SelectedNode, True)
            ' After the reload, the row now at that index is selected, or the last row if the
            ' deletion removed the tail. Example: with 10 rows, deleting rows 8 and 9 leaves 8
            ' rows and selects row 7; deleting row 3 alone selects the row that was 4. Nothing is
            ' selected when the list is empty.
            If index > lvwPlaylistItems.Items.Count - 1 And lvwPlaylistItems.Items.Count <> 0 Then
                lvwPlaylistItems.Items(lvwPlaylistItems.Items.Count - 1).Selected = True
                lvwPlaylistItems.Items(lvwPlaylistItems.Items.Count - 1).Focused = True
                lvwPlaylistItems.Items(lvwPlaylistItems.Items.Count - 1).EnsureVisible()
            ElseIf lvwPlaylistItems.Items.Count <> 0 Then
                lvwPlaylistItems.Items(index).Selected = True
                lvwPlaylistItems.Items(index).Focused = True
                lvwPlaylistItems.Items(index).EnsureVisible()
            End If

        Catch exp As Exception

            ' Error code 7 from the delete is reported as a missing permission; any other failure
            ' shows its own message.
            If exp.Data("ErrorCode") = 7 Then
                Messagebox.Show("You do not have permissions to delete the selected media items.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
            Else
                Messagebox.Show("Error deleting selected media items." _
                    & vbCrLf & vbCrLf & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
            End If
        Finally
            ' Refresh RecycleBin node when the playlist has neither an original location nor a deleted date.
            If Not (myPlaylist Is Nothing) Then
                If myPlaylist.OriginalParentPath = "" And GetDeletedDate(myPlaylist) = "" Then
                    RefreshRecycleBin()
                End If
            End If

            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Friend Sub DuplicateCurrentMediaItem(sender As Object, e As System.EventArgs) Handles mnuDuplicateMediaItem.Click
        Try

            ' Get the playlist of the selected tree node.
            Dim playList As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            For Each lvi As ListViewItem In lvwPlaylistItems.SelectedItems
                Dim selectedMediaItem As MediaItem = CType(lvi.Tag, MediaItem)
                Dim duplicatedMediaItem As MediaItem
                Dim lviDuplicate As ListViewItem

                ' Create the duplicate media item.
                If selectedMediaItem.GetType.ToString = "JalnoTra.Play" Then
                    ' If media item is a media clip.
                    Dim duplicatedVideoClip As New JalnoTra.VideoClip

                    ' Duplicate properties for media clip.
                    duplicatedVideoClip.Name = selectedMediaItem.Name
                    duplicatedVideoClip.Description = selectedMediaItem.Description
                    duplicatedVideoClip.MarkIn = CType(selectedMediaItem, JalnoTra.VideoClip).MarkIn
                    duplicatedVideoClip.MarkOut = CType(selectedMediaItem, JalnoTra.VideoClip).MarkOut
                    duplicatedVideoClip.RelativePath = CType(selectedMediaItem, JalnoTra.VideoClip).RelativePath

                    playList.MediaItems.Insert(duplicatedVideoClip, selectedMediaItem, JalnoTra.NewItemLocation.After)

                    ' Media item properties copied from selected media item to duplicated media item.
                    For Each annotation As UserAnnotation In selectedMediaItem.UserAnnotations
                        ' Duplicate media item user annotations.
                        Dim duplicatedUserAnnotation = New UserAnnotation(annotation.ID, annotation.AnnotationName, annotation.Value, duplicatedVideoClip.MediaItemID)
                        duplicatedVideoClip.UserAnnotations.Add(duplicatedUserAnnotation)
                    Next

                    lviDuplicate = CType(lvi.Clone, ListViewItem)
                    ' The copied row keeps the source row's other columns; only these two are
                    ' overwritten for a clip.
                    lviDuplicate.SubItems(1).Text = ""
                    lviDuplicate.SubItems(2).Text = "None"
                    lviDuplicate.Tag = duplicatedVideoClip

                Else
                    ' Else media item is a group of media clips.
                    duplicatedMediaItem = selectedMediaItem.Clone()
                    playList.MediaItems.Insert(duplicatedMediaItem, selectedMediaItem, JalnoTra.NewItemLocation.After)

                    ' Media item properties copied from selected media item to duplicated media item.
                    For Each annotation As UserAnnotation In selectedMediaItem.UserAnnotations
                        ' Duplicate media item user annotations.
                        Dim duplicatedUserAnnotation = New UserAnnotation(annotation.ID, annotation.AnnotationName, annotation.Value, duplicatedMediaItem.MediaItemID)
                        duplicatedMediaItem.UserAnnotations.Add(duplicatedUserAnnotation)
                    Next

                    lviDuplicate = CType(lvi.Clone, ListViewItem)
                    lviDuplicate.Tag = duplicatedMediaItem
                End If

                ' Add the duplicated media item to the Playlist.
                If lvwPlaylistItems.SelectedItems.Count = 1 Then
                    lvwPlaylistItems.Items.Insert(lvi.Index + 1, lviDuplicate)
                Else
                    lvwPlaylistItems.Items.Insert(lvwPlaylistItems.Items.Count, lviDuplicate)
                End If
            Next

            ' The row text is the 1-based item number. Every row is rewritten because inserted
            ' copies shift the rows below them.
            Dim n As Integer = 1
            ' Adjust the 'Item #' for all media items in the playlist.
            For Each lvi As ListViewItem In lvwPlaylistItems.Items
                lvi.Text = n
                n = n + 1
            Next

            If lvwPlaylistItems.SelectedItems.Count > 1 Then Messagebox.Show("Duplicated items added to bottom of Playlist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch exp As Exception
            Messagebox.Show("Unable to duplicate playlist media item." _
               & vbCrLf & vbCrLf & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Handle click event for the 'Restore' for deleted media items in the playlist view.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cmnuRestoreMediaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuRestoreMediaItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim lvi As ListViewItem
            Dim selectedMediaItem As MediaItem
            Dim myPlaylist As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            ' Save selected media item collection.
            Dim mediaItemsCollection = New List(Of MediaItem)()

            ' Loop 1.
            For Each lvi In Me.lvwPlaylistItems.SelectedItems
                selectedMediaItem = CType(lvi.Tag, MediaItem)

                ' If the origin of the deleted media item is no longer available, inform user that item(s) can't be restored.
                If selectedMediaItem.OriginalParentPath = "" Then
                    ' The cursor is reset before the message box is shown, and Finally resets it
                    ' again.
                    Me.Cursor = Cursors.Arrow
                    Messagebox.Show("The selected media items can't be restored because the original location of these items no longer exists." & vbNewLine _
                                    & "You can manually restore these items by dragging them to the desired playlist.", "Restore not Available", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                mediaItemsCollection.Add(selectedMediaItem)
            Next

            If mediaItemsCollection.Count > 0 Then
                ' Restore selected media items collection.
                Dim index As Integer = myPlaylist.Restore(mediaItemsCollection.ToArray())
                myPlaylist.MediaItems.Refresh()
                LoadMediaItemsInListView(Me.trvPlaylists.SelectedNode, True)
                If index <> -1 And index <> 0 And trvPlaylists.Nodes.Count > 0 Then
                    RefreshPlaylistMediaItems(index, trvPlaylists.Nodes)
                End If
            End If

        Catch exp As Exception
            ' Error code 8 from the restore is reported as a missing permission at the items'
            ' original location; any other failure shows its own message.
            If exp.Data("ErrorCode") = 8 Then
                Messagebox.Show("You do not have permission to create media items where these items were deleted from.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
            Else
                Messagebox.Show("Error restoring selected media items." _
                    & vbCrLf & vbCrLf & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, exp)
            End If
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

End Class
