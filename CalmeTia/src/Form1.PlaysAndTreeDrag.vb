' Handles drag-and-drop for reordering plays within lvwPlays and for dropping plays, media items
' or playlist tree nodes onto trvPlaylists. ItemDrag handlers start a drag with either the
' selected ListViewItem collection or a TreeNode, and DragOver/DragEnter handlers recognise the
' payload by its type-name format string. lvwPlays_DragOver draws a red insertion line and
' remembers the hovered item in playPreviousDragOver. lvwPlays_DragDrop moves the underlying media
' items through MoveHere, rebuilds the list and renumbers every clip. The tree handlers share
' nodePreviousDragOver and nodeDragOverTime to track which node is highlighted and how long it has
' been hovered.
Imports JalnoTra
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub lvwPlays_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlays.DragOver
        ' e.X and e.Y are screen coordinates, so they are converted to client coordinates before
        ' hit-testing; item is Nothing over empty space below the last row.
        Dim p As Point = lvwPlays.PointToClient(New Point(e.X, e.Y))
        Dim item As ListViewItem = lvwPlays.GetItemAt(p.X, p.Y)
        Dim objects As Object
        Dim pDragOverColor As Color = Color.Red
        If lvwPlays.SelectedItems.Count = 0 Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' The playlist is judged from the first selected Play's first clip, so every selected Play
        ' is assumed to have at least one VideoClip; an empty VideoClips list would throw here.
        Dim dest As ListViewItem = lvwPlays.SelectedItems(0)
        Dim info As Play = dest.Tag
        'want to drag across other playlists,but not actual playlists
        If info.VideoClips(0).oMPLParent Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        Dim g As Graphics
        ' The format string is the type name of lvwPlays.SelectedItems, which lvwPlays_ItemDrag
        ' passes as the drag data, so only drags started from a ListView are accepted.
        If (Not e.Data.GetDataPresent("System.Windows.Forms.ListView+SelectedListViewItemCollection")) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        Else
            CalroMex.Play(0)
            objects = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
            g = lvwPlays.CreateGraphics
        End If
        If item Is Nothing Then 'we are at the bottom of the listview 
            Dim bounds As Rectangle = lvwPlays.ClientRectangle
            ' Moving the rectangle's top to 20 keeps its height, so points in the top 20 pixels
            ' are rejected while the zone extends 20 pixels past the bottom edge.
            bounds.Y = 20
            If Not bounds.Contains(p) Then
                e.Effect = DragDropEffects.None
                lvwPlays.Invalidate()
                g.Dispose()
                Exit Sub
            End If
            e.Effect = DragDropEffects.Move
            ' Clearing the remembered item and invalidating erases any line drawn above a row
            ' before the line below the last row is drawn.
            If playPreviousDragOver IsNot Nothing Then
                playPreviousDragOver = Nothing
                lvwPlays.Invalidate()
            End If
            ' Over empty space the marker goes under the last item, matching the drop code that
            ' appends after the playlist's last media item.
            item = lvwPlays.Items(lvwPlays.Items.Count - 1)
            Using dragPen As New Pen(pDragOverColor, 2), dragBrush As New SolidBrush(pDragOverColor)
                ' The line sits at the bottom edge of the last item, with small triangles at both
                ' ends; for an item with Y=40 and Height=17 it is drawn at y=57 and the triangles
                ' span y=52 to y=62.
                g.DrawLine(dragPen, New Point(item.Bounds.X, item.Bounds.Y + item.Bounds.Height), New Point(item.Bounds.X + lvwPlays.Bounds.Width, item.Bounds.Y + item.Bounds.Height))
                g.FillPolygon(dragBrush, New Point() {New Point(item.Bounds.X, item.Bounds.Y + item.Bounds.Height - 5), New Point(item.Bounds.X + 5, item.Bounds.Y + item.Bounds.Height), New Point(item.Bounds.X, item.Bounds.Y + item.Bounds.Height + 5)})
                g.FillPolygon(dragBrush, New Point() {New Point(lvwPlays.Bounds.Width - 4, item.Bounds.Y + item.Bounds.Height - 5), New Point(lvwPlays.Bounds.Width - 9, item.Bounds.Y + item.Bounds.Height), New Point(lvwPlays.Bounds.Width - 4, item.Bounds.Y + item.Bounds.Height + 5)})
            End Using
            g.Dispose() 'Release the graphics resources.
            GoTo AfterFinding
        ElseIf playPreviousDragOver Is Nothing Then
            ' Invalidating only when the hovered item changes avoids repainting on every DragOver
            ' event while the pointer stays on one row.
            lvwPlays.Invalidate()
        ElseIf Not playPreviousDragOver.Equals(item) Then
            lvwPlays.Invalidate()
        End If
        playPreviousDragOver = item
        ' Hovering over one of the dragged items shows no insertion line and refuses the drop,
        ' since a block cannot be moved in front of itself.
        For Each SelectedItemResults As ListViewItem In lvwPlays.SelectedItems
            If SelectedItemResults.Index = item.Index Then
                e.Effect = DragDropEffects.None
                item.EnsureVisible()
                g.Dispose()
                Exit Sub
            End If
        Next

        ' For a real item the line is drawn at its top edge, meaning the dragged plays will be
        ' inserted before it.
        Using dragPen As New Pen(pDragOverColor, 2), dragBrush As New SolidBrush(pDragOverColor)
            g.DrawLine(dragPen, New Point(item.Bounds.X, item.Bounds.Y), New Point(item.Bounds.X + lvwPlays.Bounds.Width, item.Bounds.Y))
            g.FillPolygon(dragBrush, New Point() {New Point(item.Bounds.X, item.Bounds.Y - 5), New Point(item.Bounds.X + 5, item.Bounds.Y), New Point(item.Bounds.X, item.Bounds.Y + 5)})
            g.FillPolygon(dragBrush, New Point() {New Point(lvwPlays.Bounds.Width - 4, item.Bounds.Y - 5), New Point(lvwPlays.Bounds.Width - 9, item.Bounds.Y), New Point(lvwPlays.Bounds.Width - 4, item.Bounds.Y + 5)})
        End Using
        g.Dispose() 'Release the graphics resources.

        item.EnsureVisible()
        e.Effect = DragDropEffects.Move
