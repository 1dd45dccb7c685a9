' Handles the cloud side of the playlist form. When the download manager reports that its queue is
' empty, the user is offered the downloaded playlist; it is opened by walking up its parent chain,
' expanding the local tree down to it, selecting it and playing it. Selecting a cloud tree node
' fills lvwCloudMediaItems, fetching items from client only when none are cached, and the download
' button caption follows the checked rows. Column helpers stretch the last column of each list
' view to fill the width left over. One routine compares neighbouring rows to decide whether an
' edit applies to every view of a play, and another writes or adds a "Notes" annotation.
Imports CalmeTia.Models
Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber

    ''' <summary>
    ''' Ancestors of the target are gathered root-first, and the tree is then descended one level at
    ''' a time, so each level's child nodes are loaded before they are searched. Example: target 30
    ''' has parent 20, whose parent 10 has ParentID 0; this gives the list [10, 20], the tree
    ''' expands 10 and then 20, and node 30 is sought among 20's children.
    ''' </summary>
    Private Sub LoadPlaylistInUIAndPlay(targetMediaItemID As Integer)
        Try
            ' The Finally below restores the cursor on every exit path, including the early Return
            ' after a failed lookup.
            Me.Cursor = Cursors.WaitCursor

            ' Load playlist manager of playlists to locate target playlist
            Dim targetPlaylist As MediaPlayList = Nothing
            ' The inner Try gives a failed lookup its own message and leaves the method, while the
            ' outer Finally still runs.
            Try
                targetPlaylist = gMPLManager.GetMediaPlaylist(targetMediaItemID)
            Catch ex As Exception
                RadMessageBox.Show("Unable to load downloaded Playlist. Playlist may have been deleted.",
                                   gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Return
            End Try

            ' Create collection to place all top level Playlists
            ' including "parents" of target playlist to root of tree
            Dim mPlaylists As New ArrayList

            ' Make sure target playlist is placed to root
            ' "folder" of tree
            Dim parentPlaylist As MediaPlayList = Nothing
            Dim newMediaPlaylist As MediaPlayList = Nothing

            ' A root-level target skips the walk, so mPlaylists stays empty and the search below
            ' runs over the tree's top-level nodes.
            If targetPlaylist.ParentID.Value <> 0 Then
                ' Retrieve parent playlist of target playlist and add
                ' at root level of tree
                parentPlaylist = gMPLManager.GetMediaPlaylist(targetPlaylist.ParentID)
                ' Inserting at index 0 keeps the list ordered from the root downward, and the
                ' descent loop relies on that order.
                mPlaylists.Insert(0, parentPlaylist)

                ' Loop until parent is 0 ("folder" of trv) then
                ' grab the arraylist of playlists from gMPLManager
                While parentPlaylist IsNot Nothing
                    ' By the time this exits, the root-level ancestor has already been inserted at
                    ' the front.
                    If parentPlaylist.ParentID.Value = 0 Then
                        Exit While
                    Else
                        ' Each step up the chain is placed in front of the ones already found, so
                        ' the outermost ancestor ends up first.
                        parentPlaylist = gMPLManager.GetMediaPlaylist(parentPlaylist.ParentID)
                        mPlaylists.Insert(0, parentPlaylist)
                    End If
                End While
            End If

            ' Start at root of treeview, check each playlist/folder at root level
            ' to see if the playlist/folder is a parent of the target playlist
            ' if so, expand treeview to include the playlist/folder
            Dim tChildNodes As Telerik.WinControls.UI.RadTreeNodeCollection = trvPlayLists.Nodes
            ' Only the current level is scanned for each ancestor. On a match, that playlist's
            ' items and child nodes are loaded, the node is expanded, and tChildNodes moves down
            ' to its children. If an ancestor is not found, tChildNodes stays where it is and the
            ' next ancestor is sought at that same level.
            For Each mPlaylist As MediaPlayList In mPlaylists
                For Each rtnTemp As Telerik.WinControls.UI.RadTreeNode In tChildNodes
                    newMediaPlaylist = TryCast(rtnTemp.Tag, MediaPlayList)
                    If newMediaPlaylist IsNot Nothing AndAlso newMediaPlaylist.MediaItemID = mPlaylist.MediaItemID Then
                        ' The items are refreshed before LoadMediaPlayListsInTreeNode builds this
                        ' node's children from them.
                        newMediaPlaylist.MediaItems.Refresh()
                        LoadMediaPlayListsInTreeNode(rtnTemp)
                        rtnTemp.Expand()
                        tChildNodes = rtnTemp.Nodes
                        Exit For
                    End If
                Next
            Next

            ' Find node matching target playlist within current tChildNodes
            ' when found select it, and play it
            For Each rtnTemp As Telerik.WinControls.UI.RadTreeNode In tChildNodes
                ' CType is used here rather than TryCast, so a node whose Tag is not a
                ' MediaPlayList raises an exception, and the outer Catch reports it.
                If CType(rtnTemp.Tag, MediaPlayList).MediaItemID = targetMediaItemID Then
                    trvPlayLists.SelectedNode = rtnTemp
                    rtnTemp.EnsureVisible()
                    Exit For
                End If
            Next

            ' The node that is selected at this point gets played. If no node matched above, that
            ' is whatever was selected before, and a Nothing selection ends in the outer Catch.
            ' The media item passed on is mCloudDownloadedMediaItemID, not targetMediaItemID.
            Dim mMediaPlayList As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            PlayPlaylist(mMediaPlayList, mCloudDownloadedMediaItemID, VideoSource.None, False)
        Catch ex As Exception
            RadMessageBox.Show("Unable to load downloaded Playlist." & vbCrLf & vbCrLf & ex.Message, gAppName,
                                MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' The event can arrive off the UI thread. In that case Invoke re-enters this same method on
    ''' the UI thread with the same arguments, and all control access happens in the Else branch.
    ''' </summary>
    Private Sub DownloadComplete(numQueued As Integer, tagObjects() As Object) Handles mFrmDownloadManager.DownloadComplete
        Try
            If btnCloudDownloadManager.InvokeRequired Then
                Dim d As New DownloadCompleteDelegate(AddressOf DownloadComplete)
                Me.Invoke(d, New Object() {numQueued, tagObjects})
            Else
                ' The button is hidden and the prompt shown only when the queue is empty and no
                ' more downloads are being queued. A zero count while queueing continues changes
                ' nothing, and a nonzero count becomes the caption.
                If numQueued = 0 And mQueueingCloudDownloads = False Then
                    btnCloudDownloadManager.Text = ""
                    btnCloudDownloadManager.Visible = False

                    Dim uiresult As DialogResult = RadMessageBox.Show("Cloud download complete." & vbCrLf & vbCrLf & "Would you like to load the downloaded Playlist?",
                                                                            "Cloud Download Manager",
                                                                            MessageBoxButtons.YesNo, RadMessageIcon.Question)

                    If uiresult = Windows.Forms.DialogResult.Yes Then
                        LoadPlaylistInUIAndPlay(mCloudDownloadedPlaylistID)
                    End If
                ElseIf numQueued <> 0 Then
                    ' The count is converted implicitly to text for the caption, so 3 queued shows
                    ' "3".
                    btnCloudDownloadManager.Text = numQueued
                End If
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub btnCloudDownloadManager_Click(sender As Object, e As System.EventArgs) Handles btnCloudDownloadManager.Click
        Try
            If Not mFrmDownloadManager.Visible Then
                mFrmDownloadManager.Show()
            Else
                mFrmDownloadManager.Hide()
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    ''' <summary>
    ''' The caption follows the checked count: 0 gives "Download Items", 1 gives "Download 1 Item"
    ''' and 4 gives "Download 4 Items". The button is enabled only while at least one row is
    ''' checked.
    ''' </summary>
    Private Sub lvwCloudMediaItems_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwCloudMediaItems.ItemChecked
        Try
            If lvwCloudMediaItems.CheckedItems.Count = 0 Then
                btnCloudDownloadItems.Text = "Download Items"
            ElseIf lvwCloudMediaItems.CheckedItems.Count = 1 Then
                btnCloudDownloadItems.Text = "Download 1 Item"
            Else
                btnCloudDownloadItems.Text = "Download " & lvwCloudMediaItems.CheckedItems.Count & " Items"
            End If

            If lvwCloudMediaItems.CheckedItems.Count > 0 Then
                btnCloudDownloadItems.Enabled = True
            Else
                btnCloudDownloadItems.Enabled = False
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    ''' <summary>
    ''' The node's Tag must be a WSMediaItem. Its children are fetched from the service only when
    ''' MediaItems is Nothing or empty, and they are stored back on that object, so selecting the
    ''' same node again reuses them.
    ''' </summary>
    Private Sub LoadCloudPlaylistDetails(oSelectedNode As Telerik.WinControls.UI.RadTreeNode)
        Try
            If oSelectedNode Is Nothing Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            lvwCloudMediaItems.Items.Clear()

            Dim oMPL As MediaOrganizerService.WSMediaItem = CType(oSelectedNode.Tag, MediaOrganizerService.WSMediaItem)

            'load the media items if they haven't already been loaded
            If oMPL.MediaItems Is Nothing Then
                oMPL.MediaItems = client.LoadMediaItems(oMPL.MediaItemID)
            Else
                ' An empty cached list is fetched again, so a playlist with no items queries the
                ' service every time it is selected.
                If oMPL.MediaItems.MediaItems.Count = 0 Then
                    oMPL.MediaItems = client.LoadMediaItems(oMPL.MediaItemID)
                End If
            End If

            Dim itemCount As Integer = 0
            Dim lstItem As ListViewItem
            For Each wsItem As MediaOrganizerService.WSMediaItem In oMPL.MediaItems.MediaItems
                ' Nested playlists are skipped. itemCount counts only the rows actually added, so
                ' the numbers shown run 1, 2, 3 with no gaps.
                If wsItem.MediaTypeID <> JalnoTra.MediaType.PlayList Then
                    lstItem = New ListViewItem()
                    ' A new item already holds one subitem, its own empty text, so the added
                    ' values fill indexes 1 to 5: row number, play ID (plays only), video source,
                    ' name and description.
                    lstItem.SubItems.Add(itemCount + 1)
                    If wsItem.MediaTypeID = JalnoTra.MediaType.Play Then
                        lstItem.SubItems.Add("" & wsItem.PlayID)
                    Else
                        lstItem.SubItems.Add("")
                    End If

                    lstItem.SubItems.Add(wsItem.VideoSource.ToString)
                    lstItem.SubItems.Add(wsItem.Name)
                    lstItem.SubItems.Add(wsItem.Description)
                    ' The padding adds Columns.Count - 5 blank subitems, so every annotation
                    ' column has a subitem for the loop below to write into.
                    For i As Integer = 5 To lvwCloudMediaItems.Columns.Count - 1
                        lstItem.SubItems.Add("")
                    Next
                    Dim col As ColumnHeader
                    For Each anno As MediaOrganizerService.WSUserAnnotation In wsItem.UserAnnotations.Annotations
                        ' Annotation columns are looked up by the key "col" plus the annotation
                        ' name, so a "Notes" annotation lands in the column keyed "colNotes".
                        ' Annotations with no matching column are dropped.
                        col = lvwCloudMediaItems.Columns("col" & anno.AnnotationName)
                        If col IsNot Nothing Then
                            lstItem.SubItems(col.Index).Text = anno.AnnotationValue
                        End If
                    Next
                    ' The row's Tag keeps the WSMediaItem it was built from.
                    lstItem.Tag = wsItem
                    lvwCloudMediaItems.Items.Add(lstItem)
                    itemCount = itemCount + 1
                End If
            Next

            If itemCount = 0 Then
                lblCloudPlaylistName.Text = oMPL.Name
            Else
                ' Example: a playlist named "Offense" with one row shows "Offense (1 Item)". With
                ' zero rows only the name is shown.
                lblCloudPlaylistName.Text = oMPL.Name & " (" & itemCount & " " & If(itemCount = 1, "Item", "Items") & ")"
            End If
            lblCloudPlaylistName.ForeColor = Color.Black

            ' CreatedDate goes through ToString and Parse and is shown in the local long date and
            ' long time formats.
            lblCloudPlaylistCreatedDate.Text = "Created " & DateTime.Parse(oMPL.CreatedDate.ToString).ToLongDateString & " " & DateTime.Parse(oMPL.CreatedDate.ToString).ToLongTimeString

            ' Sizing runs after the rows are added because content-based resizing measures the
            ' rows.
            ResizeCloudPlaylistColumns()
        Catch ex As ServiceModel.FaultException
            HandleCloudWebServiceFault(ex)
        Catch ex As ServiceModel.CommunicationObjectFaultedException
            HandleCloudWebServiceFault(ex)
        Catch ex As ServiceModel.CommunicationException
            HandleCloudWebServiceFault(ex)
        Catch ex As Net.WebException
            HandleCloudWebServiceFault(ex)
        Catch ex As Exception
            RadMessageBox.Show("Error loading details of selected Cloud Playlist" & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName,
                                       MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub
    Private Sub ClearSortArrows()

    End Sub

    Private Sub CancelLoadMediaItemsInListView(sender As Object, e As System.EventArgs)
        ' Only records the request in the shared cancelLoadMediaItems flag.
        cancelLoadMediaItems = True
    End Sub

    ''' <summary>
    ''' Columns 0 to 5 are left alone. Each later column is fitted to its content but kept no
    ''' narrower than its header text plus 36 pixels, and the last one is then stretched to fill the
    ''' remaining width.
    ''' </summary>
    Private Sub ResizePlaylistColumns()
        rlvwPlaylistItems.BeginUpdate()

        'resize most of the columns
        Dim iMinWidth As Integer
        For i As Integer = 6 To rlvwPlaylistItems.Columns.Count - 1
            'get min width of column
            iMinWidth = TextRenderer.MeasureText(rlvwPlaylistItems.Columns(i).HeaderText, rlvwPlaylistItems.Font).Width + 36
            rlvwPlaylistItems.Columns(i).BestFit()
            If rlvwPlaylistItems.Columns(i).Width < iMinWidth Then
                rlvwPlaylistItems.Columns(i).Width = iMinWidth
            End If

            'if this is the last column then resize it to take up the rest of the listview
            If i = rlvwPlaylistItems.Columns.Count - 1 Then
                ResizeLastPlaylistItemsColumn()
            End If
        Next
        rlvwPlaylistItems.EndUpdate()
    End Sub
    ''' <summary>
    ''' Column 0 is skipped. The ignoreColumn (default 5) gets a fixed width of 350 unless it is the
    ''' last column; in that case it is left as it is and the last-column stretch never runs.
    ''' </summary>
    Private Sub ResizeCloudPlaylistColumns(Optional ignoreColumn As Short = 5)
        lvwCloudMediaItems.BeginUpdate()

        'resize most of the columns
        Dim iMinWidth As Integer
        For i As Integer = 1 To lvwCloudMediaItems.Columns.Count - 1
            If i = ignoreColumn Then
                If lvwCloudMediaItems.Columns.Count - 1 > i Then
                    lvwCloudMediaItems.Columns(i).Width = 350
                End If
            Else
                lvwCloudMediaItems.Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

                'indicate min width of column
                iMinWidth = TextRenderer.MeasureText(lvwCloudMediaItems.Columns(i).Text, lvwCloudMediaItems.Font).Width + 5
                If lvwCloudMediaItems.Columns(i).Width < iMinWidth Then
                    lvwCloudMediaItems.Columns(i).Width = iMinWidth
                End If

                'if this is the last column then resize it to take up the rest of the listview
                If i = lvwCloudMediaItems.Columns.Count - 1 Then
                    ResizeCloudLastPlaylistItemsColumn()
                End If
            End If
        Next
        lvwCloudMediaItems.EndUpdate()
    End Sub

    ''' <summary>
    ''' Shown is raised the first time the form is displayed. The cloud list is sized from the main
    ''' list's width with a 17-pixel margin, the large cloud picture is right-aligned to the list's
    ''' edge, and the panel takes the right panel's width and the main list's height before both
    ''' sets of columns are sized.
    ''' </summary>
    Private Sub frmPlayLists_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        lvwCloudMediaItems.Width = rlvwPlaylistItems.Width - lvwCloudMediaItems.Location.X - 17
        picCloudLarge.Location = New Point(lvwCloudMediaItems.Location.X + lvwCloudMediaItems.Width - picCloudLarge.Width, picCloudLarge.Location.Y)
        panelCloudPlaylistDetails.Width = spnlPlaylistRightPanel.Width - panelCloudPlaylistDetails.Location.X - 3
        panelCloudPlaylistDetails.Height = rlvwPlaylistItems.Height
        ResizePlaylistColumns()
        ResizeCloudPlaylistColumns()
    End Sub
    ''' <summary>
    ''' The last column gets the width left after all the other columns, minus 2 pixels. Example:
    ''' list width 800 and other columns totalling 600 give 198. The total is kept in a Short, so
    ''' widths summing past its range raise an overflow, which the Catch ignores, leaving the width
    ''' unchanged.
    ''' </summary>
    Private Sub ResizeCloudLastPlaylistItemsColumn()
        Try
            Dim iWidthOfOtherColumns As Short
            For i As Short = 0 To lvwCloudMediaItems.Columns.Count - 2
                iWidthOfOtherColumns = iWidthOfOtherColumns + lvwCloudMediaItems.Columns(i).Width
            Next
            If lvwCloudMediaItems.Items.Count = 0 Then
                ' With no rows, the last column is set to exactly the leftover width, whether that
                ' grows it or shrinks it.
                If Not lvwCloudMediaItems.Columns(lvwCloudMediaItems.Columns.Count - 1).Width = lvwCloudMediaItems.Width - iWidthOfOtherColumns - 2 Then
                    lvwCloudMediaItems.Columns(lvwCloudMediaItems.Columns.Count - 1).Width = lvwCloudMediaItems.Width - iWidthOfOtherColumns - 2
                End If
            Else
                'a scrollbar is displayed when the list is sorted and we need to adjust for that
                Dim iNumberOfItems As Integer = lvwCloudMediaItems.Items.Count
                ' TopItem is the first visible row, and its top edge sits just below the header.
                ' Example: client height 300, top 25 and row height 17 give (300 - 25) \ 17 = 16
                ' rows.
                Dim iBoundsHeight As Integer = lvwCloudMediaItems.Items(0).Bounds.Height
                ' The rows that fit below the column header, rounded down.
                Dim iNumItemsBeforeScroll As Integer = (lvwCloudMediaItems.ClientRectangle.Height - lvwCloudMediaItems.TopItem.Bounds.Top) \ iBoundsHeight

                'set to full column width
                If lvwCloudMediaItems.Columns(lvwCloudMediaItems.Columns.Count - 1).Width < lvwCloudMediaItems.Width - iWidthOfOtherColumns - 2 Then
                    lvwCloudMediaItems.Columns(lvwCloudMediaItems.Columns.Count - 1).Width = lvwCloudMediaItems.Width - iWidthOfOtherColumns - 2
                End If

                'if displaying scroll bar detract from column width
                If iNumberOfItems >= iNumItemsBeforeScroll Then
                    lvwCloudMediaItems.Columns(lvwCloudMediaItems.Columns.Count - 1).Width -= 17  'width of scrollbar
                End If
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' The row text becomes a counter that restarts at 1 whenever the text of column col differs
    ''' from the previous row's. Values A, A, B, A give 1, 2, 1, 1, so per-value numbering needs the
    ''' list sorted on that column first.
    ''' </summary>
    Private Sub EnumerateSortedMediaItems(ByVal col As Integer)
        Dim sCurrentID As String = ""
        Dim cnt As Integer = 0
        Try
            For Each oLVWItem As Telerik.WinControls.UI.ListViewDataItem In rlvwPlaylistItems.Items
                If oLVWItem.SubItems(col).ToString <> sCurrentID Then
                    cnt = 1
                    sCurrentID = oLVWItem.SubItems(col).ToString
                Else
                    cnt += 1
                End If
                oLVWItem.Text = cnt
            Next
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    ''' <summary>
    ''' Line feeds are removed and the text is measured in the list's own font. The result is True
    ''' only when the text is strictly narrower than the column, and an index of -1 gives False
    ''' without measuring.
    ''' </summary>
    Public Function TextFitColumn(ByVal CheckListView As ListView, ByVal Text As String, ByVal ColumnIndex As Integer) As Boolean
        If ColumnIndex = -1 Then Return False
        Dim graph As Graphics = CheckListView.CreateGraphics
        Dim stringSize As SizeF = graph.MeasureString(Replace(Text, vbLf, ""), CheckListView.Font)
        graph.Dispose()
        Return stringSize.Width < CheckListView.Columns(ColumnIndex).Width
    End Function
    ''' <summary>
    ''' Returns True to apply the change to all views of the play, False when no neighbour matched
    ''' or the user chose No, and Nothing on Cancel. bUpdatePrev and bUpdateNext are only assigned
    ''' when that neighbour exists, and bUpdatePrev beside a play only when the previous clip's name
    ''' parses; otherwise they keep the caller's value.
    ''' </summary>
    Private Function CheckIfNeedToUpdateAdjacentPlays(olvwItem As Telerik.WinControls.UI.ListViewDataItem, fieldName As String,
                                                      ByRef bUpdatePrev As Boolean, ByRef bUpdateNext As Boolean) As Boolean?
        Dim oCurrentMediaItem As MediaItem
        Dim oAdjacentMediaItem As MediaItem
        ' The index is read before the parameter olvwItem is reused below to hold each
        ' neighbouring row.
        Dim iLVWItemIndex As Integer = olvwItem.Index
        Dim sGameKey As String = ""
        Dim sPlayID As String = ""

        oCurrentMediaItem = CType(olvwItem.Tag, MediaItem)
        ' Two plays match on GameKey and PlayID. A clip next to a play matches only when the
        ' clip's file name, split on underscores, has exactly 5 parts and the first two are
        ' numeric. Those two parts, read as integers, give the game key and play ID; for example
        ' "0012_7_a_b_c.mp4" yields "12" and "7".
        If (iLVWItemIndex + 1) < rlvwPlaylistItems.Items.Count Then
            olvwItem = rlvwPlaylistItems.Items(iLVWItemIndex + 1)
            oAdjacentMediaItem = CType(olvwItem.Tag, MediaItem)

            ' The type checks compare exact runtime type names, so a subclass of Play or VideoClip
            ' falls through to the Else branch.
            If oCurrentMediaItem.GetType.ToString = "JalnoTra.Play" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.Play" Then
                Dim tmpCPlay As JalnoTra.Play = CType(oCurrentMediaItem, JalnoTra.Play)
                Dim tmpAPlay As JalnoTra.Play = CType(oAdjacentMediaItem, JalnoTra.Play)
                bUpdateNext = (tmpCPlay.GameKey = tmpAPlay.GameKey And tmpCPlay.PlayID = tmpAPlay.PlayID)
            ElseIf oCurrentMediaItem.GetType.ToString = "JalnoTra.VideoClip" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.Play" Then
                Dim tmpCVClip As JalnoTra.VideoClip = CType(oCurrentMediaItem, JalnoTra.VideoClip)
                Dim tmpAPlay As JalnoTra.Play = CType(oAdjacentMediaItem, JalnoTra.Play)

                Dim fileParts = System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)
                ' When the name does not fit the pattern, sGameKey and sPlayID keep their earlier
                ' values, and the comparison below uses those.
                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then
                    sGameKey = CInt(System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)(0)).ToString
                    sPlayID = CInt(System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)(1)).ToString
                End If

                bUpdateNext = (sGameKey = tmpAPlay.GameKey And sPlayID = tmpAPlay.PlayID)
            ElseIf oCurrentMediaItem.GetType.ToString = "JalnoTra.Play" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.VideoClip" Then
                Dim tmpCPlay As JalnoTra.Play = CType(oCurrentMediaItem, JalnoTra.Play)
                Dim tmpAVClip As JalnoTra.VideoClip = CType(oAdjacentMediaItem, JalnoTra.VideoClip)

                Dim fileParts = System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)
                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then
                    sGameKey = CInt(System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)(0)).ToString
                    sPlayID = CInt(System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)(1)).ToString
                End If
                bUpdateNext = (tmpCPlay.GameKey = sGameKey And tmpCPlay.PlayID = sPlayID)
            Else
                ' Any other pairing, such as two clips, counts as a match.
                bUpdateNext = True
            End If
        End If

        ' sGameKey and sPlayID are not reset between the two neighbour checks, so a previous clip
        ' whose name does not parse leaves the values from the next-row check in place.
        If (iLVWItemIndex - 1) >= 0 Then
            olvwItem = rlvwPlaylistItems.Items(iLVWItemIndex - 1)
            oAdjacentMediaItem = CType(olvwItem.Tag, MediaItem)
            If oCurrentMediaItem.GetType.ToString = "JalnoTra.Play" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.Play" Then
                Dim tmpCPlay As JalnoTra.Play = CType(oCurrentMediaItem, JalnoTra.Play)
                Dim tmpAPlay As JalnoTra.Play = CType(oAdjacentMediaItem, JalnoTra.Play)
                bUpdatePrev = (tmpCPlay.GameKey = tmpAPlay.GameKey And tmpCPlay.PlayID = tmpAPlay.PlayID)
            ElseIf oCurrentMediaItem.GetType.ToString = "JalnoTra.VideoClip" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.Play" Then
                Dim tmpCVClip As JalnoTra.VideoClip = CType(oCurrentMediaItem, JalnoTra.VideoClip)
                Dim tmpAPlay As JalnoTra.Play = CType(oAdjacentMediaItem, JalnoTra.Play)

                Dim fileParts = System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)
                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then
                    sGameKey = CInt(System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)(0)).ToString
                    sPlayID = CInt(System.IO.Path.GetFileName(tmpCVClip.RelativePath).Split("_"c)(1)).ToString
                End If

                bUpdatePrev = (sGameKey = tmpAPlay.GameKey And sPlayID = tmpAPlay.PlayID)
            ElseIf oCurrentMediaItem.GetType.ToString = "JalnoTra.Play" And oAdjacentMediaItem.GetType.ToString = "JalnoTra.VideoClip" Then
                Dim tmpCPlay As JalnoTra.Play = CType(oCurrentMediaItem, JalnoTra.Play)
                Dim tmpAVClip As JalnoTra.VideoClip = CType(oAdjacentMediaItem, JalnoTra.VideoClip)
                Dim fileParts = System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)
                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then
                    sGameKey = CInt(System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)(0)).ToString
                    sPlayID = CInt(System.IO.Path.GetFileName(tmpAVClip.RelativePath).Split("_"c)(1)).ToString
                    bUpdatePrev = (tmpCPlay.GameKey = sGameKey And tmpCPlay.PlayID = sPlayID)
                End If
            Else
                bUpdatePrev = True
            End If
        End If

        ' The prompt appears when either flag is True, and that includes a True value passed in by
        ' the caller for a neighbour that was never assigned.
        If bUpdatePrev = True Or bUpdateNext = True Then
            Dim result As DialogResult = RadMessageBox.Show("Would you like to change the '" & fieldName & "' field for all views of this play?   ",
                                                            gAppName, MessageBoxButtons.YesNoCancel, RadMessageIcon.Question)
            If result = Windows.Forms.DialogResult.Yes Then
                Return True
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                ' Returning Nothing from a Boolean? gives a null result, which the caller can tell
                ' apart from False.
                Return Nothing
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The first annotation named "Notes" is updated even when Notes is empty. A new one is added
    ''' only when none exists and Notes is not empty. A UserAnnotations of Nothing leaves the item
    ''' untouched.
    ''' </summary>
    Private Sub AddNotes(oMPL As MediaItem, Notes As String)
        Dim mUserAnnotations As UserAnnotation
        Dim annotationFound As Boolean = False
        Dim updateAnnotation As Boolean = False
        Try
            If oMPL.UserAnnotations IsNot Nothing Then
                If oMPL.UserAnnotations.Count > 0 Then
                    For i = 0 To oMPL.UserAnnotations.Count - 1
                        mUserAnnotations = oMPL.UserAnnotations.Item(i)
                        If mUserAnnotations.AnnotationName = "Notes" Then
                            mUserAnnotations.Value = Notes
                            annotationFound = True
                            Exit For
                        End If
                    Next
                    ' At this point updateAnnotation means that a new entry must be added, because
                    ' an existing entry was already updated in the loop.
                    If Not annotationFound And Notes <> "" Then
                        updateAnnotation = True
                    End If
                End If

                ' An empty collection and non-empty text also lead to an add. Example: no
                ' annotations and Notes "" adds nothing.
                If (oMPL.UserAnnotations.Count = 0 And (Notes <> "")) Or updateAnnotation Then
                    mUserAnnotations = New UserAnnotation
                    mUserAnnotations.AnnotationName = "Notes"
                    mUserAnnotations.Value = Notes
                    oMPL.UserAnnotations.Add(mUserAnnotations)
                End If
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error saving notes for playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

End Class
