' Handles the playlist form's keyboard forwarding, its close and play buttons, incoming notifier
' messages, and pasting and deleting of media items and playlists. Paste and delete read and reset
' the form's shared clipboard fields: mClipboardCommand decides between move ("Cut") and copy, and
' both paste routines clear the clipboard when they finish normally. Pasting onto the system
' "Recycle Bin" playlist becomes a delete. Deletes ask for confirmation, treat a held Shift key as
' a request to remove permanently, and then reload the list view and the recycle bin so the tree,
' list and bin stay in step.
Imports JalnoTra
Imports JalnoTra.My.Resources
Imports CalmeTia.Models
Imports CalmeTia.TelerikHelpers
Imports System.Linq
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Data

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


#Region "Fields"

#End Region


#Region "Handlers"

    ''' <summary>
    ''' Playback keys are sent to subscribers as VideoPlaybackKeyDown and marked handled, so the
    ''' form does not act on them as well. Every other key is left unhandled for normal processing.
    ''' </summary>
    Private Sub frmPlayLists_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyDown, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same IsVideoPlaybackKey test as the KeyDown handler, but publishes
    ''' VideoPlaybackKeyUp instead.
    ''' </summary>
    Private Sub frmPlayLists_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyUp, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the form instead of closing it, so the form object and its tree state are kept for the
    ''' next time it is shown.
    ''' </summary>
    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Plays the playlist in the selected tree node's Tag. If nothing is selected, or the Tag is
    ''' not a MediaPlayList, the call throws and the user sees the generic error box.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Try
            Dim oMPLSelected As JalnoTra.MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList)
            PlayPlaylist(oMPLSelected, -1, JalnoTra.VideoSource.None, False)
        Catch ex As Exception
            RadMessageBox.Show("Error playing selected playlist.",
                               gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Routes through rbtnClose so that both close buttons share the same hide behaviour.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        rbtnClose.PerformClick()
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Notifications without a payload, each applied to the tree's currently selected node. Message
    ''' types not listed here are ignored.
    ''' </summary>
    Public Sub ReceiveMessage(messageType As MessageType) Implements ISubscriber.ReceiveMessage

        Select Case messageType
            Case MessageType.PlaylistsRefreshTreeView
                LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
            Case MessageType.PlaylistsRefreshMediaItems
                LoadMediaItemsInListView(trvPlayLists.SelectedNode, False)
            Case MessageType.PlaylistsRefreshRecycleBin
                RefreshRecycleBin()
        End Select

    End Sub

    ''' <summary>
    ''' Acts only on PlaysDropped. The message is boxed with CObj so that TryCast can test the
    ''' generic TMessage against DroppedPlays; any other payload type is dropped silently.
    ''' </summary>
    Public Sub ReceiveMessage(Of TMessage)(messageType As MessageType, message As TMessage) Implements ISubscriber.ReceiveMessage

        Dim targetNode As RadTreeNode
        Dim dropInfo As DroppedPlays

        If messageType = MessageType.PlaysDropped Then
            dropInfo = TryCast(CObj(message), DroppedPlays)
            If dropInfo IsNot Nothing Then
                ' The drop target decides where the plays go. A list view element or cell sends
                ' them to the list. A tree node, or its visual TreeNodeElement (resolved through
                ' .Data), sends them to that node. Any other target is ignored.
                If TypeOf dropInfo.Target Is DetailListViewElement OrElse TypeOf dropInfo.Target Is DetailListViewDataCellElement Then
                    ReceiveDroppedPlays(dropInfo, DropLocation.List, Nothing)
                ElseIf TypeOf dropInfo.Target Is RadTreeNode Then
                    targetNode = CType(dropInfo.Target, RadTreeNode)
                    ReceiveDroppedPlays(dropInfo, DropLocation.Tree, targetNode)
                ElseIf TypeOf dropInfo.Target Is TreeNodeElement Then
                    targetNode = CType(dropInfo.Target, TreeNodeElement).Data
                    ReceiveDroppedPlays(dropInfo, DropLocation.Tree, targetNode)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds each dropped Play to the list view or to the given tree node. A tree drop with no node
    ''' does nothing.
    ''' </summary>
    Private Sub ReceiveDroppedPlays(dropped As DroppedPlays, location As DropLocation, Optional treeNode As RadTreeNode = Nothing)

        If location = DropLocation.Tree And treeNode Is Nothing Then
            Exit Sub
        End If

        For Each playItem As Play In dropped.Plays
            Select Case location
                Case DropLocation.List
                    AddPlayToListView(playItem)
                Case Else
                    AddPlayToTreeNode(playItem, treeNode)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Pastes the given items into the playlist of the selected tree node, moving cut or recycled
    ''' items and copying all others. A Nothing list returns before anything is touched, including
    ''' the clipboard.
    ''' </summary>
    Private Sub PasteMediaItems(ByRef oSelectedMediaItems As List(Of Object))
        Dim ignoreAnnoCopy As Boolean
        Dim oSelectedMediaItem As JalnoTra.MediaItem

        If oSelectedMediaItems Is Nothing Then
            Exit Sub
        End If

        Dim oNodeSelected As RadTreeNode = trvPlayLists.SelectedNode
        If oNodeSelected IsNot Nothing Then

            Dim oMPLTarget As JalnoTra.MediaPlayList = CType(oNodeSelected.Tag, JalnoTra.MediaPlayList)

            ' Pasting onto the system Recycle Bin is a delete. It removes whatever is selected in
            ' the list view, not the passed list, and returns before the clipboard is cleared.
            If oMPLTarget.Name = "Recycle Bin" And oMPLTarget.IsSystemPlaylist Then
                DeleteMediaItems()
                Exit Sub
            Else
                ' Cut items are moved, so no annotation question is asked for them. Cancel aborts
                ' the whole paste. Yes sets ignoreAnnoCopy, which becomes CopyHere's third
                ' argument; No leaves it False.
                If mClipboardCommand <> "Cut" Then
                    Select Case RadMessageBox.Show(Me, "Do you want to copy your annotations along with the media items?", "Copy Annotations?", MessageBoxButtons.YesNoCancel, RadMessageIcon.Question)
                        Case Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Case Windows.Forms.DialogResult.Yes
                            ignoreAnnoCopy = True
                        Case Else
                            ' Things like Buttons.No fall through here.
                    End Select
                End If
            End If

            ' Records whether at least one move succeeded, which decides below whether the source
            ' playlist needs refreshing.
            Dim itemMoved = False

            For Each oSelectedMediaItem In oSelectedMediaItems
                ' Trying to self drop, must be aviod.
                If oSelectedMediaItem.ParentID.Equals(trvPlayLists.SelectedNode.Tag.MediaItemID) Then
                    RadMessageBox.Show("Cannot paste to self. Please select a different node.",
                                       gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If

                ' Only perform "move" operation for "cut" items.  Copied library
                ' items are not moved.
                ' 
                ' In addition, copied recycled items are "moved"
                ' (restored), like cut items, not copied.

                If mClipboardCommand = "Cut" Or oSelectedMediaItem.OriginalParentPath <> "" Or Helpers.GetDeletedDate(oSelectedMediaItem) <> "" Then
                    Try
                        oMPLTarget.MoveHere(oSelectedMediaItem, oMPLTarget, Nothing, NewItemLocation.Before)
                        itemMoved = True
                    Catch Ex As Exception
                        RadMessageBox.Show("Error moving media items to playlist." & vbCrLf & vbCrLf & "Error Details: " & Ex.Message,
                                       gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        ' The first failure stops the remaining items. Items already moved or
                        ' copied are not rolled back.
                        Exit For
                    End Try
                Else
                    Try
                        oMPLTarget.CopyHere(oSelectedMediaItem, oMPLTarget, ignoreAnnoCopy)
                    Catch Ex As Exception
                        RadMessageBox.Show("Error copying media items to playlist." & vbCrLf & vbCrLf & "Error Details: " & Ex.Message,
                                       gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        Exit For
                    End Try
                End If
            Next

            ' After the loop, oSelectedMediaItem still holds the last item processed, so only that
            ' item's source collection is refreshed.
            If itemMoved Then
                If oSelectedMediaItem IsNot Nothing Then
                    oSelectedMediaItem.ParentObject.MediaItems.Refresh()
                End If
                LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
            End If
            ' The target is refreshed whether the items were moved or copied.
            oMPLTarget.MediaItems.Refresh()
        End If

        ' This runs after the selection check, so it also executes when no tree node was selected.
        LoadMediaItemsInListView(oNodeSelected, True)
        trvPlayLists.Focus()
        rlvwPlaylistItems.SelectedItems.Clear()

        ' Clearing here lets a cut be pasted only once. The early exits above (Cancel, self-paste,
        ' Recycle Bin) skip this and keep the clipboard.
        mClipboardData = Nothing
        mClipboardCommand = ""
    End Sub

    ''' <summary>
    ''' Moves or copies the playlist of dropNode under the node selected in the breadcrumb's
    ''' internal tree.
    ''' </summary>
    Private Sub PasteTreeNode(ByRef dropNode As Telerik.WinControls.UI.RadTreeNode)
        Dim destNode As RadTreeNode
        Dim tempNode As RadTreeNode
        Dim dragNode As RadTreeNode

        destNode = bcrmbPlaylistTree.BreadCrumbElement.InternalTreeViewElement.SelectedNode
        ' Do no allow drop on the originating parent or itself.

        If dropNode.Equals(destNode) Then
            ' Dropping a node onto itself ends without clearing the clipboard.
            Exit Sub
        End If
        Dim oMPLToMove As JalnoTra.MediaPlayList = CType(dropNode.Tag, JalnoTra.MediaPlayList)

        Dim oNodeTarget As JalnoTra.MediaPlayList = CType(destNode.Tag, JalnoTra.MediaPlayList)

        ' prevent dropping of node as parent into one of its children.

        Dim addedNodeAsChildParentNodes = destNode
        ' Walks up from the destination through its ancestors. For example, with dropNode A and
        ' destination path A>B>C, the walk checks C's parent B, then B's parent A, which matches,
        ' so the drop is refused.
        While IsNothing(addedNodeAsChildParentNodes.Parent) = False
            If (addedNodeAsChildParentNodes.Parent).Equals(dropNode) Then
                RadMessageBox.Show("Cannot drop a parent node into one of its children.  Please select another node.", gAppName, MessageBoxButtons.OK,
                    RadMessageIcon.Error)
                Return
            End If
            addedNodeAsChildParentNodes = addedNodeAsChildParentNodes.Parent
        End While

        ' A Recycle Bin target deletes the playlist instead. The dropped node's parent is passed
        ' in, so that parent becomes the selected node afterwards. Exceptions from the call are
        ' swallowed here.
        If oNodeTarget.Name = "Recycle Bin" And oNodeTarget.IsSystemPlaylist Then
            Try
                ' Calling DeletePlaylist with only dropNode's RadTreeNode object.
                DeletePlaylist(oMPLToMove, dropNode.Parent)
            Catch ex As Exception

            End Try
        Else
            ' "Cut" moves the playlist after a system-playlist check and a confirmation. Any other
            ' command copies it.
            If mClipboardCommand = "Cut" Then

                Try
                    ' Do not allow moving of "system playlists".
                    If oMPLToMove.IsSystemPlaylist Then
                        RadMessageBox.Show("Playlist '" & oMPLToMove.Name & "' can't be moved because it's a system playlist.",
                                           gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        Exit Sub

                    ElseIf RadMessageBox.Show(Me, "Are you sure you want to move the '" & oMPLToMove.Name & "' playlist to '" & oNodeTarget.Name & "'?",
                                                  "Move Playlist?", MessageBoxButtons.YesNo, RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        ' Declining the move refreshes the tree and exits with the clipboard still
                        ' set.
                        trvPlayLists.Refresh()
                        Exit Sub
                    End If

                    ' destNode = node on which the play list is being dragged onto and should be the parent node
                    ' to be moved back to the tree
                    tempNode = destNode
                    ' The refresh order that follows: the collection reached through the moved
                    ' playlist's ParentObject, the tree under the drop node's parent, the target's
                    ' items, and the destination node's children. Last, the moved playlist is
                    ' re-selected at its new position.
                    oNodeTarget.MoveHere(oMPLToMove, oNodeTarget, Nothing, NewItemLocation.Before)

                    dragNode = tempNode.Parent

                    Dim movedPlayList As MediaPlayList
                    movedPlayList = oMPLToMove

                    movedPlayList.ParentObject.MediaItems.Refresh()

                    LoadMediaPlayListsInTreeNode(dropNode.Parent)

                    ' refresh the list of media items displayed in the list view for the target node
                    oNodeTarget.MediaItems.Refresh()

                    ' Refresh the changes to the target node
                    LoadMediaPlayListsInTreeNode(destNode)

                    SelectTargetPlaylist(oMPLToMove)
                Catch Ex As Exception
                    RadMessageBox.Show("Error moving play list." & vbCrLf & vbCrLf & Ex.Message,
                                       gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End Try
            Else
                Try
                    ' The Yes/No answer (there is no Cancel here) goes straight to CopyHere's
                    ' third argument: Yes gives True, No gives False.
                    If RadMessageBox.Show("Do you want to copy your annotations along with the items you're copying?", "Copy Annotations?", MessageBoxButtons.YesNo, RadMessageIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        oNodeTarget.CopyHere(oMPLToMove, oNodeTarget, True)
                    Else
                        oNodeTarget.CopyHere(oMPLToMove, oNodeTarget, False)
                    End If

                    oNodeTarget.MediaItems.Refresh()
                    LoadMediaPlayListsInTreeNode(destNode)

                    ' Expands the destination so the newly copied child playlist is visible.
                    If Not destNode.Expanded Then
                        destNode.Expand()
                    End If

                Catch Ex As Exception
                    RadMessageBox.Show("Error copying play list." & vbCrLf & vbCrLf & "Error Details: " & Ex.Message,
                                       gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End Try
            End If
        End If

        ' Reached after the move or copy branch even when it failed and showed an error, so in
        ' those cases the clipboard is still cleared. The self-drop exit, the parent-into-child
        ' refusal and the move-branch early exits (system playlist or declined move) return before
        ' this point and leave it set.
        trvPlayLists.Focus()
        rlvwPlaylistItems.SelectedItems.Clear()

        mClipboardData = Nothing
        mClipboardCommand = ""
    End Sub

    ''' <summary>
    ''' Expands the breadcrumb tree along a playlist's ancestor chain and selects it. The playlist
    ''' is fetched again by MediaItemID so that its current ParentID is used, which matters after a
    ''' move.
    ''' </summary>
    Private Sub SelectTargetPlaylist(oMPLTarget As JalnoTra.MediaPlayList)
        Dim playList As MediaPlayList = Nothing
        Dim trace = New ArrayList
        Dim id As Integer
        Try
            oMPLTarget = gMPLManager.GetMediaPlaylist(oMPLTarget.MediaItemID)

            If Not oMPLTarget Is Nothing Then
                ' Builds the ancestors from the root down, treating ParentID 0 as the top. For
                ' example, target T with parent P, whose parent R has ParentID 0: trace becomes
                ' [P], then [R, P], and the loop stops at R.
                If oMPLTarget.ParentID.Value <> 0 Then
                    playList = gMPLManager.GetMediaPlaylist(oMPLTarget.ParentID.Value)
                    If Not playList Is Nothing Then trace.Insert(0, playList)
                    Do While Not playList Is Nothing
                        id = playList.ParentID.Value
                        If id = 0 Then
                            Exit Do
                        End If
                        playList = gMPLManager.GetMediaPlaylist(playList.ParentID.Value)
                        If Not playList Is Nothing Then trace.Insert(0, playList)
                    Loop
                End If
            End If

            Dim itemsNode = bcrmbPlaylistTree.Nodes()
            Dim treeNode As RadTreeNode


            ' Descends one tree level per ancestor and expands each match. If an ancestor is not
            ' found, itemsNode stays at the same level and the next ancestor is searched there.
            For Each playList In trace
                For Each node As RadTreeNode In itemsNode
                    treeNode = node
                    ' Nodes whose Tag type name is the web-service WSMediaItem are skipped,
                    ' because their Tag cannot be cast to MediaPlayList.
                    If treeNode.Tag.GetType.ToString <> "CalmeTia.MediaOrganizerService.WSMediaItem" AndAlso CType(treeNode.Tag, MediaPlayList).MediaItemID = playList.MediaItemID Then
                        treeNode.Expand()
                        itemsNode = treeNode.Nodes()
                        Exit For
                    End If

                Next
            Next

            ' Searches the deepest level reached for the target itself, then sets the breadcrumb
            ' path to it and scrolls it into view. Any failure in this method is swallowed by the
            ' empty Catch.
            For Each node As RadTreeNode In itemsNode
                treeNode = node

                If treeNode.Tag.GetType.ToString <> "CalmeTia.MediaOrganizerService.WSMediaItem" Then
                    If CType(treeNode.Tag, MediaPlayList).MediaItemID = oMPLTarget.MediaItemID Then
                        bcrmbPlaylistTree.Path = treeNode.FullPath
                        treeNode.EnsureVisible()
                        Exit For
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the removal and reload finish. Cancelling, a system playlist or an
    ''' exception all return False; the Catch path falls through to the default False.
    ''' </summary>
    Private Function DeletePlaylist(oMPLToDelete As JalnoTra.MediaPlayList, oNodeParent As RadTreeNode) As Boolean
        Dim permanentDelete As Boolean

        Try

            ' Exact equality, so Shift has to be the only modifier held. Shift combined with Ctrl
            ' counts as a normal delete.
            If Control.ModifierKeys = Keys.Shift Then permanentDelete = True

            If permanentDelete Then
                If RadMessageBox.Show("Delete playlist: """ & oMPLToDelete.Name & """ permanently?",
                                      "Delete Permanently", MessageBoxButtons.YesNo,
                                      RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Return False
                End If
            Else
                If RadMessageBox.Show("Delete playlist: """ & oMPLToDelete.Name & """?",
                                      "Delete", MessageBoxButtons.YesNo,
                                      RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Return False
                End If
            End If

            ' The system-playlist check comes after the confirmation, so the user confirms first
            ' and is refused afterwards.
            If oMPLToDelete.IsSystemPlaylist Then
                RadMessageBox.Show("Playlist '" & oMPLToDelete.Name & "' can't be deleted.",
                                      gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Return False
            End If

            Me.Cursor = Cursors.WaitCursor

            ' Remove's second argument is False for a permanent delete and True for a normal one.
            ' Only the normal path refreshes the recycle bin.
            If permanentDelete Then
                oMPLToDelete.ParentObject.MediaItems.Remove(oMPLToDelete, False)
            Else
                oMPLToDelete.ParentObject.MediaItems.Remove(oMPLToDelete, True)
                RefreshRecycleBin()
            End If

            'Force a refresh of playlists in  media tree
            'refresh the list of media items displayed in the list view for the current node

            Try
                ' A failure refreshing the parent is ignored, so that selecting the parent and
                ' reloading the list still happen.
                If Not oNodeParent Is Nothing Then
                    CType(oNodeParent.Tag, MediaPlayList).MediaItems.Refresh()
                End If
            Catch ex As Exception
            End Try

            ' Selecting the parent makes the list view show its remaining contents. A Nothing
            ' parent clears the selection.
            trvPlayLists.SelectedNode = oNodeParent
            LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
            Return True
        Catch Ex As Exception
            ' The error code is read from the exception's Data collection; code 7 is shown as a
            ' permissions message.
            If Ex.Data.Item("ErrorCode") = 7 Then
                RadMessageBox.Show("You do not have permissions to delete this playlist.",
                            gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Else
                RadMessageBox.Show("Error deleting selected playlist." & vbCrLf & vbCrLf & Ex.Message,
                            gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If

        Finally
            ' Restores the cursor on every path, including the early returns.
            Me.Cursor = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Deletes the list view's selected items from the playlist selected in the breadcrumb tree,
    ''' permanently when Shift alone is held.
    ''' </summary>
    Private Sub DeleteMediaItems()
        Dim oItemSelected As ListViewDataItem
        Dim bPermanentlyDelete As Boolean
        Dim oMPLCurrent As JalnoTra.MediaPlayList
        Dim sMediaItemText As String
        Dim indexFirstSelectedItem As Integer
        Dim numberOfSelectedItems As Integer


        Try

            ' In order to avoid repeated calls to get the selected items count/list,
            ' count the selected list view items once and use the count (numberOfSelectedItems)
            ' to work with the count.
            numberOfSelectedItems = rlvwPlaylistItems.SelectedItems.Count

            ' An empty selection exits here. The Finally block still runs: it restores the cursor
            ' and skips the bin refresh, because oMPLCurrent is still Nothing.
            If numberOfSelectedItems = 0 Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            ' Check first if the shift key is down.  In which case
            ' permanently delete all selected items.
            If Control.ModifierKeys = Keys.Shift Then bPermanentlyDelete = True

            ' The node's Tag is assigned late-bound, and the assignment fails if the Tag is not a
            ' MediaPlayList.
            oMPLCurrent = bcrmbPlaylistTree.BreadCrumbElement.InternalTreeViewElement.SelectedNode.Tag

            ' Check if the currently selected playlist is the "Recycle Bin".
            ' If it is, allow the items to be permanently deleted.

            If numberOfSelectedItems = 1 Then
                ' The item name is read late-bound from the Tag of the first selected entry.
                sMediaItemText = "this item (" & rlvwPlaylistItems.SelectedItems.Item(0).Tag.name & ")?"
            Else
                sMediaItemText = "these " & rlvwPlaylistItems.SelectedItems.Count & " items?"
            End If

            If bPermanentlyDelete Then
                If RadMessageBox.Show("Are you sure you want to permanently delete " & sMediaItemText,
                                      "Delete Permanently", MessageBoxButtons.YesNo,
                                      RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Else
                If RadMessageBox.Show("Are you sure you want to delete " & sMediaItemText,
                                      "Delete", MessageBoxButtons.YesNo,
                                      RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If


            ' Uses the same flag convention as DeletePlaylist: False removes permanently, True
            ' removes normally.
            For Each oItemSelected In rlvwPlaylistItems.SelectedItems
                If bPermanentlyDelete Then
                    oMPLCurrent.MediaItems.Remove(oItemSelected.Tag, False)
                Else
                    oMPLCurrent.MediaItems.Remove(oItemSelected.Tag, True)
                End If
            Next

            ' The index of the first entry in SelectedItems is read before the reload. For
            ' example, with 10 items where entries 8 and 9 are deleted, the index is 8, but after
            ' the reload the last index is 7, so the last item is shown instead.
            indexFirstSelectedItem = rlvwPlaylistItems.SelectedItems.Item(0).Index

            ' refresh the list of media items displayed in the list view for the current node
            oMPLCurrent.MediaItems.Refresh()
            LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)

            If (indexFirstSelectedItem > (rlvwPlaylistItems.Items.Count - 1)) And (rlvwPlaylistItems.Items.Count <> 0) Then
                rlvwPlaylistItems.Items(rlvwPlaylistItems.Items.Count - 1).EnsureVisible()
            ElseIf (rlvwPlaylistItems.Items.Count <> 0) Then
                rlvwPlaylistItems.Items(indexFirstSelectedItem).EnsureVisible()
            End If

        Catch Ex As Exception
            ' Same error-code mapping as DeletePlaylist.
            If Ex.Data.Item("ErrorCode") = 7 Then
                RadMessageBox.Show("You do not have permissions to delete the selected media items.",
                            gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Else
                RadMessageBox.Show("Error deleting selected media items." & vbCrLf & vbCrLf & Ex.Message,
                                   gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If
        Finally

            ' The bin is refreshed unless the current playlist is itself recycled, that is, it has
            ' an original parent path or a deleted date. Because oMPLCurrent is set before the
            ' prompts, this also runs when the user declines.
            If Not oMPLCurrent Is Nothing AndAlso (oMPLCurrent.OriginalParentPath = "" And Helpers.GetDeletedDate(oMPLCurrent) = "") Then
                RefreshRecycleBin()
            End If

            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

End Class
