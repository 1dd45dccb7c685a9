' Loads a playlist's media items into the playlist items list view, keeps its columns in step with
' the playlist's user annotations and deletion details, refreshes recycle-bin and parent playlist
' tree nodes, and fills the cloud list with the latest videos. LoadMediaItemsInListView first
' resets sort, search and highlight state and rebuilds every column after the first six. It then
' adds one row per play or video clip. When an item has an annotation with no column yet, it
' inserts that column and pads every row already added, so rows and columns stay aligned. The
' cancelLoadMediaItems flag is checked before each item and is cleared when the load ends, so one
' cancel stops only the current load.
Imports JalnoTra
Imports CalmeTia.MediaOrganizerService
Imports Telerik.WinControls.UI
Imports Telerik.WinControls

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements CalmeTia.Models.ISubscriber

#Region "Playlist Media Items"
    ''' <summary>
    ''' Builds the rows for the playlist held in the node's Tag. Columns 0 to 5 are fixed.
    ''' Everything after them (annotation columns, Comment, and the deletion columns) is rebuilt on
    ''' each call. Errors are reported in a message box instead of being thrown.
    ''' </summary>
    Friend Sub LoadMediaItemsInListView(oSelectedNode As RadTreeNode, Optional showProgress As Boolean = True)
        Try

            Me.Cursor = Cursors.WaitCursor
            Me.rlvwPlaylistItems.Items.Clear()

            ' The search, sort column and previous-row colour state all point at rows that the
            ' Clear above removed, so they are reset before new rows exist.
            beganSearch = False
            sortedColPlaylistItems = -1
            ClearSortArrows()

            prevIndex = -1
            prevBackColor = Color.Empty
            prevForeColor = Color.Empty

            Dim oPlayList As MediaPlayList = CType(oSelectedNode.Tag, MediaPlayList)
            ' The playlist's items are queried again, so the view reflects current data rather
            ' than a cached list.
            oPlayList.MediaItems.Refresh()

            Dim oPlay As JalnoTra.Play
            Dim oVideoClip As JalnoTra.VideoClip
            Dim oUserAnnotation As JalnoTra.UserAnnotation
            Dim lvi As ListViewDataItem
            Dim iIndex As Integer
            Dim iRunningUAIndex As Short

            Try
                Me.rlvwPlaylistItems.BeginUpdate()

                gMPLManager.UADefinitions.Reset()
                If (oPlayList.UserAnnotationDefinitions.Count > 0) Then
                    oPlayList.UserAnnotationDefinitions.Reset()
                End If

                ' Removes every column after the six fixed ones. It works from the last index
                ' downward so each RemoveAt still finds a valid index.
                If (rlvwPlaylistItems.Columns.Count > 6) Then
                    For i As Integer = rlvwPlaylistItems.Columns.Count - 1 To 6 Step -1
                        rlvwPlaylistItems.Columns.RemoveAt(i)
                    Next
                End If

                If (oPlayList.UserAnnotationDefinitions.Count <> 0) Then
                    ' Definition columns are added in AnnotationOrder and named "col" plus the
                    ' annotation name. Rows later find their cells by that same name.
                    For Each mediaItemUserAnnotationDefinition As MediaItemUserAnnotationDefinition In (From a In oPlayList.UserAnnotationDefinitions.Definitions.Values Order By a.AnnotationOrder)
                        Dim lc As New ListViewDetailColumn("col" & mediaItemUserAnnotationDefinition.UserAnnotationDefinition.AnnotationName)
                        lc.HeaderText = mediaItemUserAnnotationDefinition.UserAnnotationDefinition.AnnotationName
                        lc.Width = mediaItemUserAnnotationDefinition.UserAnnotationDefinition.Size
                        Me.rlvwPlaylistItems.Columns.Add(lc)
                    Next

                    Dim newColComment As New ListViewDetailColumn("colComment")
                    newColComment.HeaderText = "Comment"
                    newColComment.Width = 120
                    Me.rlvwPlaylistItems.Columns.Add(newColComment)
                Else
                    'comment is all
                    Dim newColComment As New ListViewDetailColumn("colComment")
                    newColComment.HeaderText = "Comment"
                    newColComment.Width = 120
                    Me.rlvwPlaylistItems.Columns.Add(newColComment)
                End If
            Catch ex As Exception
                ' If building the annotation columns fails, the view falls back to a Position,
                ' Grade and Comment layout after the fixed columns.
                If (rlvwPlaylistItems.Columns.Count > 6) Then
                    For i As Integer = rlvwPlaylistItems.Columns.Count - 1 To 6 Step -1
                        rlvwPlaylistItems.Columns.RemoveAt(i)
                    Next
                End If
                Dim newColPosition As New ListViewDetailColumn("colPosition")
                newColPosition.HeaderText = "Position"
                newColPosition.Width = 80
                Me.rlvwPlaylistItems.Columns.Add(newColPosition)

                Dim newColGrade As New ListViewDetailColumn("colGrade")
                newColGrade.HeaderText = "Grade"
                newColGrade.Width = 80
                Me.rlvwPlaylistItems.Columns.Add(newColGrade)

                Dim newColComment As New ListViewDetailColumn("colComment")
                newColComment.HeaderText = "Comment"
                newColComment.Width = 120
                Me.rlvwPlaylistItems.Columns.Add(newColComment)
            End Try

            Try
                If (oPlayList.MediaItems.Count > 0) Then
                    ' Date Deleted and Original Location are shown only when the playlist has an
                    ' original path or a deleted date. This check runs only when the playlist has
                    ' items, so an empty playlist leaves these columns as they were. Any error
                    ' here is ignored.
                    If (oPlayList.OriginalParentPath <> "" Or Helpers.GetDeletedDate(oPlayList) <> "") Then
                        If (rlvwPlaylistItems.Columns.Contains("colDeletedDate") = False) Then
                            Dim columnDeletedDate As New ListViewDetailColumn("colDeletedDate")
                            columnDeletedDate.HeaderText = "Date Deleted"
                            columnDeletedDate.Width = 130
                            ' The deletion columns go at indexes 6 and 7, ahead of the annotation
                            ' columns, which shifts those columns two places to the right.
                            Me.rlvwPlaylistItems.Columns.Insert(6, columnDeletedDate)

                            Dim columnOriginalParentPath As New ListViewDetailColumn("colOriginalParentPath")
                            columnOriginalParentPath.HeaderText = "Original Location"
                            columnOriginalParentPath.Width = 225
                            Me.rlvwPlaylistItems.Columns.Insert(7, columnOriginalParentPath)
                        End If
                    Else
                        If (rlvwPlaylistItems.Columns.Contains("colDeletedDate")) Then
                            Me.rlvwPlaylistItems.Columns.Remove("colDeletedDate")
                        End If
                        If (rlvwPlaylistItems.Columns.Contains("colOriginalParentPath")) Then
                            Me.rlvwPlaylistItems.Columns.Remove("colOriginalParentPath")
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            ' This is where annotation columns found while reading items get inserted. It starts
            ' just after the fixed and deletion columns (6, or 8 when the deletion columns are
            ' present). It grows by one per insert, so the first unknown annotation lands at 6 and
            ' the next at 7.
            iRunningUAIndex = 6
            If (rlvwPlaylistItems.Columns.Contains("colDeletedDate")) Then
                iRunningUAIndex = 8
            End If

            iIndex = 0

            For Each oMediaItem As JalnoTra.MediaItem In oPlayList.MediaItems
                ' Checked before each item. The Finally block clears the flag, so the next load is
                ' not cancelled too.
                If (cancelLoadMediaItems) Then
                    Exit For
                End If
                ' The item kind is chosen by the runtime type's full name. Other types add no row
                ' and do not advance the sequence number.
                Select Case oMediaItem.GetType().ToString
                    Case "JalnoTra.Play"
                        iIndex += 1
                        oPlay = CType(oMediaItem, JalnoTra.Play)
                        lvi = New ListViewDataItem()
                        lvi.GradientStyle = Telerik.WinControls.GradientStyles.Solid

                        ' These six cells fill columns 0 to 5: sequence number, game key, play ID,
                        ' video source, name and description.
                        lvi.SubItems.Add(iIndex)
                        lvi.SubItems.Add(oPlay.GameKey)
                        lvi.SubItems.Add(oPlay.PlayID)
                        lvi.SubItems.Add(oPlay.VideoSource.ToString)
                        lvi.SubItems.Add(oPlay.Name)
                        lvi.SubItems.Add(oPlay.Description)
                        lvi.BackColor2 = System.Drawing.Color.White

                        ' Pads a blank cell for every column from 6 on, so the annotation and
                        ' deletion code below can assign cells by column index.
                        For i As Integer = 6 To rlvwPlaylistItems.Columns.Count - 1
                            lvi.SubItems.Add("")
                        Next

                        ' A star after the sequence number marks a play that has overlays.
                        If (oPlay.Overlays.Count > 0) Then
                            lvi(0) = lvi(0).ToString + " *"
                        End If

                        For intUA As Integer = 0 To oPlay.UserAnnotations.Count - 1
                            oUserAnnotation = oPlay.UserAnnotations.Item(intUA)
                            ' The cell is found through the column named "col" plus the annotation
                            ' name, which is the same naming used when the columns were built.
                            Dim column As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + oUserAnnotation.AnnotationName)
                            If (column IsNot Nothing) Then
                                lvi(rlvwPlaylistItems.Columns.IndexOf(column.Name)) = oUserAnnotation.Value
                            Else
                                'add column dynamically
                                column = New ListViewDetailColumn("col" + oUserAnnotation.AnnotationName)
                                column.HeaderText = oUserAnnotation.AnnotationName
                                column.Width = 80
                                Me.rlvwPlaylistItems.Columns.Insert(iRunningUAIndex, column)
                                'add subitem in afected rows
                                Dim lvsi As New ListViewItem.ListViewSubItem()
                                lvi.SubItems.Insert(iRunningUAIndex, lvsi)
                                lvi(iRunningUAIndex) = oUserAnnotation.Value
                                For newColIndex As Integer = 0 To rlvwPlaylistItems.Items.Count - 1
                                    lvsi = New ListViewItem.ListViewSubItem()
                                    rlvwPlaylistItems.Items.Item(newColIndex).SubItems.Insert(iRunningUAIndex, lvsi)
                                    rlvwPlaylistItems.Items.Item(newColIndex).Item(iRunningUAIndex) = ""
                                Next
                                iRunningUAIndex += 1
                                ' Also records the annotation on the playlist. The global
                                ' definitions are rewound, the first definition with the same name
                                ' is taken, and it is added with ID 0. Any failure is ignored, so
                                ' the column still appears.
                                Try
                                    gMPLManager.UADefinitions.Reset()
                                    For Each uad As JalnoTra.UserAnnotationDefinition In gMPLManager.UADefinitions
                                        If (uad.AnnotationName = oUserAnnotation.AnnotationName) Then
                                            oPlayList.UserAnnotationDefinitions.Add(New MediaItemUserAnnotationDefinition(0, oPlayList.MediaItemID, uad.ID, uad.AnnotationName, uad.Size))
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If

                        Next

                        ' The deleted date is written only when the play has an original path or a
                        ' deleted date. Otherwise the padded blank cell stays.
                        If (rlvwPlaylistItems.Columns.Contains("colDeletedDate")) Then
                            Dim deletedDate As String = ""
                            deletedDate = Helpers.GetDeletedDate(oPlay)
                            If (oPlay.OriginalParentPath <> "" Or deletedDate <> "") Then
                                lvi.SubItems(rlvwPlaylistItems.Columns.IndexOf("colDeletedDate")) = deletedDate
                            End If
                        End If

                        If (rlvwPlaylistItems.Columns.Contains("colOriginalParentPath")) Then
                            lvi.SubItems(rlvwPlaylistItems.Columns.IndexOf("colOriginalParentPath")) = oPlay.OriginalParentPath
                        End If

                        ' The Tag keeps the play object. The alternate-colour step reads the
                        ' previous row's Tag to compare plays.
                        lvi.Tag = oPlay
                        Me.rlvwPlaylistItems.Items.Add(lvi)

                        ' Alternating colours group rows by play. Take rows A and B with the same
                        ' game key and play ID, then C with a different play ID. B copies A's
                        ' colours and C switches to the other colour. The first row keeps its
                        ' default colours.
                        If (gAltColorsPlaylistItems) Then
                            Try
                                Dim lvii As Integer = rlvwPlaylistItems.Items.IndexOf(lvi)
                                If (lvii - 1 >= 0) Then
                                    Dim previous As ListViewDataItem = Me.rlvwPlaylistItems.Items(lvii - 1)
                                    Dim mi As MediaItem = CType(previous.Tag, MediaItem)
                                    If (mi.GetType().ToString() = "JalnoTra.Play") Then
                                        Dim prevPlay As JalnoTra.Play = CType(mi, JalnoTra.Play)
                                        If (oPlay.GameKey = prevPlay.GameKey And oPlay.PlayID = prevPlay.PlayID) Then
                                            lvi.BackColor = previous.BackColor
                                            lvi.BackColor2 = previous.BackColor2
                                        Else
                                            ' The older interface alternates between the system
                                            ' Window and ControlLight colours. Otherwise the two
                                            ' alternate item colours are used.
                                            If (gOldUI) Then
                                                If (previous.BackColor = SystemColors.Window) Then
                                                    lvi.BackColor = SystemColors.ControlLight
                                                    lvi.BackColor2 = SystemColors.ControlLight
                                                Else
                                                    lvi.BackColor = SystemColors.Window
                                                    lvi.BackColor2 = SystemColors.Window
                                                End If
                                            Else
                                                If (previous.BackColor = AltItemBackgroundColor1) Then
                                                    lvi.BackColor = AltItemBackgroundColor2
                                                    lvi.BackColor2 = AltItemBackgroundColor2
                                                Else
                                                    lvi.BackColor = AltItemBackgroundColor1
                                                    lvi.BackColor2 = AltItemBackgroundColor1
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' When the previous row is not a play, the colour always
                                        ' switches to the other one.
                                        If (gOldUI) Then
                                            If (previous.BackColor = SystemColors.Window) Then
                                                lvi.BackColor = SystemColors.ControlLight
                                                lvi.BackColor2 = SystemColors.ControlLight
                                            Else
                                                lvi.BackColor = SystemColors.Window
                                                lvi.BackColor2 = SystemColors.Window
                                            End If
                                        Else
                                            If (previous.BackColor = AltItemBackgroundColor1) Then
                                                lvi.BackColor = AltItemBackgroundColor2
                                                lvi.BackColor2 = AltItemBackgroundColor2
                                            Else
                                                lvi.BackColor = AltItemBackgroundColor1
                                                lvi.BackColor2 = AltItemBackgroundColor1
                                            End If
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If

                    ' Video clips have no game key or play ID, so columns 1 and 2 are left blank.
                    ' The rest of the row is built the same way as for a play.
                    Case "JalnoTra.VideoClip"
                        iIndex += 1
                        oVideoClip = CType(oMediaItem, JalnoTra.VideoClip)
                        lvi = New ListViewDataItem()
                        lvi.GradientStyle = Telerik.WinControls.GradientStyles.Solid

                        lvi.SubItems.Add(iIndex)
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add(oVideoClip.VideoSource.ToString)
                        lvi.SubItems.Add(oVideoClip.Name)
                        lvi.SubItems.Add(oVideoClip.Description)
                        lvi.BackColor2 = System.Drawing.Color.White

                        For i As Integer = 6 To rlvwPlaylistItems.Columns.Count - 1
                            lvi.SubItems.Add("")
                        Next

                        If (oVideoClip.Overlays.Count > 0) Then
                            lvi(0) = lvi(0).ToString + " *"
                        End If


                        For intUA As Integer = 0 To oVideoClip.UserAnnotations.Count - 1
                            oUserAnnotation = oVideoClip.UserAnnotations.Item(intUA)
                            Dim column As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + oUserAnnotation.AnnotationName)
                            If (column IsNot Nothing) Then
                                ' Here the cell is set through SubItems rather than the item
                                ' indexer, but it addresses the same column position.
                                lvi.SubItems(rlvwPlaylistItems.Columns.IndexOf(column.Name)) = oUserAnnotation.Value
                            Else
                                'add column dynamically
                                column = New ListViewDetailColumn("col" + oUserAnnotation.AnnotationName)
                                column.HeaderText = oUserAnnotation.AnnotationName
                                column.Width = 80
                                ' Same dynamic column insert as for plays: the cell goes into this
                                ' row and a blank goes into every earlier row at the running
                                ' index, which then moves on by one.
                                Me.rlvwPlaylistItems.Columns.Insert(iRunningUAIndex, column)
                                'add subitem in afected rows
                                Dim lvsi As New ListViewItem.ListViewSubItem
                                lvi.SubItems.Insert(iRunningUAIndex, lvsi)
                                lvi.SubItems(iRunningUAIndex) = oUserAnnotation.Value
                                For newColIndex As Integer = 0 To rlvwPlaylistItems.Items.Count - 1
                                    lvsi = New ListViewItem.ListViewSubItem
                                    rlvwPlaylistItems.Items.Item(newColIndex).SubItems.Insert(iRunningUAIndex, lvsi)
                                    rlvwPlaylistItems.Items.Item(newColIndex).SubItems(iRunningUAIndex) = ""
                                Next
                                iRunningUAIndex += 1
                                Try
                                    gMPLManager.UADefinitions.Reset()
                                    For Each uad As JalnoTra.UserAnnotationDefinition In gMPLManager.UADefinitions
                                        If (uad.AnnotationName = oUserAnnotation.AnnotationName) Then
                                            oPlayList.UserAnnotationDefinitions.Add(New MediaItemUserAnnotationDefinition(0, oPlayList.MediaItemID, uad.ID, uad.AnnotationName, uad.Size))
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                        Next

                        If (rlvwPlaylistItems.Columns.Contains("colDeletedDate")) Then
                            Dim deletedDate As String = ""
                            deletedDate = Helpers.GetDeletedDate(oVideoClip)
                            If (oVideoClip.OriginalParentPath <> "" Or deletedDate <> "") Then
                                lvi.SubItems(rlvwPlaylistItems.Columns.IndexOf("colDeletedDate")) = deletedDate
                            End If
                        End If

                        If (rlvwPlaylistItems.Columns.Contains("colOriginalParentPath")) Then
                            lvi.SubItems(rlvwPlaylistItems.Columns.IndexOf("colOriginalParentPath")) = oVideoClip.OriginalParentPath
                        End If

                        lvi.Tag = oVideoClip
                        Me.rlvwPlaylistItems.Items.Add(lvi)

                        ' A video clip copies only the previous row's BackColor and never switches
                        ' colour, so it joins the colour band of the row above.
                        If (gAltColorsPlaylistItems) Then
                            Try
                                Dim lvii As Integer = rlvwPlaylistItems.Items.IndexOf(lvi)
                                If (lvii - 1 >= 0) Then
                                    Dim previous As ListViewDataItem = Me.rlvwPlaylistItems.Items(lvii - 1)
                                    lvi.BackColor = previous.BackColor
                                End If
                            Catch ex As Exception

                            End Try
                        End If

                End Select
            Next

        Catch ex As Exception
            RadMessageBox.Show("Error loading media items of playlist. " + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            ' The Finally block runs even after an error. It clears the cancel flag, resizes the
            ' columns, and ends the batch update begun before the columns were rebuilt.
            cancelLoadMediaItems = False
            ResizePlaylistColumns()
            Me.rlvwPlaylistItems.EndUpdate()
        End Try
    End Sub
#End Region

#Region "Recycle Bin"
    ''' <summary>
    ''' Queries the recycle bin playlist's items again. If the node has no children, a blank child
    ''' is added so the node can still be expanded. An expanded node is collapsed and re-expanded; a
    ''' collapsed one is left collapsed. Errors are ignored.
    ''' </summary>
    Private Sub RefreshRecycleBin()
        Try
            If (recycleBinNode IsNot Nothing) Then
                Dim oPlayList As MediaPlayList = CType(recycleBinNode.Tag, MediaPlayList)
                oPlayList.MediaItems.Refresh()
                If (recycleBinNode.Nodes.Count = 0) Then
                    recycleBinNode.Nodes.Add("")
                End If
                If (recycleBinNode.Expanded) Then
                    recycleBinNode.Collapse()
                    recycleBinNode.Expand()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search of the tree for the playlist whose MediaItemID matches. It refreshes that
    ''' node the same way as the recycle bin and returns True at the first match, which stops the
    ''' search at every level. Nodes with no Tag are skipped along with their children. An
    ''' exception, such as a Tag that is not a playlist, ends the search and the function returns
    ''' False.
    ''' </summary>
    Private Function RefreshParentPlaylistNode(ByVal restoreMediaItemID As Integer, ByVal oNodeCollection As RadTreeNodeCollection) As Boolean
        Try
            For Each oNode As RadTreeNode In oNodeCollection
                If (oNode.Tag IsNot Nothing) Then
                    Dim oPlayList As MediaPlayList = CType(oNode.Tag, MediaPlayList)
                    If (oPlayList.MediaItemID = restoreMediaItemID) Then
                        oPlayList.MediaItems.Refresh()
                        If (oNode.Nodes.Count = 0) Then
                            oNode.Nodes.Add("")
                        End If
                        If (oNode.Expanded) Then
                            oNode.Collapse()
                            oNode.Expand()
                        End If
                        Return True
                    End If
                    If (oNode.Nodes.Count > 0) Then
                        If (RefreshParentPlaylistNode(restoreMediaItemID, oNode.Nodes)) Then
                            Return True
                        End If
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Fills the cloud list with the latest-videos collection, one row per item, numbered from 1.
    ''' It also switches the list to a Date and Playlist layout and shows the download controls.
    ''' </summary>
    Private Sub ShowLatestVideos()
        Dim lvi As ListViewItem
        Dim iSequence As Integer

        Me.lvwCloudMediaItems.Items.Clear()

        iSequence = 0

        ' The layout change runs only while column 2 is not yet titled Date, so repeat calls leave
        ' the columns alone.
        If (lvwCloudMediaItems.Columns(2).Text <> "Date") Then
            'remove "Level" column from playlists
            lvwCloudMediaItems.Columns.RemoveAt(2)
            lvwCloudMediaItems.Columns(2).Text = "Date"
            lvwCloudMediaItems.Columns(3).Text = "Playlist"
            ' Each removal shifts later columns left. After column 2 is removed, the two removals
            ' at index 5 take out what were columns 6 and 7. The renamed columns 2 and 3 were
            ' columns 3 and 4.
            lvwCloudMediaItems.Columns.RemoveAt(5)
            lvwCloudMediaItems.Columns.RemoveAt(5)
        End If
        For Each media As CalmeTia.MediaOrganizerService.WSMediaItem In Me.mWMILatest.MediaItems
            lvi = New ListViewItem
            ' A new ListViewItem already holds its text as subitem 0, so the sequence number lands
            ' in the second column and the item text stays empty.
            lvi.SubItems.Add(CStr(iSequence + 1))
            ' The last-modified date is shown when present, otherwise the created date. Either
            ' value is turned into text and parsed back to get the long date form.
            If (media.LastModifiedDate Is Nothing) Then
                lvi.SubItems.Add(DateTime.Parse(media.CreatedDate.ToString()).ToLongDateString())
            Else
                lvi.SubItems.Add(DateTime.Parse(media.LastModifiedDate.ToString).ToLongDateString)
            End If
            lvi.SubItems.Add(media.Name)
            lvi.SubItems.Add(media.Description)
            ' Only annotations that have a matching column get a value, and values are appended in
            ' the item's annotation order. A cell's position therefore follows that order, not the
            ' matching column's index.
            For Each ua As WSUserAnnotation In media.UserAnnotations.Annotations
                If (Me.lvwCloudMediaItems.Columns("col" + ua.AnnotationName) IsNot Nothing) Then
                    lvi.SubItems.Add(ua.AnnotationValue)
                End If
            Next
            lvi.Tag = media
            lvwCloudMediaItems.Items.Add(lvi)
            iSequence += 1
        Next

        Me.lblCloudPlaylistCreatedDate.Text = "Latest Videos"

        Me.lblCloudPlaylistCreatedDate.Visible = True
        Me.btnCloudDownloadPlaylist.Text = "Download All Videos"
        Me.btnCloudDownloadPlaylist.Enabled = True
        Me.btnCloudDownloadPlaylist.Visible = True
        Me.lvwCloudMediaItems.Visible = True
        Me.lvwCloudMediaItems.Enabled = True
        Me.btnCloudDownloadItems.Visible = True
        Me.btnCloudDownloadManager.Enabled = True

        ResizeCloudPlaylistColumns(-1)
    End Sub

    ''' <summary>
    ''' Losing activation hides the download manager rather than closing it, so it can be shown
    ''' again as it was.
    ''' </summary>
    Private Sub mFrmDownloadManager_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mFrmDownloadManager.Deactivate
        Me.mFrmDownloadManager.Visible = False
    End Sub
End Class
