' Fills a playlist tree lazily: expanding a node dispatches on the runtime type of its Tag to
' either local-library loading or cloud-service loading. Each loader clears the node's children
' and adds one child per child playlist, with an empty placeholder child under any playlist that
' has children so the tree still shows an expander. Cloud loading caches the fetched list on the
' tagged item and sends communication failures to a handler that ends the cloud connection,
' removes the cloud root node, restores the cloud list view's columns and reinitialises the cloud
' playlists. Separately, one routine walks the tree to refresh and repaint a given playlist, and
' another stretches the last playlist-items column to fill the remaining width.
Imports JalnoTra
Imports CalmeTia.MediaOrganizerService
Imports Telerik.WinControls

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements CalmeTia.Models.ISubscriber

    ''' <summary>
    ''' Depth-first walk of the tree for nodes whose playlist has the given MediaItemID. A match
    ''' does not end the loop, so siblings and descendants are still visited. A Tag that is not a
    ''' MediaPlayList makes the cast throw, and the empty catch then returns the Boolean default of
    ''' False.
    ''' </summary>
    Private Function RefreshPlaylistMediaItems(restoreMediaItemID As Integer, oNodeCollection As Telerik.WinControls.UI.RadTreeNodeCollection) As Boolean
        Try
            For Each oNode As Telerik.WinControls.UI.RadTreeNode In oNodeCollection
                If oNode.Tag IsNot Nothing Then
                    Dim oPlaylist As JalnoTra.MediaPlayList = CType(oNode.Tag, JalnoTra.MediaPlayList)
                    If oPlaylist.MediaItemID = restoreMediaItemID Then
                        oPlaylist.MediaItems.Refresh()

                        'Collapse & expand node to repaint children nodes
                        If oNode.Expanded Then
                            oNode.Collapse()
                            oNode.Expand()
                        End If
                    End If

                    ' Only nodes with a non-null Tag are descended into, so an untagged
                    ' placeholder node and anything beneath it are skipped.
                    If oNode.Nodes.Count > 0 Then
                        If RefreshPlaylistMediaItems(restoreMediaItemID, oNode.Nodes) = True Then
                            Return True
                        End If
                    End If
                End If
            Next
            Return False
        Catch ex As Exception

        End Try
    End Function

    Private Sub ResizeLastPlaylistItemsColumn()
        Try
            ' Holds the summed width of every column except the last; it starts at zero.
            Dim currentWidth As Short
            ' In tablet mode the columns are best-fitted between BeginUpdate and EndUpdate, so the
            ' widths summed below are the fitted ones.
            If gTabletMode Then
                rlvwPlaylistItems.BeginUpdate()
                columnNum.BestFit()
                columnItemGamekey.BestFit()
                columnItemPlayId.BestFit()
                columnSrc.BestFit()
                columnName.BestFit()
                rlvwPlaylistItems.EndUpdate()
            End If

            ' Runs to Count - 2 so that the last column is left out; with a single column the loop
            ' body never runs.
            For i As Short = 0 To rlvwPlaylistItems.Columns.Count - 2
                currentWidth += rlvwPlaylistItems.Columns(i).Width
            Next
            ' With no items, the last column is set to exactly the remaining width: for a
            ' 600-pixel list whose other columns total 450, it becomes 600 - 450 - 2 = 148.
            If rlvwPlaylistItems.Items.Count = 0 Then
                If rlvwPlaylistItems.Columns(rlvwPlaylistItems.Columns.Count - 1).Width <> rlvwPlaylistItems.Width - currentWidth - 2 Then
                    rlvwPlaylistItems.Columns(rlvwPlaylistItems.Columns.Count - 1).Width = rlvwPlaylistItems.Width - currentWidth - 2
                End If
            Else
                Dim currentItemsCnt As Integer = rlvwPlaylistItems.Items.Count
                Dim itemHeight As Integer = rlvwPlaylistItems.ItemSize.Height
                ' The integer division yields a Double, which CInt rounds, so 300 / 22 = 13.6
                ' gives 14 visible items.
                Dim itemsVisible As Integer = CInt(rlvwPlaylistItems.ClientRectangle.Height / itemHeight)
                ' When items exist, the last column is only ever widened to the remaining width
                ' here, never narrowed.
                If rlvwPlaylistItems.Columns(rlvwPlaylistItems.Columns.Count - 1).Width < rlvwPlaylistItems.Width - currentWidth - 2 Then
                    rlvwPlaylistItems.Columns(rlvwPlaylistItems.Columns.Count - 1).Width = rlvwPlaylistItems.Width - currentWidth - 2
                End If
                ' Once the item count reaches the number of rows that fit, 17 pixels are taken off
                ' the last column, whether or not it was widened just above.
                If currentItemsCnt >= itemsVisible Then
                    rlvwPlaylistItems.Columns(rlvwPlaylistItems.Columns.Count - 1).Width -= 17
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ExpandNode(oSelectedNode As Telerik.WinControls.UI.RadTreeNode)
        Try
            If oSelectedNode Is Nothing Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Compares the exact type name, so a subclass of MediaPlayList goes to the cloud
            ' loader. A null Tag throws here and ends in the error message box.
            If oSelectedNode.Tag.[GetType]().ToString() = "JalnoTra.MediaPlayList" Then
                LoadMediaPlayListsInTreeNode(oSelectedNode)
            Else
                LoadCloudPlayListsInTreeNode(oSelectedNode)
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            RadMessageBox.Show("Error loading children playlists of expanded node." + vbCrLf + vbCrLf + "Error Details: " + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub LoadMediaPlayListsInTreeNode(oSelectedNode As Telerik.WinControls.UI.RadTreeNode)
        Dim oChildPlayList As JalnoTra.MediaPlayList
        Dim oMediaItem As JalnoTra.MediaItem
        Dim oNode As Telerik.WinControls.UI.RadTreeNode
        Dim i As Integer
        Dim sItemType As String
        Try
            If oSelectedNode Is Nothing Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Clearing first removes the placeholder child, so expanding a node again rebuilds its
            ' children rather than duplicating them.
            oSelectedNode.Nodes.Clear()
            Dim oPlaylist As JalnoTra.MediaPlayList = CType(oSelectedNode.Tag, JalnoTra.MediaPlayList)
            ' The system Inbox is refreshed before reading, and its items are walked from last to
            ' first, so its child nodes appear in reverse collection order.
            If oPlaylist.IsSystemPlaylist And oPlaylist.Name = "Inbox" Then
                oPlaylist.MediaItems.Refresh()
                For i = oPlaylist.MediaItems.Count - 1 To 0 Step -1
                    oMediaItem = oPlaylist.MediaItems(i)
                    sItemType = oMediaItem.[GetType]().ToString()
                    If sItemType = "JalnoTra.MediaPlayList" Then
                        ' Implicit conversion from MediaItem, reached only after the type-name
                        ' check has matched.
                        oChildPlayList = oMediaItem
                        oNode = New Telerik.WinControls.UI.RadTreeNode()
                        oNode.Text = oChildPlayList.Name
                        oNode.Tag = oChildPlayList
                        oNode.ToolTipText = oChildPlayList.Description
                        oSelectedNode.Nodes.Add(oNode)
                        If oChildPlayList.HasChildren Then
                            oNode.Nodes.Add("") ' Add a dummy node. 
                        End If
                    End If
                Next

            Else
                ' Other playlists use their current MediaItems without a refresh, and their child
                ' nodes keep collection order.
                For Each oMediaItem In oPlaylist.MediaItems
                    Dim sItemtype2 As String = oMediaItem.[GetType]().ToString()
                    If sItemtype2 = "JalnoTra.MediaPlayList" Then
                        oChildPlayList = oMediaItem
                        oNode = New Telerik.WinControls.UI.RadTreeNode()
                        oNode.Text = oChildPlayList.Name
                        oNode.Tag = oChildPlayList
                        oNode.ToolTipText = oChildPlayList.Description
                        oSelectedNode.Nodes.Add(oNode)
                        If oChildPlayList.HasChildren Then
                            oNode.Nodes.Add("") ' Add a dummy node. 
                        End If
                        ' Nested Try, so a failure while looking for the Recycle Bin does not
                        ' abort building the rest of the children.
                        Try
                            ' Only among the children of the current user's root is a system
                            ' playlist named "Recycle Bin" stored in recycleBinNode.
                            If CType(oSelectedNode.Tag, MediaItem).MediaItemID = gMPLManager.CurrentUser.RootMediaItemID Then
                                If oMediaItem.Name = "Recycle Bin" And CType(oMediaItem, JalnoTra.MediaPlayList).IsSystemPlaylist Then
                                    recycleBinNode = oNode
                                End If
                            End If

                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error loading child playlists of selected playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub LoadCloudPlayListsInTreeNode(oSelectedNode As Telerik.WinControls.UI.RadTreeNode)
        Dim oPlaylists As MediaOrganizerService.WSMediaItems
        Try
            If oSelectedNode Is Nothing Then
                Return
            End If
            Dim oPlaylist As MediaOrganizerService.WSMediaItem = CType(oSelectedNode.Tag, MediaOrganizerService.WSMediaItem)
            ' A MediaItemID of -1 returns before anything is cleared, so the node keeps whatever
            ' children it already has.
            If oPlaylist.MediaItemID = -1 Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
            oSelectedNode.Nodes.Clear()
            ' The service is called when no list is cached or the cached list is empty; a
            ' non-empty cached list is reused, so an empty playlist is fetched again on every
            ' expand.
            If oPlaylist.MediaItems Is Nothing Then
                oPlaylists = client.MediaPlayListManagerGetMediaPlaylist(oPlaylist.MediaItemID)
                oPlaylist.MediaItems = oPlaylists
            ElseIf oPlaylist.MediaItems.MediaItems.Count > 0 Then
                oPlaylists = oPlaylist.MediaItems
            Else
                oPlaylists = client.MediaPlayListManagerGetMediaPlaylist(oPlaylist.MediaItemID)
                oPlaylist.MediaItems = oPlaylists
            End If
            For Each oMediaItem As MediaOrganizerService.WSMediaItem In oPlaylists.MediaItems
                ' Only items whose MediaTypeID is the playlist media type become tree nodes; other
                ' media are ignored.
                If oMediaItem.MediaTypeID = JalnoTra.MediaType.PlayList Then
                    Dim oNode As Telerik.WinControls.UI.RadTreeNode = New Telerik.WinControls.UI.RadTreeNode()
                    oNode.Text = oMediaItem.Name
                    oNode.Tag = oMediaItem
                    oNode.ToolTipText = oMediaItem.Description
                    oSelectedNode.Nodes.Add(oNode)
                    If oMediaItem.HasChildren Then
                        oNode.Nodes.Add("") ' Add a dummy node. 
                    End If
                End If
            Next
        Catch fex As ServiceModel.FaultException
            HandleCloudWebServiceFault(fex)
            Return
        Catch fex As ServiceModel.CommunicationObjectFaultedException
            HandleCloudWebServiceFault(fex)
            Return
        Catch fex As ServiceModel.CommunicationException
            HandleCloudWebServiceFault(fex)
            Return
        Catch fex As Net.WebException
            HandleCloudWebServiceFault(fex)
            Return
        Catch ex As Exception
            RadMessageBox.Show("Error loading Cloud Playlist data" + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Informs the user, then resets the cloud state so that InitCloudPlaylists can rebuild the
    ''' cloud branch from scratch.
    ''' </summary>
    Private Sub HandleCloudWebServiceFault(commEx As Exception)
        Try
            RadMessageBox.Show("A problem has occured communicating with the Cloud service. Cloud playlists will be reloaded.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)

            EndCloudConnection()
            ' Clearing the field as well as removing the node leaves no stale reference to the old
            ' cloud root.
            If oNodeCloudRoot IsNot Nothing Then
                trvPlayLists.Nodes.Remove(oNodeCloudRoot)
                oNodeCloudRoot = Nothing
            End If

            ' A "Date" header at index 2 marks the reduced column layout. Inserting the first
            ' saved column at 2 shifts the former columns 2 and 3 to 3 and 4, which are then
            ' relabelled "Source" and "Name" before the other two saved columns go in at 6 and 7.
            If lvwCloudMediaItems.Columns(2).Text = "Date" Then
                lvwCloudMediaItems.Columns.Insert(2, mCloudColumns.Item(0))
                lvwCloudMediaItems.Columns(3).Text = "Source"
                lvwCloudMediaItems.Columns(4).Text = "Name"

                lvwCloudMediaItems.Columns.Insert(6, mCloudColumns.Item(1))
                lvwCloudMediaItems.Columns.Insert(7, mCloudColumns.Item(2))
            End If
            ' An exception in any earlier step is swallowed, and the cloud playlists are still
            ' reloaded below.
        Catch ex As Exception

        End Try
        Try
            ' This reload's own exceptions are swallowed as well, so the handler never throws back
            ' into the loader's catch blocks.
            InitCloudPlaylists(False)
        Catch ex As Exception

        End Try
    End Sub

End Class
