' Runs the commands of the playlists dialog that act on the media items shown in
' rlvwPlaylistItems. Context-menu entries, toolbar buttons and list-view keys each call one shared
' helper, so both entry points behave the same. The helpers take the current playlist from
' trvPlayLists.SelectedNode.Tag and each item from the Tag of its list-view row. They change the
' playlist model first and then bring the list view into line. Cut and copy only record the
' selection in form fields, while restore, duplicate, edit and load-game act at once and show
' errors in a RadMessageBox.
Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports CalmeTia.Models
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


#Region "Declarations"


#End Region


#Region "Playlists Methods"

    'This was adapted from a a frmPlayList event several years ago so be aware the when looking at this code.

#Region "frmVideo Control Button Methods"
#Region "Add New Playlist Methods"

    '*******************************Restore Deleted Playlist Media Item Methods**************************************
#Region "Restore Playlist Media Item Methods"

    ''' <summary>
    ''' Collects every selected item before calling Restore, so a single item with an empty
    ''' OriginalParentPath aborts the whole command and nothing is restored. For example, if three
    ''' items are selected and the second has no path, the first item is never restored.
    ''' </summary>
    Private Sub cmnuRestoreMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuRestoreMediaItem.Click
        Dim mediaItem As MediaItem = Nothing
        Dim mediaItems As New List(Of MediaItem)()

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim playlist As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)

            For Each listViewItem In rlvwPlaylistItems.SelectedItems

                mediaItem = CType(listViewItem.Tag, MediaItem)

                If mediaItem.OriginalParentPath = "" Then
                    ' The cursor goes back to Arrow before the message box so the dialog is not
                    ' shown under a wait cursor. Exit Sub still passes through the Finally block.
                    Me.Cursor = Cursors.Arrow
                    RadMessageBox.Show("The selected media items can't be restored because the original location of these items no longer exists." & vbCrLf & "You can manually restore these items by dragging them to the desired playlist.", "Restore not Available", MessageBoxButtons.OK, RadMessageIcon.Info)

                    Exit Sub
                End If

                mediaItems.Add(mediaItem)

            Next

            If mediaItems.Count > 0 Then

                ' The index returned by Restore decides below whether the other playlist nodes are
                ' refreshed. A value of -1 skips that step.
                Dim index As Integer = playlist.Restore(mediaItems.ToArray)

                'Refresh the playlist so the restored items get picked up
                playlist.MediaItems.Refresh()

                ' Runs after MediaItems.Refresh so the reloaded rows include the restored items.
                ' Reversing the two calls would reload the rows from the collection before it is
                ' refreshed.
                LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)

                'Code to handle a false false comes back
                If index <> -1 And index <> False And trvPlayLists.Nodes.Count > 0 Then
                    'Refresh all the playlist nodes with the new media item
                    Call RefreshPlaylistMediaItems(index, trvPlayLists.Nodes)
                End If
            End If

        Catch ex As Exception
            ' Only an ErrorCode of 8 in the exception's Data selects the permission message. Every
            ' other failure shows the generic text with ex.Message.
            If ex.Data("ErrorCode") = 8 Then
                RadMessageBox.Show("You do not have permission to create media items where these items were deleted from.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Else
                RadMessageBox.Show("Error restoring selected media items." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If

        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Expects at least one selected row whose Tag is a VideoClip. An empty selection or another
    ''' Tag type throws, and the user only sees the generic playback error.
    ''' </summary>
    Private Sub cmnuPlayMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuPlayMediaItem.Click
        Try
            Dim playlist As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            Dim videoItem As JalnoTra.VideoClip = CType(rlvwPlaylistItems.SelectedItems(0).Tag, JalnoTra.VideoClip)

            Call PlayPlaylist(playlist, videoItem.MediaItemID, videoItem.VideoSource, False)
        Catch ex As Exception
            RadMessageBox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The menu entry and the toolbar button both go through LoadGame.
    ''' </summary>
    Private Sub cmnuLoadGameMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuLoadGameMediaItem.Click
        LoadGame()
    End Sub

    Private Sub cbtnLoadGame_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtnLoadGame.Click
        LoadGame()
    End Sub

    Private Sub LoadGame()
        Try
            ' With nothing selected, the command stops before the cursor changes, so no reset is
            ' needed.
            If rlvwPlaylistItems.SelectedItems.Count = 0 Then
                RadMessageBox.Show("Select a media item and try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim playItem As JalnoTra.Play = Nothing
            Dim mediaItem As MediaItem = CType(rlvwPlaylistItems.SelectedItems(0).Tag, MediaItem)

            ' Compares the full runtime type name, so only an exact JalnoTra.Play passes. Any
            ' other type, including a type derived from Play, gets the not-a-play message.
            If mediaItem.GetType.ToString = "JalnoTra.Play" Then
                playItem = CType(mediaItem, JalnoTra.Play)

                ' The owner form's cursor is switched as well as this dialog's while LoadGameWeek
                ' runs. The call receives the play's league name, GameKey and PlayID.
                Owner.Cursor = Cursors.WaitCursor
                selectGameForm.LoadGameWeek(playItem.League.LeagueName, playItem.GameKey, playItem.PlayID)
                Owner.Cursor = Cursors.Arrow
            Else
                RadMessageBox.Show("Unable to load game. Selected media item is not a play.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If
        Catch ex As Exception
            RadMessageBox.Show("Unable to load game." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#End Region


#Region "Media Item Right Click Context Menu Methods"
#Region "Media Item Clipboard Methods"

    Private Sub mnuCutMediaItem_Click() Handles mnuCutMediaItem.Click
        CutMediaItem()
    End Sub

    Private Sub cbtnCutMediaItem_Click() Handles cbtnCutMediaItem.Click
        CutMediaItem()
    End Sub

    ''' <summary>
    ''' Cut and Copy differ only in the command word stored with the items. Neither removes anything
    ''' from the playlist. Each call overwrites the previous clipboard contents, and an empty but
    ''' non-null selection still replaces them.
    ''' </summary>
    Private Sub CutMediaItem()
        If rlvwPlaylistItems.SelectedItems IsNot Nothing Then
            mClipboardData = GetPlaysFromListView(rlvwPlaylistItems.SelectedItems)
            mClipboardCommand = "Cut"
        End If
    End Sub

    Private Sub mnuCopyMediaItem_Click() Handles mnuCopyMediaItem.Click
        CopyMediaItem()
    End Sub

    Private Sub cbtnCopyMediaItem_Click() Handles cbtnCopyMediaItem.Click
        CopyMediaItem()
    End Sub

    ''' <summary>
    ''' This handler is attached to the same mnuCopyMediaItem.Click event as mnuCopyMediaItem_Click,
    ''' so one click runs CopyMediaItem twice. The second run stores the same values again.
    ''' </summary>
    Private Sub cmnuCopyPlaylistItem_Click() Handles mnuCopyMediaItem.Click
        CopyMediaItem()
    End Sub

    Private Sub CopyMediaItem()
        If rlvwPlaylistItems.SelectedItems IsNot Nothing Then
            mClipboardData = GetPlaysFromListView(rlvwPlaylistItems.SelectedItems)
            mClipboardCommand = "Copy"
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Delete and Duplicate also forward to one shared helper for both the menu and the toolbar.
    ''' </summary>
    Private Sub mnuDeleteMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteMediaItem.Click
        DeleteMediaItems()
    End Sub

    Private Sub cbtnDeleteMediaItem_Click() Handles cbtnDeleteMediaItem.Click
        DeleteMediaItems()
    End Sub

    Private Sub mnuDuplicateMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDuplicateMediaItem.Click
        DuplicateCurrentMediaItem()
    End Sub

    Private Sub cbtnDuplicateMediaItem_Click() Handles cbtnDuplicateMediaItem.Click
        DuplicateCurrentMediaItem()
    End Sub


#End Region

#Region "Media Item Keydown Events"
    Private Sub rlvwPlayListItems_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles rlvwPlaylistItems.KeyDown
        ' The branches are tested in order, so Delete deletes even when Ctrl is held. Ctrl+A
        ' passes every row to Select, and Ctrl+P opens the properties of the selected media.
        If e.KeyCode = Keys.Delete Then
            'Delete selected media item if the delete key was pressed at the list view.
            Call DeleteMediaItems()
        ElseIf e.Control And e.KeyCode = Keys.A Then
            'Select all media items if the ctrl and A key was pressed at the list view.
            Call rlvwPlaylistItems.Select(rlvwPlaylistItems.Items.ToArray)
        ElseIf e.Control And e.KeyCode = Keys.C Then

        ElseIf e.Control And e.KeyCode = Keys.P Then
            'Show the properites of the selected media
            Call DoShowPropertiesMediaItem()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Each selected item gets a copy inserted after the original in the playlist model, together
    ''' with a matching list-view row. The copy also receives its own annotations and overlays. All
    ''' rows are then renumbered.
    ''' </summary>
    Friend Sub DuplicateCurrentMediaItem()
        Dim aListViewItem As ListViewDataItem
        Dim copyLVListViewItem As ListViewDataItem
        Dim mplaylist As MediaPlayList
        Dim mediaItem As MediaItem
        Dim copiedMediaitem As MediaItem
        Dim mediaItemAnn As UserAnnotation
        Dim mediaItemOverlay As Overlay
        Dim selectedItems As New ArrayList

        Try
            ' With no playlist node selected, nothing is duplicated and no message is shown.
            If trvPlayLists.SelectedNode Is Nothing Then Exit Sub


            mplaylist = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)


            ' The selection is copied into an ArrayList first because the loop below clears and
            ' resets SelectedItems. Enumerating SelectedItems directly would change the collection
            ' while it is being read.
            For Each aListViewItem In rlvwPlaylistItems.SelectedItems
                selectedItems.Add(aListViewItem)
            Next

            For Each aListViewItem In selectedItems


                mediaItem = CType(aListViewItem.Tag, MediaItem)

                ' A Play is not cloned. It becomes a new plain VideoClip that copies only the
                ' name, description, mark points, relative path and video source. Every other item
                ' type is duplicated with Clone.
                If mediaItem.GetType.ToString = "JalnoTra.Play" Then
                    'mediaItem is a play and must be handled differently
                    'must add as a new videoclip
                    Dim newVideoClip As New JalnoTra.VideoClip()
                    newVideoClip.Name = mediaItem.Name
                    newVideoClip.Description = mediaItem.Description
                    newVideoClip.MarkIn = CType(mediaItem, JalnoTra.VideoClip).MarkIn
                    newVideoClip.MarkOut = CType(mediaItem, JalnoTra.VideoClip).MarkOut
                    newVideoClip.RelativePath = CType(mediaItem, JalnoTra.VideoClip).RelativePath
                    newVideoClip.VideoSource = CType(mediaItem, JalnoTra.VideoClip).VideoSource

                    ' NewItemLocation.After places the copy directly behind its source in the
                    ' playlist model.
                    mplaylist.MediaItems.Insert(newVideoClip, mediaItem, NewItemLocation.After)

                    'Add the current media items annotations to the media item annotations collection.
                    For Each mediaItemAnn In mediaItem.UserAnnotations
                        'Set the UserAnnotation properties that are relevent to the new media item
                        Dim ann As New UserAnnotation(mediaItemAnn.ID, mediaItemAnn.AnnotationName, mediaItemAnn.Value, newVideoClip.MediaItemID)
                        ' Each annotation is rebuilt with the source's ID, name and value but is
                        ' tied to the new clip's MediaItemID. The MediaItemID is read after the
                        ' Insert call.
                        newVideoClip.UserAnnotations.Add(ann)
                    Next

                    If mediaItem.Overlays.Count > 0 Then
                        Call mediaItem.Overlays.Reset()
                    End If
                    'Add the current media items Overlays to the new media item overlay collection.
                    For Each mediaItemOverlay In mediaItem.Overlays

                        ' Overlays are rebuilt the same way, keeping ID, frame, duration and image
                        ' but using the new clip's MediaItemID.
                        Dim overly As New Overlay(mediaItemOverlay.ID, mediaItemOverlay.Frame, mediaItemOverlay.Duration, mediaItemOverlay.Image, newVideoClip.MediaItemID)
                        newVideoClip.Overlays.Add(overly)

                    Next

                    ' The row for a play-derived copy is built by copying each subitem value by
                    ' index. Columns 1 and 2 are then blanked, while the ShallowCopy path for
                    ' other items keeps them.
                    copyLVListViewItem = New ListViewDataItem

                    For i = 0 To aListViewItem.SubItems.Count - 1
                        copyLVListViewItem(i) = aListViewItem(i)
                    Next

                    copyLVListViewItem(1) = ""
                    copyLVListViewItem(2) = ""
                    copyLVListViewItem.Tag = newVideoClip

                Else
                    copiedMediaitem = mediaItem.Clone()
                    mplaylist.MediaItems.Insert(copiedMediaitem, mediaItem, NewItemLocation.After)

                    For Each mediaItemAnn In mediaItem.UserAnnotations
                        'Set the UserAnnotation properties that are relevent to the new media item
                        Dim ann As New UserAnnotation(mediaItemAnn.ID, mediaItemAnn.AnnotationName, mediaItemAnn.Value, copiedMediaitem.MediaItemID)
                        copiedMediaitem.UserAnnotations.Add(ann)
                    Next

                    If mediaItem.Overlays.Count > 0 Then
                        Call mediaItem.Overlays.Reset()
                    End If
                    For Each mediaItemOverlay In mediaItem.Overlays

                        Dim overly As New Overlay(mediaItemOverlay.ID, mediaItemOverlay.Frame, mediaItemOverlay.Duration, mediaItemOverlay.Image, copiedMediaitem.MediaItemID)
                        copiedMediaitem.Overlays.Add(overly)

                    Next
                    ' The copied row's Tag is replaced so the row refers to the clone and not the
                    ' original item.
                    copyLVListViewItem = aListViewItem.ShallowCopy()
                    copyLVListViewItem.Tag = copiedMediaitem

                End If

                'save the index of last selected item
                If rlvwPlaylistItems.SelectedItems.Count = 1 Then
                    ' The branch is chosen from the selection count at the start of each pass.
                    ' With rows A, B, C and only B selected, the copy is inserted at index 2,
                    ' giving A, B, B', C, and index 1 (B) is selected again.
                    Dim selectedItemIndex = rlvwPlaylistItems.SelectedItem.Index

                    'clear selection before inserting in order to avoid the java exception
                    rlvwPlaylistItems.SelectedItems.Clear()

                    'insert the duplicated item
                    rlvwPlaylistItems.Items.Insert(rlvwPlaylistItems.Items.IndexOf(aListViewItem) + 1, copyLVListViewItem)

                    'reselect last item
                    rlvwPlaylistItems.SelectedIndex = selectedItemIndex
                Else
                    ' When more than one row is selected, the copy is appended after the last row
                    ' instead of next to its source.
                    Dim selectedItemIndex = rlvwPlaylistItems.SelectedItem.Index
                    rlvwPlaylistItems.SelectedItems.Clear()
                    rlvwPlaylistItems.Items.Insert(rlvwPlaylistItems.Items.Count, copyLVListViewItem)

                    'reselect last item
                    rlvwPlaylistItems.SelectedIndex = selectedItemIndex

                End If
            Next

            'Renumber the playlist.
            Dim rowNo As Integer = 1
            ' Column 0 is rewritten with a running number starting at 1. Rows whose value ended
            ' with " *" keep the marker, so "3 *" on the fourth row becomes "4 *".
            For Each aListViewItem In rlvwPlaylistItems.Items
                'Check if the SortPosition column contains a star.
                'If it does then lets ignore the row.
                If Strings.Right(CStr(aListViewItem(0)), 2) = " *" Then
                    aListViewItem(0) = rowNo.ToString & " *"
                Else
                    aListViewItem(0) = rowNo
                End If

                rowNo = rowNo + 1
            Next

        Catch ex As Exception
            RadMessageBox.Show("Unable to duplicate playlist media item." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The menu entry and the toolbar button both call SendToMediaItem.
    ''' </summary>
    Private Sub cMnuSendToMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cMnuSendToMediaItem.Click
        SendToMediaItem()
    End Sub

    Private Sub cbtnSendMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtnSendMediaItem.Click
        SendToMediaItem()
    End Sub

#End Region

#Region "Edit Mediaitem Methods"


    'This method will edit the media item that was right clicked and selected in the clips list
    Private Sub cMnuEditVideoClipMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cMnuEditVideoClipMediaItem.Click
        EditMediaItem()
    End Sub

    'This method will edit the media item that was right clicked and selected in the clips list
    Private Sub cbtnEditMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtnEditVideoClip.Click
        EditMediaItem()
    End Sub

    ''' <summary>
    ''' Editing is refused when nothing is selected or when the list view has any sort descriptor.
    ''' Only the first selected row is edited.
    ''' </summary>
    Private Sub EditMediaItem()
        If rlvwPlaylistItems.SelectedItems.Count = 0 Then
            RadMessageBox.Show("Select a media item and try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub
        End If

        If rlvwPlaylistItems.SortDescriptors.Count > 0 Then
            RadMessageBox.Show("Unable to edit the video clips of this playlist because it is sorted. Please refresh this playlist and try editing again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The edit form is created once and reused on later calls. Its fields are reassigned from
        ' the selected clip before each showing.
        If editVideoForm Is Nothing Then editVideoForm = New frmTrimVideo(notifier)

        Try
            ' The Tag must be a VideoClip. Any other type throws and is reported as a failure to
            ' open the dialog.
            Dim clip As JalnoTra.VideoClip = CType(rlvwPlaylistItems.SelectedItems(0).Tag, JalnoTra.VideoClip)

            editVideoForm.mVideoClip = clip
            editVideoForm.mFileRelPath = clip.RelativePath
            editVideoForm.mInitMarkIn = clip.MarkIn
            editVideoForm.mInitMarkOut = clip.MarkOut

            Me.Cursor = Cursors.Arrow

            'Check if the main form is small so the edit video form can fit on screen.
            If Owner.Height < 750 Then

                ' The dialog is sized from the owner form. For an owner 1000 wide and 720 high, it
                ' becomes 960 by 710 and keeps ToolStrip1. At 680 high it becomes 960 by 670 and
                ' ToolStrip1 is removed. At 750 or more it is the owner's size minus 140 by 60.
                editVideoForm.Width = Owner.Width - 40
                editVideoForm.Height = Owner.Height - 10

                If Owner.Height < 700 Then
                    editVideoForm.Controls.Remove(editVideoForm.ToolStrip1)
                End If
            Else
                editVideoForm.Width = Owner.Width - 140
                editVideoForm.Height = Owner.Height - 60
            End If

            ' Shown modally with this dialog as its owner, so the method returns only after the
            ' edit form closes.
            editVideoForm.ShowDialog(Me)

        Catch ex As Exception
            RadMessageBox.Show("Error opening Edit video clip dialog." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

#End Region

#Region "Add Media Item missing angle button"

    ''' <summary>
    ''' The menu entry and the toolbar button both call AddMissingAngles.
    ''' </summary>
    Private Sub cmnuAddMissingAnglesMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuAddMissingAnglesMediaItem.Click
        AddMissingAngles()
    End Sub

    Private Sub cbtnAddMissingAngles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtnAddMissingAngles.Click
        AddMissingAngles()
    End Sub

#End Region

#Region "Video Playback Methods"
#End Region

End Class
