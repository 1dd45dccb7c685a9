' Keeps the playlist tab's list views laid out and lets the user reorder a playlist's media items
' by dragging them within lvwPlaylistItems. Hovering the tab refreshes the item list from the
' selected tree node's MediaPlayList, then resizes the list views, buttons and panel and fits
' their columns. ItemDrag starts a drag carrying the list's SelectedItems collection, whose type
' name the DragEnter, DragOver and DragDrop handlers check for. DragOver draws red insertion
' markers straight onto the list; DragLeave and later redraws erase them by invalidating. DragDrop
' applies the move to the playlist through MoveHere, mirrors it in the list view with cloned items
' and then recolors and renumbers the rows.
Imports System.Drawing.Imaging
Imports SYRITRAMessageBox
Imports JalnoTra
Imports JalnoTra.MediaPlayer
Imports Microsoft.Office.Interop
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub tabPlaylists_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPlaylists.MouseHover
        ' When CalroMex has a nonzero PlayRate, VideoStill is called before the tabs expand.
        If CalroMex.PlayRate <> 0 Then
            VideoStill()
        End If

        ExpandTabs()

        ' The refresh branch runs only when the width still equals mTabWidthCollapsed after
        ' ExpandTabs. Both Exit Sub statements leave through the Finally block, so its resize
        ' steps run in place of the ones after End If. Each call therefore runs exactly one copy
        ' of the resize steps.
        If TabControl1.Width = mTabWidthCollapsed Then
            'Tab has expanded on mouseover. Go ahead and refresh the playlist just in case.
            Try
                Dim mPlaylistToReselect As Integer = 0
                ' Defaults to row 0 when nothing is selected, so after a reload the first row gets
                ' selected.
                If lvwPlaylistItems.SelectedIndices.Count >= 1 Then mPlaylistToReselect = lvwPlaylistItems.SelectedIndices(0)

                Dim selTreeNode As TreeNode = trvPlaylists.SelectedNode
                If selTreeNode IsNot Nothing Then
                    If selTreeNode.Tag IsNot Nothing Then
                        ' The media items are refreshed before they are counted, so the count
                        ' below reflects the playlist's current contents.
                        selTreeNode.Tag.MediaItems.Refresh()
                        Dim selPlaylist As MediaPlayList
                        selPlaylist = selTreeNode.Tag

                        'get number of play items, not including playlists
                        Dim mItemCount As Integer = selPlaylist.MediaItems.Count
                        For Each m As MediaItem In selPlaylist.MediaItems
                            ' The exact type names are compared, so only items whose runtime type
                            ' is MediaPlayList itself are left out of the count. These nested
                            ' playlists do not get rows in the list view. For example, 12 media
                            ' items that include 2 nested playlists give a count of 10.
                            If m.GetType.ToString = GetType(MediaPlayList).ToString Then mItemCount -= 1
                        Next

                        'If playlist has changed, refresh it.
                        If lvwPlaylistItems.Items.Count <> mItemCount Then
                            ' The list is reloaded only when its row count differs from the
                            ' playlist's playable count. A change that keeps the count the same
                            ' does not trigger a reload.
                            LoadMediaItemsInListView(selTreeNode, True)
                            'reselect selected item if there was one
                            If lvwPlaylistItems.Items(mPlaylistToReselect) IsNot Nothing Then
                                lvwPlaylistItems.Items(mPlaylistToReselect).Selected = True
                                lvwPlaylistItems.Items(mPlaylistToReselect).EnsureVisible()
                            End If
                        End If
                    End If
                End If
                Exit Sub
            Catch ex As Exception
                Exit Sub
            Finally
                'there is some formula for being able to have the tree view size and the list view size to keep the total tab width the same size and shrink all together and the list view does not end up it all showing on the left.
                'i got lucky on this number (estimated) for my form.
                'The problem was that the lvwPlaylistItems didn't shirink all the way down. It ended up cutting off it's left side again when it was only half way shirinked.
                'hardcoding may not be adaptable to different width resolutions. May need to work that our so it's calculated each time.

                lvwPlaylistItems.Width = TabControl1.Width - trvPlaylists.Width - 14

                'cloud grid
                lvwCloudMediaItems.Width = lvwPlaylistItems.Width - lvwCloudMediaItems.Location.X - 17
                btnMinimizePlaylists.Location = New Point(lvwPlaylistItems.Location.X + lvwPlaylistItems.Width - 20, btnMinimizePlaylists.Location.Y)
                picCloudLarge.Location = New Point(lvwCloudMediaItems.Location.X + lvwCloudMediaItems.Width - picCloudLarge.Width, picCloudLarge.Location.Y)
                panelCloudPlaylistDetails.Width = tabPlaylists.Width - panelCloudPlaylistDetails.Location.X
                panelCloudPlaylistDetails.Height = lvwPlaylistItems.Height

                resizePlaylistColumns()
                ' The argument 5 is the column index that the column fitter leaves untouched.
                resizeCloudPlaylistColumns(5)
            End Try
        End If

        ' This resize runs only when the refresh branch was skipped. It matches the steps in the
        ' Finally block above.
        lvwPlaylistItems.Width = TabControl1.Width - trvPlaylists.Width - 14
        'cloud grid
        lvwCloudMediaItems.Width = lvwPlaylistItems.Width - lvwCloudMediaItems.Location.X - 17
        btnMinimizePlaylists.Location = New Point(lvwPlaylistItems.Location.X + lvwPlaylistItems.Width - 20, btnMinimizePlaylists.Location.Y)
        picCloudLarge.Location = New Point(lvwCloudMediaItems.Location.X + lvwCloudMediaItems.Width - picCloudLarge.Width, picCloudLarge.Location.Y)
        panelCloudPlaylistDetails.Width = tabPlaylists.Width - panelCloudPlaylistDetails.Location.X
        panelCloudPlaylistDetails.Height = lvwPlaylistItems.Height

        resizePlaylistColumns()
        resizeCloudPlaylistColumns(5)
    End Sub

    ''' <summary>
    ''' Starts at index 1, so column 0 and the ignoreColumn index are never resized. Each other
    ''' column is auto-sized to its content and then widened to at least its header text width plus
    ''' 5 pixels. For example, a header that measures 40 pixels keeps the column at 45 pixels or
    ''' more. BeginUpdate and EndUpdate suppress repainting while the widths change.
    ''' </summary>
    Private Sub resizeCloudPlaylistColumns(Optional ByVal ignoreColumn As Int16 = 5)
        Me.lvwCloudMediaItems.BeginUpdate()

        For intColumnCounter As Integer = 1 To (Me.lvwCloudMediaItems.Columns.Count - 1)
            If intColumnCounter <> ignoreColumn Then
                Me.lvwCloudMediaItems.Columns(intColumnCounter).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                Dim headerSize As Integer = System.Windows.Forms.TextRenderer.MeasureText(Me.lvwCloudMediaItems.Columns(intColumnCounter).Text, Me.lvwCloudMediaItems.Font).Width + 5
                If Me.lvwCloudMediaItems.Columns(intColumnCounter).Width < headerSize Then
                    Me.lvwCloudMediaItems.Columns(intColumnCounter).Width = headerSize
                End If
                ' The last column is fitted only when the loop reaches it. If ignoreColumn equals
                ' the last index, the last column is never stretched.
                If intColumnCounter = (Me.lvwCloudMediaItems.Columns.Count - 1) Then
                    ResizeCloudLastPlaylistItemsColumn()
                End If
            End If
        Next
        Me.lvwCloudMediaItems.EndUpdate()
    End Sub

    ''' <summary>
    ''' Stretches the last cloud column over the width that the other columns leave free, with 2
    ''' pixels spare. For example, a list 600 pixels wide whose other columns total 450 gets a last
    ''' column of 148. Any exception, such as TopItem being Nothing, ends the method without a
    ''' change.
    ''' </summary>
    Private Sub ResizeCloudLastPlaylistItemsColumn()
        Try
            Dim intColumnsWidths As Int16
            For intIndex As Int16 = 0 To (Me.lvwCloudMediaItems.Columns.Count - 2)
                intColumnsWidths += DirectCast(Me.lvwCloudMediaItems.Columns(intIndex), ColumnHeader).Width
            Next

            ' An empty list shows no scroll bar, so the last column is set to exactly the free
            ' width, whether it grows or shrinks.
            If Me.lvwCloudMediaItems.Items.Count = 0 Then
                If Me.lvwCloudMediaItems.Columns(Me.lvwCloudMediaItems.Columns.Count - 1).Width <> Me.lvwCloudMediaItems.Width - intColumnsWidths - 2 Then
                    Me.lvwCloudMediaItems.Columns(Me.lvwCloudMediaItems.Columns.Count - 1).Width = Me.lvwCloudMediaItems.Width - intColumnsWidths - 2
                End If
                Exit Sub
            Else
                'Does not have vert scroll bar, so size last column with large width.
                Dim intTotalCount As Integer = Me.lvwCloudMediaItems.Items.Count
                Dim intRowHeight As Integer = Me.lvwCloudMediaItems.Items(0).Bounds.Height
                ' This is the number of rows that fit below the column header. Once the item
                ' count reaches it, a vertical scroll bar is assumed.
                Dim intNumRows As Integer = (Me.lvwCloudMediaItems.ClientRectangle.Height - Me.lvwCloudMediaItems.TopItem.Bounds.Top) \ intRowHeight
                'Has vert scroll bar...remove width of vert scroll bar from last collumn width.
                If Me.lvwCloudMediaItems.Columns(Me.lvwCloudMediaItems.Columns.Count - 1).Width < Me.lvwCloudMediaItems.Width - intColumnsWidths - 2 Then
                    Me.lvwCloudMediaItems.Columns(Me.lvwCloudMediaItems.Columns.Count - 1).Width = Me.lvwCloudMediaItems.Width - intColumnsWidths - 2
                End If
                ' 17 pixels are taken off for the assumed vertical scroll bar. On the next call
                ' the column is narrower than the free width, so it is widened again and then
                ' reduced again. Repeated calls therefore settle on the same width.
                If intTotalCount >= intNumRows Then Me.lvwCloudMediaItems.Columns(Me.lvwCloudMediaItems.Columns.Count - 1).Width -= 17
            End If

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub lvwPlaylistItems_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvwPlaylistItems.ItemDrag
        ' The data object is the live SelectedItems collection. Its type name is the format string
        ' the drop handlers look for.
        lvwPlaylistItems.DoDragDrop(lvwPlaylistItems.SelectedItems, DragDropEffects.All)
    End Sub

    Private Sub lvwPlaylistItems_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlaylistItems.DragEnter
        ' While a sorter is set, the effect is never set to Move, so no reorder drop is accepted.
        ' DragDrop makes the same check.
        If Me.lvwPlaylistItems.ListViewItemSorter Is Nothing Then
            For Each fmt As String In e.Data.GetFormats
                Dim idf As String = "System.Windows.Forms.ListView+SelectedListViewItemCollection"
                If fmt.Equals(idf) Then
                    e.Effect = DragDropEffects.Move
                End If
            Next
        End If
    End Sub

    Private Sub lvwPlaylistItems_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlaylistItems.DragLeave
        ' The markers are drawn with CreateGraphics outside the normal paint cycle, so
        ' invalidating the list is what erases them.
        lvwPlaylistItems.Invalidate()
    End Sub

    Private Sub lvwPlayListItems_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlaylistItems.DragOver
        ' The drag coordinates are in screen space and must be converted to client space before
        ' the hit test.
        Dim p As Point = lvwPlaylistItems.PointToClient(New Point(e.X, e.Y))
        Dim selItem As ListViewItem = Me.lvwPlaylistItems.GetItemAt(p.X, p.Y)
        Dim c As Color = Color.Red
        If Me.lvwPlaylistItems.ListViewItemSorter Is Nothing Then
            If e.Data.GetDataPresent("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                Dim temp As Object = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
                Dim g As Graphics = Me.lvwPlaylistItems.CreateGraphics()
                If selItem Is Nothing Then
                    Dim headerRect As Rectangle = Me.lvwPlaylistItems.ClientRectangle
                    ' The rectangle is moved down 20 pixels while keeping its height. Points above
                    ' y = 20 fall outside it and are rejected, so hovering over the column header
                    ' refuses the drop.
                    headerRect.Y = 20
                    If headerRect.Contains(p) = False Then
                        e.Effect = DragDropEffects.None
                        Me.lvwPlaylistItems.Invalidate()
                        g.Dispose()
                        Exit Sub
                    End If
                    e.Effect = DragDropEffects.Move
                    ' Clearing the remembered target forces the next hover over an item to
                    ' invalidate the list, which erases this end-of-list marker.
                    If playPreviousDragOver IsNot Nothing Then
                        playPreviousDragOver = Nothing
                        Me.lvwPlaylistItems.Invalidate()
                    End If
                    ' Over blank space below the rows, the marker goes under the last row because
                    ' DragDrop appends items dropped there.
                    selItem = Me.lvwPlaylistItems.Items(Me.lvwPlaylistItems.Items.Count - 1)
                    Using markerPen As New Pen(c, 2), markerBrush As New SolidBrush(c)
                        ' Draws a 2-pixel line with a right-pointing triangle at the left edge and
                        ' a left-pointing triangle 4 pixels in from the right edge.
                        g.DrawLine(markerPen, New Point(selItem.Bounds.X, selItem.Bounds.Y + selItem.Bounds.Height), New Point(selItem.Bounds.X + Me.lvwPlaylistItems.Bounds.Width, selItem.Bounds.Y + selItem.Bounds.Height))
                        g.FillPolygon(markerBrush, New Point() {New Point(selItem.Bounds.X, selItem.Bounds.Y + selItem.Bounds.Height - 5), New Point(selItem.Bounds.X + 5, selItem.Bounds.Y + selItem.Bounds.Height), New Point(selItem.Bounds.X, selItem.Bounds.Y + selItem.Bounds.Height + 5)})
                        g.FillPolygon(markerBrush, New Point() {New Point(Me.lvwPlaylistItems.Bounds.Width - 4, selItem.Bounds.Y + selItem.Bounds.Height - 5), New Point(Me.lvwPlaylistItems.Bounds.Width - 9, selItem.Bounds.Y + selItem.Bounds.Height), New Point(Me.lvwPlaylistItems.Bounds.Width - 4, selItem.Bounds.Y + selItem.Bounds.Height + 5)})
                    End Using
                    g.Dispose()
                Else
                    ' The list is repainted only when the hovered row changes, so the marker does
                    ' not flicker while the cursor stays on one row.
                    If playPreviousDragOver IsNot Nothing Then
                        If playPreviousDragOver.Equals(selItem) = False Then
                            Me.lvwPlaylistItems.Invalidate()
                        End If
                    Else
                        Me.lvwPlaylistItems.Invalidate()
                    End If
                    playPreviousDragOver = selItem
                    For Each lvItem As ListViewItem In Me.lvwPlaylistItems.SelectedItems
                        ' Dropping onto one of the dragged rows is refused, since moving items
                        ' before themselves has no target.
                        If lvItem.Index = selItem.Index Then
                            e.Effect = DragDropEffects.None
                            selItem.EnsureVisible()
                            g.Dispose()
                            Exit Sub
                        End If
                    Next
                    Using markerPen As New Pen(c, 2), markerBrush As New SolidBrush(c)
                        ' Here the marker sits on the top edge of the hovered row, because
                        ' DragDrop inserts the items before that row.
                        g.DrawLine(markerPen, New Point(selItem.Bounds.X, selItem.Bounds.Y), New Point(selItem.Bounds.X + Me.lvwPlaylistItems.Bounds.Width, selItem.Bounds.Y))
                        g.FillPolygon(markerBrush, New Point() {New Point(selItem.Bounds.X, selItem.Bounds.Y - 5), New Point(selItem.Bounds.X + 5, selItem.Bounds.Y), New Point(selItem.Bounds.X, selItem.Bounds.Y + 5)})
                        g.FillPolygon(markerBrush, New Point() {New Point(Me.lvwPlaylistItems.Bounds.Width - 4, selItem.Bounds.Y - 5), New Point(Me.lvwPlaylistItems.Bounds.Width - 9, selItem.Bounds.Y), New Point(Me.lvwPlaylistItems.Bounds.Width - 4, selItem.Bounds.Y + 5)})
                    End Using
                    g.Dispose()
                    ' EnsureVisible scrolls the list when the cursor hovers a partly hidden row
                    ' during a drag.
                    selItem.EnsureVisible()
                    e.Effect = DragDropEffects.Move
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub lvwPlaylistItems_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlaylistItems.DragDrop

        'This dragdrop is used to drag one or more media item from the playlist detail listview
        'and drop it to a different spot in the playlist detail listview

        If lvwPlaylistItems.ListViewItemSorter IsNot Nothing Then
            Exit Sub
        End If

        ' The same hit test as DragOver decides the target, so the drop lands where the marker was
        ' shown.
        Dim p As Point = lvwPlaylistItems.PointToClient(New Point(e.X, e.Y))
        Dim selItem As ListViewItem = Me.lvwPlaylistItems.GetItemAt(p.X, p.Y)

        Dim temp As Object = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
        Dim insertAfter As ListViewItem = Nothing

        ' The previous index and colors are reset before rows are inserted and removed.
        mPrevIndex = -1
        mPrevBackColor = Color.Empty
        mPrevForeColor = Color.Empty

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim selPlaylist As MediaPlayList
            selPlaylist = trvPlaylists.SelectedNode.Tag

            ' Over blank space, each dragged item is moved after the playlist's current last media
            ' item. Each move therefore lands after the one before it, and the drag order is kept.
            ' For example, dragging A and B gives ..., A, B.
            If selItem Is Nothing Then
                'the dragged items were not dropped on any media item.
                'find their index in list view and add it to the end in the database
                For Each itm As ListViewItem In temp
                    Dim movedItm As New ListViewItem
                    ' A clone is added while the original stays in place. The originals are
                    ' removed further down through the selection.
                    movedItm = itm.Clone

                    'new version of videovault, MoveHere creates the new parent
                    selPlaylist.MoveHere(itm.Tag, selPlaylist, selPlaylist.MediaItems.Item(selPlaylist.MediaItems.Count - 1), NewItemLocation.After)

                    selPlaylist.MediaItems.Refresh()
                    lvwPlaylistItems.Items.Add(movedItm)
                    insertAfter = movedItm
                Next
            Else
                Dim newOrder As Integer = selItem.Index
                Dim i As Integer

                ' For a target row above 0, each item is moved before the target in turn, and its
                ' clone goes in at newOrder + i. For example, dropping A and B on row 3 puts A at
                ' 3 and B at 4, and the target shifts to 5.
                If newOrder <> 0 Then
                    For i = 0 To temp.Count - 1
                        Dim movedItm As New ListViewItem
                        movedItm = temp(i).clone

                        'new version of videovault, MoveHere creates the new parent
                        selPlaylist.MoveHere(temp(i).Tag, selPlaylist, selItem.Tag, NewItemLocation.Before)

                        selPlaylist.MediaItems.Refresh()
                        lvwPlaylistItems.Items.Insert(newOrder + i, movedItm)
                        insertAfter = movedItm
                    Next
                Else
                    ' For row 0, the items go in from last to first, each placed before whatever
                    ' is then first. For example, B goes to the top and then A goes in front of
                    ' it, so the result reads A, B. insertAfter therefore ends up as the first
                    ' dragged item.
                    For i = temp.Count - 1 To 0 Step -1
                        Dim movedItm As New ListViewItem
                        movedItm = temp(i).Clone

                        'new version of videovault, MoveHere creates the new parent
                        selPlaylist.MoveHere(temp(i).Tag, selPlaylist, selPlaylist.MediaItems.Item(newOrder), NewItemLocation.Before)

                        selPlaylist.MediaItems.Refresh()
                        lvwPlaylistItems.Items.Insert(newOrder, movedItm)
                        insertAfter = movedItm
                    Next
                End If
            End If

            'remove existing items
            For Each oItem As ListViewItem In lvwPlaylistItems.SelectedItems
                lvwPlaylistItems.Items.Remove(oItem)
            Next
            ' Clearing the remembered target and invalidating erases the last marker that DragOver
            ' drew.
            lvwPlaylistItems.SelectedItems.Clear()

            If playPreviousDragOver IsNot Nothing Then playPreviousDragOver = Nothing
            lvwPlaylistItems.Invalidate()

            'reset alternate colors if that option is set
            If gAltColorsPlaylistItems Then
                Try
                    Dim iCount As Integer = 1
                    For Each lvItem As ListViewItem In lvwPlaylistItems.Items
                        lvItem.Text = iCount

                        Dim itemIndex As Integer = lvItem.Index
                        'gray out clips that are the same angle
                        Dim m As MediaItem = lvItem.Tag
                        If m.GetType.ToString = GetType(JalnoTra.Play).ToString Then
                            Dim p1 As JalnoTra.Play = m

                            If itemIndex - 1 >= 0 Then
                                Dim prevItem As ListViewItem = lvwPlaylistItems.Items(itemIndex - 1)
                                Dim sameAngle As Boolean = False
                                m = prevItem.Tag
                                If m.GetType.ToString = GetType(JalnoTra.Play).ToString Then
                                    Dim p0 As JalnoTra.Play
                                    p0 = m
                                    ' A Play row with the same GameKey and PlayID as the Play row
                                    ' above it takes that row's color. Clips of the same play then
                                    ' read as one band.
                                    If p1.GameKey = p0.GameKey And p1.PlayID = p0.PlayID Then
                                        lvItem.BackColor = prevItem.BackColor
                                        sameAngle = True
                                    End If
                                End If

                                If Not sameAngle Then
                                    If gOldUI Then
                                        If prevItem.BackColor = SystemColors.Window Then
                                            lvItem.BackColor = SystemColors.ControlLight
                                        Else
                                            lvItem.BackColor = SystemColors.Window
                                        End If
                                    Else
                                        ' Otherwise the color alternates with the row above. In
                                        ' the new UI a row under a (75,75,75) row gets
                                        ' (115,115,115), and any other row gets (75,75,75).
                                        If prevItem.BackColor = Color.FromArgb(75, 75, 75) Then
                                            lvItem.BackColor = Color.FromArgb(115, 115, 115)
                                        Else
                                            lvItem.BackColor = Color.FromArgb(75, 75, 75)
                                        End If
                                    End If
                                End If
                            End If

                        Else
                            ' Rows that are not Play items take the color of the row above them.
                            If itemIndex - 1 >= 0 Then
                                Dim prevItem As ListViewItem = lvwPlaylistItems.Items(itemIndex - 1)
                                lvItem.BackColor = prevItem.BackColor
                            End If
                        End If

                        iCount += 1

                    Next 'item in grid

                Catch ex As Exception
                    ' A failure while recoloring leaves the remaining rows as they are and does
                    ' not stop the selection step that follows.
                    Exit Try
                End Try
            End If

            ' The last clone inserted is selected and focused, so a later reorder starts from the
            ' moved items.
            If insertAfter IsNot Nothing Then
                insertAfter.Selected = True
                insertAfter.Focused = True
            End If

        Catch ex As Exception
            ' Any other failure is reported with the exception attached. The Finally block then
            ' restores the arrow cursor.
            Messagebox.Show("Drag and drop of media items failed." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub lvwPlays_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwPlays.DragEnter
        ' The lvwPlays list accepts a move for the same format string, and Exit Sub stops at the
        ' first match. No sorter check is made here.
        For Each fmt As String In e.Data.GetFormats
            Dim idf As String = "System.Windows.Forms.ListView+SelectedListViewItemCollection"
            If fmt.Equals(idf) Then
                e.Effect = DragDropEffects.Move
                Exit Sub
            End If
        Next
    End Sub

    Private Sub lvwPlays_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlays.DragLeave
        ' Invalidating repaints lvwPlays when a drag leaves it.
        lvwPlays.Invalidate()
    End Sub

End Class
