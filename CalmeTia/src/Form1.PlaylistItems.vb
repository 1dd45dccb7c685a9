' Fills and runs the playlist-items ListView of Form1 for the playlist chosen in a tree node.
' LoadMediaItemsInListView rebuilds the columns and rows, then hands off to resizePlaylistColumns.
' Four fields are shared by the loader and the mouse and click handlers: mPrevIndex,
' mPrevBackColor and mPrevForeColor hold the row under the mouse and its colours before the gold
' highlight, and mSortedColPlaylistItems holds the last sorted column. The loader resets all four,
' because the rows they refer to are cleared. Column clicks sort the rows through a
' ListViewItemComparer and then renumber column 0 by groups of equal values.
Imports System.Data.SqlClient
Imports JalnoTra
Imports SYRITRAListenToMicrophoneControl
Imports SYRITRADownloadFileAsync
Imports SYRITRAMessageBox.Messagebox
Imports Microsoft.Office.Interop
Imports System.Net.Mail
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '****************mouse-over highlighting of listview items
    '****************mouse-over highlighting of listview items


    Private Sub LoadMediaItemsInListView(ByVal oSelectedNode As TreeNode, Optional ByVal showProgress As Boolean = True)

        ' Any exception not caught by the inner blocks ends the load with a message box. The
        ' Finally block still restores the cursor, clears the cancel flag and resizes the columns.
        Try

            Cursor = Cursors.WaitCursor

            lvwPlaylistItems.Items.Clear()

            ' The count panel is reset to its bare label and resized to that text. The selection
            ' handler fills in the number later.
            bBeganSearch = False
            panPlayCount.Text = "Item Count: "
            panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width

            ' Dropping the sorter keeps rows in playlist order while they are added. Setting the
            ' sorted column to -1 means the next header click sorts ascending.
            lvwPlaylistItems.ListViewItemSorter = Nothing
            mSortedColPlaylistItems = -1

            ClearSortArrows()

            '****************mouse-over highlighting of listview items
            mPrevIndex = -1
            ' The hover index is reset to -1 because the rows it pointed at were just cleared.
            ' Otherwise the mouse handlers would try to restore colours on a row that no longer
            ' exists.
            mPrevBackColor = Color.Empty
            mPrevForeColor = Color.Empty

            ' The node's Tag must hold a MediaPlaylist. Any other object throws here, and the
            ' outer Catch reports it.
            Dim objMPL As MediaPlaylist = DirectCast(oSelectedNode.Tag, MediaPlaylist)

            Try

                lvwPlaylistItems.BeginUpdate()
                ' Reset is called on the global definitions, and on the playlist's own definitions
                ' when it has any, before they are read below.
                gMPLManager.UADefinitions.Reset()
                If objMPL.UserAnnotationDefinitions.Count > 0 Then
                    objMPL.UserAnnotationDefinitions.Reset()
                End If

                ' The first five columns are fixed and are kept. Every column from index 5 onward
                ' is removed, working from the end so that the indexes still to be visited do not
                ' shift.
                If lvwPlaylistItems.Columns.Count > 5 Then
                    For i As Integer = lvwPlaylistItems.Columns.Count - 1 To 5 Step -1
                        lvwPlaylistItems.Columns.RemoveAt(i)
                    Next
                End If

                If objMPL.UserAnnotationDefinitions.Count <> 0 Then

                    ' One column is made per playlist annotation definition, in AnnotationOrder.
                    ' Each is named "col" plus the annotation name, which is the key the row loop
                    ' uses to find an annotation's column. A Comment column always follows.
                    For Each objUAD As MediaItemUserAnnotationDefinition In objMPL.UserAnnotationDefinitions.Definitions.Values.OrderBy(Function(ud) ud.AnnotationOrder)

                        Dim oColumnHeader1 As ColumnHeader
                        oColumnHeader1 = New ColumnHeader
                        oColumnHeader1.Name = "col" & objUAD.UserAnnotationDefinition.AnnotationName
                        oColumnHeader1.Text = objUAD.UserAnnotationDefinition.AnnotationName
                        oColumnHeader1.Width = objUAD.UserAnnotationDefinition.Size
                        lvwPlaylistItems.Columns.Add(oColumnHeader1)

                    Next

                    Dim oColumnHeader As ColumnHeader
                    oColumnHeader = New ColumnHeader
                    oColumnHeader.Name = "colComment"
                    oColumnHeader.Text = "Comment"
                    oColumnHeader.Width = 120
                    lvwPlaylistItems.Columns.Add(oColumnHeader)
                Else
                    Dim oColumnHeader As ColumnHeader
                    oColumnHeader = New ColumnHeader
                    oColumnHeader.Name = "colComment"
                    oColumnHeader.Text = "Comment"
                    oColumnHeader.Width = 120
                    lvwPlaylistItems.Columns.Add(oColumnHeader)
                End If


            Catch ex As Exception

                ' If building the annotation columns throws, the partly added columns are removed
                ' again. The fixed Position, Grade and Comment columns are used instead.
                If lvwPlaylistItems.Columns.Count > 5 Then
                    For i As Integer = lvwPlaylistItems.Columns.Count - 1 To 5 Step -1
                        lvwPlaylistItems.Columns.RemoveAt(i)
                    Next
                End If

                Dim oColumnHeader As ColumnHeader
                oColumnHeader = New ColumnHeader
                oColumnHeader.Name = "colPosition"
                oColumnHeader.Text = "Position"
                oColumnHeader.Width = 80
                lvwPlaylistItems.Columns.Add(oColumnHeader)

                oColumnHeader = New ColumnHeader
                oColumnHeader.Name = "colGrade"
                oColumnHeader.Text = "Grade"
                oColumnHeader.Width = 80
                lvwPlaylistItems.Columns.Add(oColumnHeader)

                oColumnHeader = New ColumnHeader
                oColumnHeader.Name = "colComment"
                oColumnHeader.Text = "Comment"
                oColumnHeader.Width = 120
                lvwPlaylistItems.Columns.Add(oColumnHeader)
            End Try

            Try

                ' These columns depend on the playlist object itself, cast to MediaItem, not on
                ' its items. They are added only when the playlist has an original parent path or
                ' a deleted date, and the check runs only when the playlist holds items. Any
                ' failure here is ignored.
                If objMPL.MediaItems.Count > 0 Then

                    If DirectCast(objMPL, MediaItem).OriginalParentPath <> "" _
                    Or GetDeletedDate(objMPL) <> "" Then

                        ' Date Deleted goes in at index 5 and Original Location at index 6, ahead
                        ' of the annotation and Comment columns. Both header and display position
                        ' are set so they appear in that place.
                        If Not lvwPlaylistItems.Columns.ContainsKey("colDeletedDate") Then

                            Dim oColumnHeader As ColumnHeader
                            oColumnHeader = New ColumnHeader
                            oColumnHeader.Name = "colDeletedDate"
                            oColumnHeader.Text = "Date Deleted"
                            oColumnHeader.Width = 130
                            oColumnHeader.DisplayIndex = 5

                            lvwPlaylistItems.Columns.Insert(5, oColumnHeader)

                            oColumnHeader = New ColumnHeader
                            oColumnHeader.Name = "colOriginalParentPath"
                            oColumnHeader.Text = "Original Location"
                            oColumnHeader.Width = 225
                            oColumnHeader.DisplayIndex = 6

                            lvwPlaylistItems.Columns.Insert(6, oColumnHeader)

                        End If

                    Else

                        ' Columns at index 5 and above were already removed, so these removals
                        ' only act if the columns are still present.
                        If lvwPlaylistItems.Columns.ContainsKey("colDeletedDate") Then
                            lvwPlaylistItems.Columns.RemoveByKey("colDeletedDate")
                        End If

                        If lvwPlaylistItems.Columns.ContainsKey("colOriginalParentPath") Then
                            lvwPlaylistItems.Columns.RemoveByKey("colOriginalParentPath")
                        End If

                    End If

                End If


            Catch ex As Exception

            End Try

            Dim objUAC As UserAnnotation
            Dim objColumnHeader As ColumnHeader
            ' New annotation columns found while loading rows are inserted at iColIndex. It starts
            ' at 5, or at 7 when the two deleted-item columns hold positions 5 and 6, and it moves
            ' right after each insert.
            Dim iColIndex As Short = 5
            If lvwPlaylistItems.Columns.ContainsKey("colDeletedDate") Then iColIndex = 7

            Dim iIndex As Integer = 0

            ' mCancelLoadMediaItems is checked before each item, so a load can stop partway. The
            ' rows already added stay in the list.
            For Each objMediaItem As MediaItem In objMPL.MediaItems

                If mCancelLoadMediaItems Then Exit For

                ' The match is on the exact runtime type name. Items of any other type are skipped
                ' and are not given a running number.
                Select Case objMediaItem.GetType.ToString

                    Case "JalnoTra.Play"

                        ' iIndex counts only the rows actually added, so column 0 shows 1, 2, 3
                        ' and so on in playlist order.
                        iIndex += 1

                        Dim objPlay As JalnoTra.Play
                        objPlay = DirectCast(objMediaItem, JalnoTra.Play)

                        Dim oLVI As ListViewItem
                        oLVI = New ListViewItem

                        oLVI.Text = iIndex
                        oLVI.SubItems.Add(objPlay.PlayID)
                        ' Play is cast to VideoClip to read VideoSource. The enum is shown by its
                        ' member name, not its number.
                        oLVI.SubItems.Add(CType(DirectCast(objPlay, JalnoTra.VideoClip).VideoSource, System.Enum).ToString)
                        oLVI.SubItems.Add(objPlay.Name)
                        oLVI.SubItems.Add(objPlay.Description)

                        Dim j As Integer
                        ' Every column from index 5 onward first gets a blank subitem, so the row
                        ' has exactly one subitem per column. Annotation values then overwrite
                        ' those blanks by column index.
                        For j = 5 To lvwPlaylistItems.Columns.Count - 1
                            oLVI.SubItems.Add("")
                        Next


                        Dim k As Integer
                        For k = 0 To objPlay.UserAnnotations.Count - 1

                            objUAC = objPlay.UserAnnotations.Item(k)

                            Dim objColumnHeaderKey As ColumnHeader
                            ' Columns.Item with a key gives Nothing when no column has that name.
                            ' That result is the signal that this annotation has no column yet.
                            objColumnHeaderKey = lvwPlaylistItems.Columns.Item("col" & objUAC.AnnotationName)

                            If Not objColumnHeaderKey Is Nothing Then
                                oLVI.SubItems.Item(objColumnHeaderKey.Index).Text = objUAC.Value
                            Else

                                ' With 6 columns (five fixed plus Comment), a row holds 6
                                ' subitems. Inserting a new column at 5 and a subitem at 5 in this
                                ' row gives 7, and Comment moves to 6. Every row already in the
                                ' list gets a blank subitem at 5 as well, so the values below stay
                                ' under the right headers.
                                objColumnHeader = New ColumnHeader
                                objColumnHeader.Name = "col" & objUAC.AnnotationName
                                objColumnHeader.Text = objUAC.AnnotationName
                                objColumnHeader.Width = 80
                                lvwPlaylistItems.Columns.Insert(iColIndex, objColumnHeader)

                                Dim objListViewSubItem As ListViewItem.ListViewSubItem

                                objListViewSubItem = New ListViewItem.ListViewSubItem
                                oLVI.SubItems.Insert(iColIndex, objListViewSubItem)
                                oLVI.SubItems.Item(iColIndex).Text = objUAC.Value

                                Dim l As Integer
                                For l = 0 To lvwPlaylistItems.Items.Count - 1
                                    objListViewSubItem = New ListViewItem.ListViewSubItem
                                    lvwPlaylistItems.Items(l).SubItems.Insert(iColIndex, objListViewSubItem)
                                    lvwPlaylistItems.Items(l).SubItems.Item(iColIndex).Text = ""
                                Next

                                ' The next annotation that needs a new column lands to the right
                                ' of this one. Annotation columns therefore keep the order in
                                ' which they were first met.
                                iColIndex += 1

                                Dim objUAD As UserAnnotationDefinition

                                Try
                                    ' The new column is also recorded as a definition on the
                                    ' playlist. It is copied from the first global definition with
                                    ' the same name, taking its ID and Size. If no name matches or
                                    ' an exception occurs, the column stays but no definition is
                                    ' added.
                                    gMPLManager.UADefinitions.Reset()
                                    For Each objUAD In gMPLManager.UADefinitions
                                        If objUAD.AnnotationName = objUAC.AnnotationName Then
                                            objMPL.UserAnnotationDefinitions.Add(New MediaItemUserAnnotationDefinition(0, objMPL.MediaItemID, objUAD.ID, objUAD.AnnotationName, objUAD.Size))
                                            Exit For
                                        End If
                                    Next
                                Catch e As Exception
                                End Try

                            End If
                        Next

                        ' The deleted date is written only when the item has an original parent
                        ' path or a date. Otherwise the blank subitem stays.
                        If lvwPlaylistItems.Columns.ContainsKey("colDeletedDate") Then
                            Dim sDelDate As String = ""
                            sDelDate = GetDeletedDate(objPlay)
                            If DirectCast(objPlay, MediaItem).OriginalParentPath <> "" _
                             Or sDelDate <> "" Then

                                oLVI.SubItems.Item(lvwPlaylistItems.Columns.Item("colDeletedDate").Index).Text = sDelDate

                            End If
                        End If

                        If lvwPlaylistItems.Columns.ContainsKey("colOriginalParentPath") Then
                            oLVI.SubItems.Item(lvwPlaylistItems.Columns.Item("colOriginalParentPath").Index).Text = DirectCast(objPlay, MediaItem).OriginalParentPath
                        End If

                        ' The Tag holds the media object. The colouring code reads it back from
                        ' the previous row, and other handlers can reach the item through it.
                        oLVI.Tag = (objPlay)

                        lvwPlaylistItems.Items.Add(oLVI)

                        ' Rows are banded in alternating colours. A Play with the same GameKey and
                        ' PlayID as the Play just above keeps that row's colour, so repeats of one
                        ' play form a single band. Any other change toggles the colour. The first
                        ' row (index 0) keeps the default colour.
                        If gAltColorsPlaylistItems Then

                            Try
                                Dim g As Integer = oLVI.Index
                                If (g - 1) >= 0 Then

                                    Dim lviPrev As ListViewItem = lvwPlaylistItems.Items(g - 1)
                                    Dim objObjPrev As MediaItem = DirectCast(lviPrev.Tag, MediaItem)
                                    If objObjPrev.GetType.ToString = "JalnoTra.Play" Then
                                        Dim objPlayPrev As JalnoTra.Play = DirectCast(objObjPrev, JalnoTra.Play)
                                        If objPlay.GameKey = objPlayPrev.GameKey And objPlay.PlayID = objPlayPrev.PlayID Then
                                            oLVI.BackColor = lviPrev.BackColor
                                        ElseIf gOldUI Then
                                            If lviPrev.BackColor = SystemColors.Window Then
                                                oLVI.BackColor = SystemColors.ControlLight
                                            Else
                                                oLVI.BackColor = SystemColors.Window
                                            End If
                                        Else
                                            ' If the previous row is grey 75 this row becomes grey
                                            ' 115. Any other colour, including the default, gives
                                            ' grey 75, so the first banded row after a
                                            ' default-coloured row starts at 75.
                                            If lviPrev.BackColor = Color.FromArgb(75, 75, 75) Then
                                                oLVI.BackColor = Color.FromArgb(115, 115, 115)
                                            Else
                                                oLVI.BackColor = Color.FromArgb(75, 75, 75)
                                            End If
                                        End If
                                    ElseIf gOldUI Then
                                        If lviPrev.BackColor = SystemColors.Window Then
                                            oLVI.BackColor = SystemColors.ControlLight
                                        Else
                                            oLVI.BackColor = SystemColors.Window
                                        End If
                                    Else
                                        If lviPrev.BackColor = Color.FromArgb(75, 75, 75) Then
                                            oLVI.BackColor = Color.FromArgb(115, 115, 115)
                                        Else
                                            oLVI.BackColor = Color.FromArgb(75, 75, 75)
                                        End If
                                    End If
                                End If
                            Catch e As Exception
                            End Try

                        End If

                    Case "JalnoTra.VideoClip"

                        iIndex += 1

                        Dim objVideoClip As JalnoTra.VideoClip
                        objVideoClip = DirectCast(objMediaItem, JalnoTra.VideoClip)

                        Dim oLVI As ListViewItem
                        oLVI = New ListViewItem

                        oLVI.Text = iIndex
                        ' Clips have no PlayID, so the second column is left blank. The cells then
                        ' follow the same layout as Play rows.
                        oLVI.SubItems.Add("")
                        oLVI.SubItems.Add(CType(objVideoClip.VideoSource, System.Enum).ToString)
                        oLVI.SubItems.Add(objVideoClip.Name)
                        oLVI.SubItems.Add(objVideoClip.Description)

                        Dim j As Integer
                        For j = 5 To lvwPlaylistItems.Columns.Count - 1
                            oLVI.SubItems.Add("")
                        Next

                        Dim k As Integer
                        For k = 0 To objVideoClip.UserAnnotations.Count - 1

                            objUAC = objVideoClip.UserAnnotations.Item(k)

                            Dim objColumnHeaderKey As ColumnHeader
                            objColumnHeaderKey = lvwPlaylistItems.Columns.Item("col" & objUAC.AnnotationName)

                            If Not objColumnHeaderKey Is Nothing Then
                                oLVI.SubItems.Item(objColumnHeaderKey.Index).Text = objUAC.Value
                            Else

                                ' Same handling as for plays: the column is inserted at iColIndex,
                                ' every existing row gets a blank at that position, and a playlist
                                ' definition is added from the global list.
                                objColumnHeader = New ColumnHeader
                                objColumnHeader.Name = "col" & objUAC.AnnotationName
                                objColumnHeader.Text = objUAC.AnnotationName
                                objColumnHeader.Width = 80
                                lvwPlaylistItems.Columns.Insert(iColIndex, objColumnHeader)

                                Dim objListViewSubItem As ListViewItem.ListViewSubItem

                                objListViewSubItem = New ListViewItem.ListViewSubItem
                                oLVI.SubItems.Insert(iColIndex, objListViewSubItem)
                                oLVI.SubItems.Item(iColIndex).Text = objUAC.Value

                                Dim l As Integer
                                For l = 0 To lvwPlaylistItems.Items.Count - 1
                                    objListViewSubItem = New ListViewItem.ListViewSubItem
                                    lvwPlaylistItems.Items(l).SubItems.Insert(iColIndex, objListViewSubItem)
                                    lvwPlaylistItems.Items(l).SubItems.Item(iColIndex).Text = ""
                                Next

                                iColIndex += 1

                                Dim objUAD As UserAnnotationDefinition

                                Try
                                    gMPLManager.UADefinitions.Reset()
                                    For Each objUAD In gMPLManager.UADefinitions
                                        If objUAD.AnnotationName = objUAC.AnnotationName Then
                                            objMPL.UserAnnotationDefinitions.Add(New MediaItemUserAnnotationDefinition(0, objMPL.MediaItemID, objUAD.ID, objUAD.AnnotationName, objUAD.Size))
                                            Exit For
                                        End If
                                    Next
                                Catch e As Exception
                                End Try

                            End If
                        Next

                        If lvwPlaylistItems.Columns.ContainsKey("colDeletedDate") Then
                            Dim sDelDate As String = ""
                            sDelDate = GetDeletedDate(objVideoClip)
                            If DirectCast(objVideoClip, MediaItem).OriginalParentPath <> "" _
                            Or sDelDate <> "" Then
                                oLVI.SubItems.Item(lvwPlaylistItems.Columns.Item("colDeletedDate").Index).Text = sDelDate

                            End If
                        End If

                        If lvwPlaylistItems.Columns.ContainsKey("colOriginalParentPath") Then
                            oLVI.SubItems.Item(lvwPlaylistItems.Columns.Item("colOriginalParentPath").Index).Text = DirectCast(objVideoClip, MediaItem).OriginalParentPath
                        End If

                        oLVI.Tag = (objVideoClip)
                        lvwPlaylistItems.Items.Add(oLVI)

                        ' A clip copies the colour of the row above, so it joins that row's band
                        ' instead of starting a new one.
                        If gAltColorsPlaylistItems Then

                            Try
                                Dim g As Integer = oLVI.Index
                                If (g - 1) >= 0 Then
                                    oLVI.BackColor = lvwPlaylistItems.Items(g - 1).BackColor
                                End If
                            Catch e As Exception
                            End Try

                        End If

                End Select

            Next

        Catch ex As Exception

            ' The exception is passed to the message box, and its message is shown under the error
            ' text.
            SYRITRAMessageBox.Messagebox.Show("Error loading media items of playlist. " & vbCrLf & vbCrLf & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, ex)


        Finally

            Cursor = Cursors.Arrow

            ' The cancel flag is cleared so the next load does not stop at its first item.
            mCancelLoadMediaItems = False

            ' The columns are sized while updates are still suspended. Then one EndUpdate shows
            ' the finished list.
            resizePlaylistColumns()
            lvwPlaylistItems.EndUpdate()
        End Try
    End Sub
    Private Sub resizePlaylistColumns()

        lvwPlaylistItems.BeginUpdate()
        ' Only columns from index 5 onward are auto-sized. The first five keep the widths set in
        ' the designer.
        For i As Integer = 5 To lvwPlaylistItems.Columns.Count - 1

            ' The header text width plus 36 pixels is used as a floor. For example, a 50-pixel
            ' header keeps the column at least 86 wide even when every cell is shorter, leaving
            ' room beside the text, including the sort arrow image.
            Dim headerTextWidth As Integer = TextRenderer.MeasureText(lvwPlaylistItems.Columns(i).Text, lvwPlaylistItems.Font).Width + 36

            lvwPlaylistItems.Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

            If lvwPlaylistItems.Columns(i).Width < headerTextWidth Then
                lvwPlaylistItems.Columns(i).Width = headerTextWidth
            End If

            ' After the last column gets its own width, ResizeLastPlaylistItemsColumn is called to
            ' adjust it further.
            If i = (lvwPlaylistItems.Columns.Count - 1) Then
                ResizeLastPlaylistItemsColumn()
            End If
        Next
        lvwPlaylistItems.EndUpdate()

    End Sub

    Private Sub lvwPlaylistItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPlaylistItems.SelectedIndexChanged

        ' The repaint makes the list redraw after the selection changes.
        lvwPlaylistItems.Refresh()

        ' The panel shows how many rows are selected, not the total. It is updated only while the
        ' tab control is not at its collapsed width.
        If TabControl1.Width <> mTabWidthCollapsed Then

            panPlayCount.Text = "Item Count: " & lvwPlaylistItems.SelectedItems.Count

            panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width
        End If


    End Sub
    ''' <summary>
    ''' A first click on a column sorts it ascending. A second click on the same column sorts with
    ''' m_bAltSort and clears mSortedColPlaylistItems, so a third click sorts ascending again. Rows
    ''' are then renumbered.
    ''' </summary>
    Private Sub lvwPlaylistItems_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPlaylistItems.ColumnClick

        Dim lvwColumnSorter = New ListViewItemComparer(e.Column)


        Try
            ' Column 0 holds the generated running number, which is rebuilt after each sort, so
            ' clicks on it are ignored.
            If e.Column = 0 Then
                Exit Sub
            End If

            ClearSortArrows()

            ' The highlighted row is put back before sorting, since its index changes.
            If mPrevIndex <> -1 Then
                lvwPlaylistItems.Items(mPrevIndex).BackColor = mPrevBackColor
                lvwPlaylistItems.Items(mPrevIndex).ForeColor = mPrevForeColor
                mPrevIndex = -1
            End If

            If mSortedColPlaylistItems = e.Column Then
                lvwColumnSorter.m_bAltSort = True
                mSortedColPlaylistItems = -1
                lvwPlaylistItems.Columns(e.Column).ImageIndex = 1   ' Sort Desc
            Else
                mSortedColPlaylistItems = e.Column
                lvwPlaylistItems.Columns(e.Column).ImageIndex = 0   ' Sort Asc
            End If

            ' Assigning the sorter makes the ListView sort the rows at once, and this must finish
            ' before renumbering.
            lvwPlaylistItems.ListViewItemSorter = lvwColumnSorter

            EnumerateSortedMediaItems(e.Column)

        Catch
        End Try


    End Sub
    ''' <summary>
    ''' A tooltip with the cell's full text appears only when TextFitColumn reports that the text
    ''' does not fit its column. Otherwise the tooltip is cleared.
    ''' </summary>
    Private Sub lvwPlaylistItems_ItemMouseHover(ByVal sender As Object, ByVal e As ListViewItemMouseHoverEventArgs) Handles lvwPlaylistItems.ItemMouseHover

        Dim mSelectedItem As ListViewItem = e.Item
        Dim objHitTestInfo As ListViewHitTestInfo = lvwPlaylistItems.HitTest(lvwPlaylistItems.PointToClient(Cursor.Position))


        If Not mSelectedItem Is Nothing And Not objHitTestInfo.SubItem Is Nothing Then

            ' The subitem's position within its row is its column index, and TextFitColumn checks
            ' the text against that column.
            If Not TextFitColumn(lvwPlaylistItems, objHitTestInfo.SubItem.Text, mSelectedItem.SubItems.IndexOf(objHitTestInfo.SubItem)) Then
                ToolTip1.SetToolTip(lvwPlaylistItems, objHitTestInfo.SubItem.Text)
            Else
                ToolTip1.SetToolTip(lvwPlaylistItems, "")
            End If

        Else

            ToolTip1.SetToolTip(lvwPlaylistItems, "")

        End If


    End Sub

    Private Sub lvwPlaylistItems_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwPlaylistItems.MouseMove
        Try

            If lvwPlaylistItems.Items.Count > 0 Then


                ' The row under the pointer is painted gold with black text. The previous row's
                ' saved colours are restored first, so only one row is highlighted and the
                ' alternating bands come back when the pointer moves on.
                Dim itm As ListViewItem = lvwPlaylistItems.GetItemAt(e.X, e.Y)


                If Not itm Is Nothing Then

                    If mPrevIndex <> -1 Then '### change the stuff back
                        lvwPlaylistItems.Items(mPrevIndex).BackColor = mPrevBackColor
                        lvwPlaylistItems.Items(mPrevIndex).ForeColor = mPrevForeColor
                    End If
                    ' The colours are saved before they are overwritten, so the restore gives back
                    ' the band colour, not gold.
                    mPrevBackColor = itm.BackColor  '### save it for later restoration
                    mPrevForeColor = itm.ForeColor
                    mPrevIndex = itm.Index   '### save for later
                    itm.BackColor = Color.Gold    '### highlite!
                    itm.ForeColor = Color.Black

                Else

                    ' mPrevIndex is left set here. The next move onto a row restores the same
                    ' colours again before saving the new row's colours.
                    If mPrevIndex <> -1 Then

                        lvwPlaylistItems.Items(mPrevIndex).BackColor = mPrevBackColor
                        lvwPlaylistItems.Items(mPrevIndex).ForeColor = mPrevForeColor

                    End If

                End If

                Dim objHitTestInfo As ListViewHitTestInfo = lvwPlaylistItems.HitTest(e.X, e.Y)

                If Not itm Is Nothing And Not objHitTestInfo.SubItem Is Nothing Then

                    If Not TextFitColumn(lvwPlaylistItems, objHitTestInfo.SubItem.Text, itm.SubItems.IndexOf(objHitTestInfo.SubItem)) Then

                        ' SetToolTip is called only when the text changes, so the tooltip is not
                        ' set again on every mouse move.
                        If ToolTip1.GetToolTip(lvwPlaylistItems) <> objHitTestInfo.SubItem.Text Then
                            ToolTip1.SetToolTip(lvwPlaylistItems, objHitTestInfo.SubItem.Text)
                        End If
                    Else
                        If ToolTip1.GetToolTip(lvwPlaylistItems) <> "" Then
                            ToolTip1.SetToolTip(lvwPlaylistItems, "")
                        End If
                    End If

                Else

                    If ToolTip1.GetToolTip(lvwPlaylistItems) <> "" Then
                        ToolTip1.SetToolTip(lvwPlaylistItems, "")
                    End If

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the list restores the highlighted row's colours. The index is kept, and the next
    ''' MouseMove restores it again harmlessly.
    ''' </summary>
    Private Sub lvwPlaylistItems_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlaylistItems.MouseLeave
        Try
            If mPrevIndex <> -1 Then '### change the stuff back
                lvwPlaylistItems.Items(mPrevIndex).BackColor = mPrevBackColor
                lvwPlaylistItems.Items(mPrevIndex).ForeColor = mPrevForeColor
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Every header loses its sort arrow image and is aligned left before a new arrow is shown.
    ''' </summary>
    Private Sub ClearSortArrows()
        Try
            Dim objAlert As ColumnHeader
            For Each objAlert In lvwPlaylistItems.Columns
                objAlert.ImageIndex = -1
                objAlert.TextAlign = HorizontalAlignment.Left
            Next
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Column 0 is renumbered within runs of equal text in the sorted column. For example, sorted
    ''' values A, A, B, B, B give 1, 2, 1, 2, 3. Only neighbouring rows are compared, so this relies
    ''' on the sort having grouped equal values together. A row without a subitem at that column
    ''' throws, and renumbering stops at that row.
    ''' </summary>
    Private Sub EnumerateSortedMediaItems(ByVal col As Integer)

        Dim sPrev As String = ""
        Dim i As Integer = 0

        Try
            Dim lvItem As ListViewItem

            For Each lvItem In lvwPlaylistItems.Items
                If lvItem.SubItems(col).Text <> sPrev Then
                    i = 1
                    sPrev = lvItem.SubItems(col).Text
                Else
                    i += 1
                End If
                lvItem.Text = i
            Next
        Catch
        End Try
    End Sub
End Class