AfterFinding:
    End Sub

    ''' <summary>
    ''' Moves the media items of the dragged plays inside the playlist that owns the first selected
    ''' play, mirrors the move in lvwPlays, then reloads the list and renumbers PlaylistIndex.
    ''' </summary>
    Private Sub lvwPlays_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlays.DragDrop
        Dim loc As Point = lvwPlays.PointToClient(New Point(e.X, e.Y))
        Dim destinationListViewItem As ListViewItem = lvwPlays.GetItemAt(loc.X, loc.Y)
        Dim objects As Object
        objects = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
        Dim newSelectionItem As ListViewItem = Nothing
        ' These shared fields are reset to -1 and Color.Empty so no earlier item highlight is
        ' restored after the list is rebuilt.
        mPrevIndex = -1
        mPrevBackColor = Color.Empty
        mPrevForeColor = Color.Empty
        Dim newItem As ListViewItem
        Dim destinationIndex As Integer
        Dim loopVariable As Integer
        Dim Play As Play
        Dim SelectedItem As ListViewItem

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim DestinationPlaylist As MediaPlayList = CType(lvwPlays.SelectedItems(0).Tag, Play).VideoClips(0).oMPLParent
            If DestinationPlaylist Is Nothing Then
                Exit Sub
            End If
            ' No item under the drop point means the drop landed below the last row, so each play
            ' is appended after the playlist's current last media item.
            If destinationListViewItem Is Nothing Then 'dest is after thePlaylist
                'for ctrled sel
                For Each SelectedItem In objects
                    newItem = New ListViewItem
                    newItem = SelectedItem.Clone

                    For Each vidClip As VideoClip In CType(SelectedItem.Tag, Play).VideoClips
                        ' Each clip is moved after whatever is last at that moment, so clips keep
                        ' their order; Refresh is called after every move so the next Count
                        ' reflects the move.
                        DestinationPlaylist.MoveHere(vidClip.oMediaItem, DestinationPlaylist, DestinationPlaylist.MediaItems(DestinationPlaylist.MediaItems.Count - 1), NewItemLocation.After)
                        'Synchronize with the media listview.
                        DestinationPlaylist.MediaItems.Refresh()
                    Next
                    lvwPlays.Items.Add(newItem)
                    newSelectionItem = newItem
                Next SelectedItem
            Else
                destinationIndex = destinationListViewItem.Index
                ' Insertion at a non-zero index walks forward and places the k-th dragged play at
                ' destinationIndex + k; dropping A,B,C on index 4 yields A,B,C at 4,5,6 with the
                ' old item 4 pushed to 7.
                If destinationIndex <> 0 Then
                    For loopVariable = 0 To objects.Count - 1 'selectItems always starts at lowest index, with vid 1
                        newItem = New ListViewItem
                        newItem = objects(loopVariable).Clone
                        For Each vidclip As VideoClip In (CType(newItem.Tag, Play).VideoClips)
                            ' Every clip is placed relative to the first media item of the
                            ' destination play, using location value 0.
                            DestinationPlaylist.MoveHere(vidclip.oMediaItem, DestinationPlaylist, CType(destinationListViewItem.Tag, Play).VideoClips(0).oMediaItem, 0)
                            'Synchronize with the media listview.
                            DestinationPlaylist.MediaItems.Refresh()
                        Next
                        lvwPlays.Items.Insert(destinationIndex + loopVariable, newItem) 'add new items to playlist
                        newSelectionItem = newItem
                    Next
                Else ' first dest item 
                    ' At index 0 both plays and clips are taken last to first and each goes to the
                    ' front, so A,B,C inserted as C, then B, then A end up as A,B,C.
                    For loopVariable = objects.Count - 1 To 0 Step -1 'selectItems always starts at lowest index, with vid 1
                        newItem = New ListViewItem
                        newItem = objects(loopVariable).Clone
                        For loop2 As Integer = CType(newItem.Tag, Play).VideoClips.Count - 1 To 0 Step -1 'Need to start with last element
                            Dim VidClip As VideoClip = CType(newItem.Tag, Play).VideoClips(loop2)
                            ' This branch anchors on the playlist's media item at
                            ' destinationIndex, which is 0 here, rather than on the destination
                            ' play's first clip.
                            DestinationPlaylist.MoveHere(VidClip.oMediaItem, DestinationPlaylist, DestinationPlaylist.MediaItems(destinationIndex), 0)
                            'Synchronize with the media listview.
                            DestinationPlaylist.MediaItems.Refresh()
                        Next
                        lvwPlays.Items.Insert(destinationIndex, newItem) 'add new items to playlist
                        newSelectionItem = newItem
                    Next loopVariable
                End If
            End If
            'remove original Items
            For Each SelectedItem In lvwPlays.SelectedItems
                ' The clones added above are new items, so the entries still selected are the
                ' dragged originals and are removed to complete the move.
                lvwPlays.Items.Remove(SelectedItem)
            Next
            lvwPlays.SelectedItems.Clear()
            If playPreviousDragOver IsNot Nothing Then
                playPreviousDragOver = Nothing
            End If
            lvwPlays.Invalidate()
            ' The list is rebuilt from the selected tree node so it matches the playlist after
            ' MoveHere.
            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)

            ' Clips are numbered consecutively across all plays in display order; plays with 2, 1
            ' and 3 clips get indices 0–1, 2 and 3–5.
            Dim newPLIndex As Integer = 0
            For Each lvi As ListViewItem In lvwPlays.Items
                Play = lvi.Tag
                For Each vidClip As VideoClip In Play.VideoClips
                    vidClip.PlaylistIndex = newPLIndex
                    newPLIndex += 1
                Next
            Next
            'select the dropped items and focus
            If Not newSelectionItem Is Nothing Then
                newSelectionItem.Selected = True
                newSelectionItem.Focused = True
            End If
            CalroMex.Play(0)
        Catch ex As Exception
            ' Any failure in the move, reload or renumbering is reported with the exception
            ' attached; the Finally block still restores the cursor.
            NFLMessageBox.Messagebox.Show("Drag and drop of media items failed." + vbCrLf + vbCrLf + ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub lvwPlays_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvwPlays.ItemDrag
        If gDisableTagging Then Exit Sub
        ' gDisableTagging blocks starting a drag from lvwPlays; the selected collection itself is
        ' the drag data.
        Me.lvwPlays.DoDragDrop(lvwPlays.SelectedItems, DragDropEffects.All)
    End Sub

    Private Sub trvPlaylists_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trvPlaylists.ItemDrag
        ' The dragged TreeNode is the payload checked under the "System.Windows.Forms.TreeNode"
        ' format in the tree's DragEnter and DragOver.
        trvPlaylists.DoDragDrop(e.Item, DragDropEffects.All)
    End Sub

    Private Sub TabControl1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabControl1.DragEnter
        ' Dragging over the tab control switches to the playlists tab so the tree becomes a
        ' visible drop target.
        If Not TabControl1.SelectedTab.Equals(tabPlaylists) Then
            TabControl1.SelectedTab = tabPlaylists
            tabPlaylists_MouseEnter(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Sets the initial drop effect by scanning each offered format; a play drag from lvwPlays
    ''' always gets Copy and stops the scan.
    ''' </summary>
    Private Sub trvPlaylists_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvPlaylists.DragEnter
        Dim i As Integer
        For i = 0 To e.Data.GetFormats.Length - 1
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                Dim objects As Object
                Try
                    objects = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
                    ' If reading the data fails, the exception is swallowed and the Ctrl check
                    ' below still sets an effect.
                    If objects(0).ListView.Name = "lvwPlays" Then
                        tabPlaylists_MouseEnter(sender, Nothing)
                        e.Effect = DragDropEffects.Copy
                        Exit For
                    End If
                Catch ex As Exception
                End Try
                ' KeyState 9 is the left mouse button (1) plus Ctrl (8), so Ctrl-dragging copies
                ' and a plain drag moves.
                If e.KeyState = 9 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If
            ElseIf e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
                If e.KeyState = 9 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Clears the highlight left on the last hovered node when the drag leaves the tree.
    ''' </summary>
    Private Sub trvPlaylists_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvPlaylists.DragLeave
        If nodePreviousDragOver IsNot Nothing Then
            nodePreviousDragOver.BackColor = Color.Empty
            nodePreviousDragOver.ForeColor = Color.Empty
            nodePreviousDragOver = Nothing
        End If
    End Sub

    Private Sub trvPlaylists_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvPlaylists.DragOver
        Dim p As Point = trvPlaylists.PointToClient(New Point(e.X, e.Y))
        Dim NodeDragOver As TreeNode = trvPlaylists.GetNodeAt(p)

        ' Measured from the node's top: with a node height of 18, offsets below 6 hit the top
        ' zone, above 12 the bottom zone, and anything between the middle zone.
        Dim CursorOffsetInNode As Integer
        Dim CurrentPlaylist As MediaPlayList
        'don't actually care to run stuff when item is not valid or a p list or rec bin
        If NodeDragOver Is Nothing Then
            ' Over empty space any earlier highlight is cleared and the drop refused; Refresh
            ' removes drawn placeholders.
            If nodePreviousDragOver IsNot Nothing Then
                nodePreviousDragOver.BackColor = Color.Empty
                nodePreviousDragOver.ForeColor = Color.Empty
            End If
            e.Effect = DragDropEffects.None
            trvPlaylists.Refresh()
            Exit Sub
        End If
        ' The cursor's vertical offset from the top of the hovered node picks the drop zone below.
        CursorOffsetInNode = trvPlaylists.PointToClient(Cursor.Position).Y - NodeDragOver.Bounds.Top
        'only add to nonx plists and rec bin
        CurrentPlaylist = NodeDragOver.Tag
        ' Nodes whose playlist has a non-empty OriginalParentPath or deleted date refuse every
        ' drop but still auto-scroll.
        If CurrentPlaylist.OriginalParentPath <> "" Or GetDeletedDate(CurrentPlaylist) <> "" Then

            If nodePreviousDragOver IsNot Nothing Then
                nodePreviousDragOver.BackColor = Color.Empty
                nodePreviousDragOver.ForeColor = Color.Empty
            End If
            e.Effect = DragDropEffects.None
            DragAndDropAutoScroll(p, NodeDragOver)
            Exit Sub
        End If

        'expand a node on hover
        If Not (nodePreviousDragOver Is Nothing) Then
            ' Hovering the same node with children expands it once the Seconds part of the time
            ' since nodeDragOverTime reaches 1.
            If nodePreviousDragOver.Equals(NodeDragOver) Then
                If Now.Subtract(nodeDragOverTime).Seconds >= 1 Then
                    If NodeDragOver.Nodes.Count > 0 Then
                        If Not NodeDragOver.IsExpanded Then NodeDragOver.Expand()
                    End If
                End If
            Else
                ' Moving to a different node clears the old highlight and restarts the hover
                ' timer; nodePreviousDragOver is updated further down.
                nodePreviousDragOver.BackColor = Color.Empty
                nodePreviousDragOver.ForeColor = Color.Empty
                nodeDragOverTime = Now
            End If
        End If

        If e.Data.GetDataPresent("System.Windows.Forms.ListView+SelectedListViewItemCollection", True) Then
            'Dragging Play Stuff
            Dim objects As Object
            Try
                objects = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
                ' Plays from lvwPlays may be copied onto any node except the system "Recycle Bin"
                ' playlist, and this path returns before the selected-node check below.
                If objects(0).ListView.Name = "lvwPlays" Then

                    Dim Playlist As MediaPlayList = CType(NodeDragOver.Tag, MediaPlayList)
                    If Playlist.Name = "Recycle Bin" And Playlist.IsSystemPlaylist Then
                        If nodePreviousDragOver IsNot Nothing Then
                            nodePreviousDragOver.BackColor = Color.Empty
                            nodePreviousDragOver.ForeColor = Color.Empty
                        End If

                        e.Effect = DragDropEffects.None

                    Else
                        NodeDragOver.BackColor = Color.FromKnownColor(KnownColor.Highlight)
                        NodeDragOver.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
                        nodePreviousDragOver = NodeDragOver
                        e.Effect = DragDropEffects.Copy
                    End If
                    DragAndDropAutoScroll(p, NodeDragOver)
                    Exit Sub

                ElseIf objects(0).ListView.Name = "lvwPlaylistItems" Then
                    'Dragging Medialibrary stuff
                    'remeber the ordering of this logic..dont let things touch rec bin and media lib
                    Dim mediaItem As MediaItem = objects(0).Tag 'source item
                    Dim Playlist As MediaPlayList = CType(NodeDragOver.Tag, MediaPlayList) 'desItem

                    ' A media item with a deleted date cannot be dropped onto the system "Recycle
                    ' Bin" playlist; other media-item drops continue to the checks below.
                    If GetDeletedDate(mediaItem) <> "" And Playlist.Name = "Recycle Bin" And Playlist.IsSystemPlaylist Then

                        If nodePreviousDragOver IsNot Nothing Then
                            nodePreviousDragOver.BackColor = Color.Empty
                            nodePreviousDragOver.ForeColor = Color.Empty
                        End If
                        e.Effect = DragDropEffects.None
                        DragAndDropAutoScroll(p, NodeDragOver)
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Dropping onto the playlist node currently selected is refused for list-view data
            ' that reaches here.
            If NodeDragOver.Equals(trvPlaylists.SelectedNode) Then
                If nodePreviousDragOver IsNot Nothing Then
                    nodePreviousDragOver.BackColor = Color.Empty
                    nodePreviousDragOver.ForeColor = Color.Empty
                End If

                e.Effect = DragDropEffects.None
                DragAndDropAutoScroll(p, NodeDragOver)
                Exit Sub
            End If


        ElseIf e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            'Dragging a node stuff

            'the node being dragged (parent)
            Dim droppedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            'If any parents of the node being dragged self target.
            Dim targetNode As TreeNode = NodeDragOver
            ' Walks up from the hovered node; if any ancestor is the dragged node, the target lies
            ' inside it and the drop is refused. Dragging A over A\B\C stops when B's parent is A.
            Do While (Not targetNode.Parent Is Nothing)
                If targetNode.Parent.Equals(droppedNode) Then
                    If nodePreviousDragOver IsNot Nothing Then
                        nodePreviousDragOver.BackColor = Color.Empty
                        nodePreviousDragOver.ForeColor = Color.Empty
                    End If
                    e.Effect = DragDropEffects.None
                    DragAndDropAutoScroll(p, NodeDragOver)
                    Exit Sub
                End If
                targetNode = targetNode.Parent
            Loop

            'This is to check if the original drop was in the current folder and
            'we are dragging over the parent( so skip considering it a valid drop)
            'Also make sure dont dragg a folder onto itself
            If Not (droppedNode Is Nothing) AndAlso Not (droppedNode.Parent Is Nothing) Then
                ' Hovering the dragged node itself or its current parent would leave the tree
                ' unchanged, so the drop is refused.
                If NodeDragOver.Equals(droppedNode.Parent) Or NodeDragOver.Equals(droppedNode) Then
                    If nodePreviousDragOver IsNot Nothing Then
                        nodePreviousDragOver.BackColor = Color.Empty
                        nodePreviousDragOver.ForeColor = Color.Empty
                    End If
                    e.Effect = DragDropEffects.None
                    DragAndDropAutoScroll(p, NodeDragOver)
                    trvPlaylists.Refresh()
                    Exit Sub
                End If
            End If

            'dont allow drop into non empty media or rec bin
            Dim droppedPlaylist As MediaPlayList = CType(droppedNode.Tag, MediaPlayList)
            Dim Playlist As MediaPlayList = CType(NodeDragOver.Tag, MediaPlayList)

            Dim isPlaylistDeleted As Boolean = False
            ' Only the first media item's DeletedDate is checked to treat the dragged playlist as
            ' deleted.
            If droppedPlaylist.MediaItems.Count > 0 Then
                If droppedPlaylist.MediaItems(0).DeletedDate.HasValue = True Then
                    'Used when rebuilding the recylebin at startup.
                    isPlaylistDeleted = True
                End If
            End If
            ' Deleted playlists cannot go into the system "Recycle Bin" playlist, and deleted or
            ' system playlists cannot be dragged anywhere.
            If (CStr(GetDeletedDate(droppedPlaylist)) <> "" And Playlist.Name = "Recycle Bin" And Playlist.IsSystemPlaylist) Or isPlaylistDeleted = True Or droppedPlaylist.IsSystemPlaylist = True Then
                If nodePreviousDragOver IsNot Nothing Then
                    nodePreviousDragOver.BackColor = Color.Empty
                    nodePreviousDragOver.ForeColor = Color.Empty
                End If

                e.Effect = DragDropEffects.None
                DragAndDropAutoScroll(p, NodeDragOver)
                trvPlaylists.Refresh()
                Exit Sub
            End If

            ' Refresh erases placeholders drawn during the previous DragOver before the zone for
            ' this position is drawn.
            trvPlaylists.Refresh()
            'If close to top or bottmo of a node draw a line to show placeholder;else inside a folder
            'can only move next to other folders; cant put a list in a list
            If (CursorOffsetInNode) < NodeDragOver.Bounds.Height / 3 Then
                'can not add into files; do nothing)

                If NodeDragOver.Parent IsNot droppedNode.Parent Then
                    ' Top-zone drops only reorder siblings, so a node under a different parent
                    ' gets no placeholder and no effect change here.
                    Exit Sub
                End If
                ' The node is remembered but its highlight is cleared, so only the line above it
                ' marks the drop position.
                DrawFolderTopPlaceholders(trvPlaylists, NodeDragOver)
                nodePreviousDragOver = NodeDragOver
                DragAndDropAutoScroll(p, NodeDragOver)
                NodeDragOver.BackColor = Color.Empty
                NodeDragOver.ForeColor = Color.Empty
                Exit Sub
            ElseIf (CursorOffsetInNode) > (2 * NodeDragOver.Bounds.Height) / 3 Then
                'can not add below files; do nothing 
                If NodeDragOver.Parent IsNot droppedNode.Parent Then
                    ' The bottom zone has the same sibling-only rule as the top zone, placing the
                    ' node after the hovered one.
                    Exit Sub
                End If
                DrawLeafBottomPlaceholders(trvPlaylists, NodeDragOver, droppedNode.Parent)
                nodePreviousDragOver = NodeDragOver
                DragAndDropAutoScroll(p, NodeDragOver)
                NodeDragOver.BackColor = Color.Empty
                NodeDragOver.ForeColor = Color.Empty
                Exit Sub
            Else
                ' The middle zone means dropping into the hovered node; execution falls through to
                ' highlight it and pick Copy or Move.
                DrawAddToFolderPlaceholder(trvPlaylists, NodeDragOver)

            End If
        Else
            ' Data in any other format is refused and earlier highlights and placeholders are
            ' cleared.
            If nodePreviousDragOver IsNot Nothing Then
                nodePreviousDragOver.BackColor = Color.Empty
                nodePreviousDragOver.ForeColor = Color.Empty
            End If
            e.Effect = DragDropEffects.None
            trvPlaylists.Refresh()
            Exit Sub
        End If

        ' Reached by play drags from other list views and by middle-zone node drags; the node is
        ' highlighted and the Ctrl state chooses Copy or Move.
        NodeDragOver.BackColor = Color.FromKnownColor(KnownColor.Highlight)
        NodeDragOver.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
        nodePreviousDragOver = NodeDragOver
        DragAndDropAutoScroll(p, NodeDragOver)
        If e.KeyState = 9 Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.Move
        End If

    End Sub
End Class
