' Drag and drop for the playlists dialog is handled here, in two places. In the item list, rows
' can be reordered by dropping them on other rows. They can also be dropped onto a playlist node
' in the tree, which moves or copies them, or deletes them when the node is the system Recycle
' Bin. In the tree, playlist nodes can be moved before, after or into another playlist. Each
' drag-over handler decides CanDrop from the hit target. Each drop handler reads the dragged items
' from the control's drag-drop service, updates the playlist model and then reloads the affected
' tree nodes. After a reorder, the list rows are renumbered and their alternating background
' colors are recomputed.
Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class frmPlayLists
    Inherits CalmeTia.VisionDialogFormBase


#Region "Event Handlers Parts"

    ''' <summary>
    ''' Loads the list with the items of whichever node the breadcrumb resolved its path to.
    ''' </summary>
    Private Sub bcrmbPlaylistTree_PathParsed(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.BreadCrumb.PathParsedEventArgs) Handles bcrmbPlaylistTree.PathParsed
        LoadPlayItems(args.SelectedNode)
    End Sub

#End Region

#Region "Methods"

#Region "PlayList Tree Related"

    ''' <summary>
    ''' Decides whether a drop lands before or after the given row by comparing the drop point's Y
    ''' with half the row height. For example, row index 4 with height 20 gives halfway 10, so Y =
    ''' 15 returns 5. Dropping on the lower half of the last row returns Items.Count, which the
    ''' caller treats as appending.
    ''' </summary>
    Private Function GetTargetRowIndex(ByVal row As Telerik.WinControls.UI.ListViewDataItem,
                                       ByVal dropLocation As Point) _
        As Integer

        ' CInt rounds halves to even, so a height of 21 gives 10.5 and then 10.
        Dim halfway As Integer =
                CInt(row.ActualSize.Height /
                     2)
        Dim targetRowIndex As Integer = TelerikExtensions.Index(row)

        If dropLocation.Y > halfway Then
            '// target row index should be next 
            targetRowIndex += 1
        End If
        Return targetRowIndex
    End Function

#End Region


#End Region


    ''' <summary>
    ''' Accepts drops on a row, on a cell, on the list element itself (empty space below the rows)
    ''' or on a playlist tree node; any other target shows the no-drop cursor.
    ''' </summary>
    Private Sub rlvwPlaylistItems_PreviewDragOver(sender As Object, e As RadDragOverEventArgs)

        e.CanDrop =
            TypeOf e.HitTarget Is ListViewDataItem OrElse
            TypeOf e.HitTarget Is DetailListViewDataCellElement OrElse
            TypeOf e.HitTarget Is DetailListViewElement OrElse
            TypeOf e.HitTarget Is TreeNodeElement

    End Sub

    ''' <summary>
    ''' Has two branches. A drop on a tree node transfers the dragged items to that playlist, and a
    ''' drop inside the list reorders the rows.
    ''' </summary>
    Private Sub rlvwPlaylistItems_PreviewDragDrop(sender As Object, e As RadDropEventArgs)

        ' The service exposes either DraggedItems for a multi-row drag or DraggedItem for a single
        ' row, so both branches below check for both.
        Dim radService As ListViewDragDropService = Me.rlvwPlaylistItems.ListViewElement.DragDropService

        If TypeOf e.HitTarget Is TreeNodeElement Then
            Dim targetNodeElement As TreeNodeElement = DirectCast(e.HitTarget, TreeNodeElement)
            Dim targetNode As RadTreeNode = targetNodeElement.Data
            Dim targetPlaylist As JalnoTra.MediaPlayList = TryCast(targetNode.Tag, MediaPlayList)
            ' A node whose Tag is not a MediaPlayList ends the drop here without setting
            ' e.Handled.
            If targetPlaylist Is Nothing Then Exit Sub 'we dropped the items on anything but a playlist

            ' Dropping onto the node that is already selected in the tree is ignored and the
            ' cursor is restored.
            If targetNode.Equals(trvPlayLists.SelectedNode) Then
                Me.Cursor = Cursors.Arrow
                Exit Sub 'dropped to the same list we are dragging from.
            End If

            ' Both tests are needed, so a user playlist that happens to be named "Recycle Bin" is
            ' treated as an ordinary target. `And` evaluates both sides.
            If targetPlaylist.Name = "Recycle Bin" And
                targetPlaylist.IsSystemPlaylist Then
                DeleteMediaItems()
                Exit Sub
            End If


            ' Stays False unless the user answers Yes in the copy prompt below.
            Dim copyAnnos As Boolean = False
            ' The keys are read once, before a prompt takes the user's hand off them.
            Dim moveItems As Boolean = (ModifierKeys = Keys.None)
            ' Because this constant is True, a prompt is always shown. If it were False, drops
            ' would proceed with no prompt and without copying annotations.
            Const confirmDrop As Boolean = True
            If confirmDrop Then
                ' moveItems is True only when no modifier key was held. Any modifier, such as
                ' Ctrl, Shift or Alt, takes the copy path instead.
                If moveItems Then

                    Dim answer As DialogResult =
                            RadMessageBox.Show(Me,
                                               "Are you sure you want to move the selected media items to '" &
                                               targetPlaylist.Name & "'?",
                                               "Move Media Items?",
                                               MessageBoxButtons.YesNo,
                                               RadMessageIcon.Question,
                                               MessageBoxDefaultButton.Button1, RightToLeft.No)

                    ' Declining the move ends the drop without transferring anything.
                    If answer = DialogResult.No Then
                        Exit Sub
                    End If
                Else
                    ' Cancel is the default button, so pressing Enter aborts the drop. No copies
                    ' the items without annotations.
                    Dim answer As DialogResult =
                            RadMessageBox.Show(Me,
                                               "Do you want to copy your annotations along with the media items?",
                                               "Copy Annotations?",
                                               MessageBoxButtons.YesNoCancel,
                                               RadMessageIcon.Question,
                                               MessageBoxDefaultButton.Button3, RightToLeft.No)

                    If answer = DialogResult.Yes Then
                        copyAnnos = True
                    ElseIf answer = DialogResult.Cancel Then
                        Exit Sub
                    End If
                End If

            End If

            ' Every dragged item goes to the same target playlist, with the same copyAnnos and
            ' moveItems flags.
            If radService.DraggedItems IsNot Nothing Then
                For Each draggedItem As ListViewDataItem In radService.DraggedItems
                    ' We will always have a MediaItem in the Tag of our ListViewDataItem objects.
                    Dim mediaItem As MediaItem = CType(draggedItem.Tag, MediaItem)
                    AddMediaItemToTreeNode(mediaItem, targetNode, targetPlaylist, copyAnnos, moveItems)

                Next
            Else
                Dim mediaItem As MediaItem = CType(radService.DraggedItem.Tag, MediaItem)
                AddMediaItemToTreeNode(mediaItem, targetNode, targetPlaylist, copyAnnos, moveItems)

            End If


        ElseIf TypeOf e.HitTarget Is ListViewDataItem OrElse
                TypeOf e.HitTarget Is DetailListViewDataCellElement OrElse
                TypeOf e.HitTarget Is DetailListViewElement Then

            ' A hit on the list element itself, meaning empty space, leaves the target row
            ' Nothing, which means append at the end.
            Dim targetRowElement As ListViewDataItem = Nothing
            If TypeOf e.HitTarget Is ListViewDataItem Then
                targetRowElement = DirectCast(e.HitTarget, ListViewDataItem)
            ElseIf TypeOf e.HitTarget Is DetailListViewDataCellElement Then
                targetRowElement = DirectCast(e.HitTarget, DetailListViewDataCellElement).Row
            End If

            Dim targetRowIndex As Integer
            If targetRowElement IsNot Nothing Then
                ' The half-height test can move the target to the next row. An index past the end,
                ' for example 5 in a 5-row list, becomes Nothing. Otherwise the row now at that
                ' index becomes the item the dragged rows are placed relative to.
                targetRowIndex = GetTargetRowIndex(targetRowElement, e.DropLocation)
                If targetRowIndex >= Me.rlvwPlaylistItems.Items.Count Then
                    targetRowElement = Nothing
                Else
                    targetRowElement = Me.rlvwPlaylistItems.Items(targetRowIndex)
                End If
            Else
                targetRowElement = Nothing
            End If

            ' While any sort is applied, manual reordering would be meaningless, so the drop is
            ' marked handled and nothing changes.
            If rlvwPlaylistItems.SortDescriptors IsNot Nothing AndAlso rlvwPlaylistItems.SortDescriptors.Count >
                0 Then
                e.Handled = True
                Exit Sub
            End If

            ' we store the items to be removed in a separate collection because we cannot remove objects while enumerating the collection.
            Dim listViewItemsToRemove = New List(Of ListViewDataItem)

            If radService.DraggedItems IsNot Nothing Then
                For Each draggedItem As ListViewDataItem In radService.DraggedItems
                    listViewItemsToRemove.Add(draggedItem)

                    ' Every dragged item is reordered against the same target row, so a multi-row
                    ' selection keeps its internal order.
                    ReOrderPlaylistItem(draggedItem, targetRowElement)
                Next
            Else
                listViewItemsToRemove.Add(radService.DraggedItem)
                ReOrderPlaylistItem(radService.DraggedItem, targetRowElement)

            End If

            ' remove just added listview items to prevent double entries
            For i As Integer = listViewItemsToRemove.Count - 1 To 0 Step -1
                ' Removal runs only after all ReOrderPlaylistItem calls, so the reorder logic
                ' still sees the dragged rows in the collection.
                Me.rlvwPlaylistItems.Items.Remove(listViewItemsToRemove(i))
            Next

            ' Clears the selection so that no stale selection remains on rows that have just been
            ' rebuilt.
            Me.rlvwPlaylistItems.SelectedItems.Clear()

            ' Renumbers column 0 from 1 in the current display order, keeping any trailing " *"
            ' marker. For example, a row showing "7 *" that is now second becomes "2 *".
            Dim r As Integer = 1

            For Each it As ListViewDataItem In Me.rlvwPlaylistItems.Items
                If Microsoft.VisualBasic.Right(it(0), 2) = " *" Then
                    it(0) = r.ToString & " *"
                Else
                    it(0) = r
                End If

                r += 1


                '   make sure sequence continues
                Try
                    ' Any exception in this block, for example a Tag that is not a MediaItem, is
                    ' swallowed, and the row keeps its current colors while numbering continues.
                    Dim x As Integer = Me.rlvwPlaylistItems.Items.IndexOf(it)

                    Dim currentPlayTag As MediaItem
                    Dim priorPlayTag As MediaItem
                    Dim priorPlay As ListViewDataItem

                    Dim currentPlay As JalnoTra.Play = Nothing
                    Dim compPlay As JalnoTra.Play = Nothing

                    currentPlayTag = CType(it.Tag, MediaItem)

                    ' Only a runtime type named exactly JalnoTra.Play counts as a play. For any
                    ' other media item, currentPlay stays Nothing and the item falls into the
                    ' plain alternating branch.
                    If currentPlayTag.GetType().ToString() = "JalnoTra.Play" Then
                        currentPlay = CType(currentPlayTag, JalnoTra.Play)
                    End If


                    ' The first row (x = 0) has no predecessor, so its colors are left unchanged.
                    If x - 1 >= 0 Then

                        priorPlay = Me.rlvwPlaylistItems.Items(x - 1)
                        priorPlayTag = CType(priorPlay.Tag, MediaItem)

                        If priorPlayTag.GetType().ToString() = "JalnoTra.Play" And
                        priorPlayTag.GetType().ToString() = "JalnoTra.Play" And Not currentPlay Is Nothing Then
                            compPlay = CType(priorPlayTag, JalnoTra.Play)

                            ' Consecutive rows that share GameKey and PlayID belong to the same
                            ' play, so they share one color band instead of alternating.
                            If currentPlay.GameKey = compPlay.GameKey And currentPlay.PlayID = compPlay.PlayID Then
                                'play was originally on the playlist, keep the prior item's colors
                                it.BackColor = priorPlay.BackColor
                                it.BackColor2 = priorPlay.BackColor2
                                Continue For
                            Else
                                ' With the old UI the bands alternate between Window and
                                ' ControlLight; otherwise they alternate between the two
                                ' AltItemBackgroundColor values.
                                If [Global].gOldUI Then
                                    'play was added, set color
                                    If priorPlay.BackColor = SystemColors.Window Then
                                        it.BackColor = SystemColors.ControlLight
                                        it.BackColor2 = SystemColors.ControlLight
                                    Else
                                        it.BackColor = SystemColors.Window
                                        it.BackColor2 = SystemColors.Window
                                    End If
                                Else
                                    'play was added, set color
                                    If priorPlay.BackColor = AltItemBackgroundColor1 Then
                                        it.BackColor = AltItemBackgroundColor2
                                        it.BackColor2 = AltItemBackgroundColor2
                                    Else
                                        it.BackColor = AltItemBackgroundColor1
                                        it.BackColor2 = AltItemBackgroundColor1
                                    End If
                                End If
                            End If
                        Else
                            ' A row that is not a play, or that follows one that is not, always
                            ' alternates against the prior row's color using the Alt colors,
                            ' whatever gOldUI says.
                            If priorPlay.BackColor = AltItemBackgroundColor1 Then
                                it.BackColor = AltItemBackgroundColor2
                                it.BackColor2 = AltItemBackgroundColor2
                            Else
                                it.BackColor = AltItemBackgroundColor1
                                it.BackColor2 = AltItemBackgroundColor1
                            End If
                        End If

                    End If   ' priorPlay


                Catch ex As Exception

                End Try


                Continue For


            Next

        End If
        ' Marking the event handled keeps the control's built-in drop processing from also acting
        ' on the rows.
        e.Handled = True
    End Sub


#Region "Treeview drag 'n drop"

    ''' <summary>
    ''' A drop is refused when the pointer is not over a node, and the tree is refreshed to clear
    ''' any drop feedback.
    ''' </summary>
    Private Sub trvPlayLists_PreviewDragOver(ByVal sender As Object, ByVal e As RadDragOverEventArgs)

        Dim targetNodeElement As TreeNodeElement = TryCast(e.HitTarget, TreeNodeElement)
        Dim targetNode As RadTreeNode = If(targetNodeElement Is Nothing, Nothing, targetNodeElement.Data)


        If targetNode Is Nothing Then
            e.CanDrop = False
            trvPlayLists.Refresh()
            Exit Sub
        End If

        Dim nodeYPos As Integer = trvPlayLists.PointToClient(Cursor.Position).Y - targetNode.GetTreeNodeBounds().Top

        Dim sourceNodeElement As TreeNodeElement = TryCast(e.DragInstance, TreeNodeElement)
        Dim sourceNode As RadTreeNode = sourceNodeElement.Data

        ' For a node that has a parent, dropping onto that parent or onto the node itself would
        ' change nothing, so such a drop is refused. Root nodes skip this test.
        If sourceNode IsNot Nothing AndAlso sourceNode IsNot Nothing AndAlso sourceNode.Parent IsNot Nothing AndAlso
           (targetNode.Equals(sourceNode.Parent) Or targetNode.Equals(sourceNode)) Then
            e.CanDrop = False
            trvPlayLists.Refresh()
            Exit Sub
        End If

        e.CanDrop = TypeOf e.HitTarget Is TreeNodeElement

    End Sub

    ''' <summary>
    ''' Moves, reorders or deletes a playlist by dropping its tree node onto another node.
    ''' </summary>
    Private Sub trvPlayLists_PreviewDragDrop(ByVal sender As Object, ByVal e As RadDropEventArgs)
        Dim dragService As TreeViewDragDropService = trvPlayLists.TreeViewElement.DragDropService

        If TypeOf e.HitTarget Is TreeNodeElement Then
            Dim targetNodeElement As TreeNodeElement = DirectCast(e.HitTarget, TreeNodeElement)
            Dim targetNode As RadTreeNode = targetNodeElement.Data


            Dim sourceNodeElement As TreeNodeElement = TryCast(e.DragInstance, TreeNodeElement)
            Dim sourceNode As RadTreeNode = sourceNodeElement.Data

            If sourceNodeElement IsNot Nothing AndAlso targetNodeElement IsNot Nothing AndAlso sourceNode IsNot Nothing AndAlso
               targetNode IsNot Nothing Then

                ' Dropping a node onto itself is a no-op.
                If sourceNode.Equals(targetNode) Then
                    e.Handled = True
                    Exit Sub
                End If


                ' Both node Tags are cast directly to MediaPlayList.
                Dim draggedPlaylist As JalnoTra.MediaPlayList = CType(sourceNode.Tag, JalnoTra.MediaPlayList)
                Dim targetPlaylist As JalnoTra.MediaPlayList = CType(targetNode.Tag, JalnoTra.MediaPlayList)

                ' Dropping onto the system Recycle Bin deletes the playlist. Only when
                ' DeletePlaylist returns True are both the bin and the former parent reloaded.
                ' Errors are shown in a message box instead of ending the drop.
                If targetPlaylist.Name = "Recycle Bin" And
                    targetPlaylist.IsSystemPlaylist Then

                    Try
                        Dim parent As RadTreeNode = sourceNode.Parent
                        If DeletePlaylist(draggedPlaylist, parent) Then
                            LoadMediaPlayListsInTreeNode(targetNode)
                            LoadMediaPlayListsInTreeNode(parent)
                        End If

                    Catch ex As Exception
                        RadMessageBox.Show(ex.Message, [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    End Try

                ElseIf Not (ModifierKeys = Keys.Control) Or
                    draggedPlaylist.OriginalParentPath <> "" Or Helpers.GetDeletedDate(draggedPlaylist) <> "" Then

                    ' This branch is skipped only when Ctrl is held and the playlist has neither
                    ' an OriginalParentPath nor a deleted date; in that case the drop is marked
                    ' handled with no change. A system playlist as the target is refused.
                    If targetPlaylist.IsSystemPlaylist Then
                        RadMessageBox.Show("Playlist '" & draggedPlaylist.Name & "' can't be moved because it's a system playlist.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                        Exit Sub
                    End If


                    ' Splits the target node's height into thirds. With a height of 24, Y below 8
                    ' places the playlist before the target, Y above 16 places it after, and
                    ' anything between moves it into the target.
                    Dim nodeYPos As Integer = trvPlayLists.PointToClient(Cursor.Position).Y - targetNode.GetTreeNodeBounds().Top

                    If nodeYPos < targetNode.GetTreeNodeBounds().Height / 3 Then

                        ' A before or after drop reorders the playlist among its current siblings.
                        ' The old parent performs the move, with targetPlaylist as the reference.
                        Dim lastparentPlaylist As MediaPlayList = DirectCast(draggedPlaylist.ParentObject, MediaPlayList)

                        lastparentPlaylist.MoveHere(draggedPlaylist, lastparentPlaylist, targetPlaylist,
                                                    NewItemLocation.Before)

                        Dim oldParent As RadTreeNode

                        ' The parent node is captured before the reload. The first child whose
                        ' text matches the dragged node is then selected, so duplicate names
                        ' select the first match.
                        oldParent = sourceNode.Parent

                        ' The parent's item collection is refreshed before its tree node is
                        ' reloaded, so the reload sees the new order.
                        lastparentPlaylist.MediaItems.Refresh()


                        LoadMediaPlayListsInTreeNode(sourceNode.Parent)

                        For Each newParentNode As RadTreeNode In oldParent.Nodes
                            If newParentNode.Text = sourceNode.Text Then
                                trvPlayLists.SelectedNode = newParentNode
                                Exit For
                            End If
                        Next
                    ElseIf nodeYPos > targetNode.GetTreeNodeBounds().Height * 2 / 3 Then

                        ' Same as the top-third case, but places the playlist after the target.
                        Dim lastparentPlaylist As MediaPlayList = DirectCast(draggedPlaylist.ParentObject, MediaPlayList)

                        lastparentPlaylist.MoveHere(draggedPlaylist, lastparentPlaylist, targetPlaylist,
                                                    NewItemLocation.After)

                        Dim oldParent As RadTreeNode

                        oldParent = sourceNode.Parent

                        lastparentPlaylist.MediaItems.Refresh()


                        LoadMediaPlayListsInTreeNode(sourceNode.Parent)

                        For Each newParentNode As RadTreeNode In oldParent.Nodes
                            If newParentNode.Text = sourceNode.Text Then
                                trvPlayLists.SelectedNode = newParentNode
                                Exit For
                            End If
                        Next

                    Else
                        ' A drop in the middle third asks for confirmation. Answering No refreshes
                        ' the tree and leaves e.Handled unset.
                        Dim answer As DialogResult =
                                RadMessageBox.Show(Me,
                                                   "Are you sure you want to move the '" & draggedPlaylist.Name & "' playlist to '" &
                                                   targetPlaylist.Name & "'?",
                                                   "Move Playlist?",
                                                   MessageBoxButtons.YesNo,
                                                   RadMessageIcon.Question,
                                                   MessageBoxDefaultButton.Button1)

                        If answer = DialogResult.No Then
                            trvPlayLists.Refresh()
                            Exit Sub
                        End If

                        Dim orgParent As RadTreeNode

                        orgParent = targetNode.Parent

                        ' The target becomes the new parent, and the playlist is added with no
                        ' reference sibling.
                        targetPlaylist.MoveHere(draggedPlaylist, targetPlaylist, Nothing, NewItemLocation.After)


                        ' The collections of both the old parent and the new parent are refreshed
                        ' and their nodes reloaded before the moved playlist is selected.
                        draggedPlaylist.ParentObject.MediaItems.Refresh()

                        LoadMediaPlayListsInTreeNode(sourceNode.Parent)

                        targetPlaylist.MediaItems.Refresh()

                        LoadMediaPlayListsInTreeNode(targetNode)

                        SelectTargetPlaylist(draggedPlaylist)

                    End If

                End If
                ' Every drop onto a node that reaches this point is marked handled, including a
                ' Ctrl drop that changed nothing.
                e.Handled = True
                Exit Sub
            End If

        Else
            ' A drop on anything other than a node is left to the tree's default handling.
            e.Handled = False
        End If

    End Sub

#End Region


    ''' <summary>
    ''' The context-menu item and the toolbar button both run the same AddMissingChunks routine.
    ''' </summary>
    Private Sub cmnuAddMissingChunksMediaItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cmnuAddMissingChunksMediaItem.Click
        AddMissingChunks()
    End Sub

    Private Sub cbtnAddMissingChunks_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cbtnAddMissingChunks.Click
        AddMissingChunks()
    End Sub

End Class
