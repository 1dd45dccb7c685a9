' Loads the current Windows user's playlists and shows them in trvPlaylists, then drives that tree
' and the list views beside it. Startup fills only the top level of the tree, and each node's
' children are built only when the node is expanded. Each node's Tag holds the model object, and
' the full type name of that Tag decides whether a node is handled as a local MediaPlayList or as
' a cloud entry. Selecting a node fills either the local item list or the cloud details panel. The
' context-menu handlers create, restore or purge playlists through the shared gMPLManager and then
' reload the affected nodes and lists.
Imports JalnoTra
Imports System.Security.Principal
Imports Telestration
Imports NFLEncryption

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates gMPLManager, which the handlers below read. If the GamevideoUser connection is
    ''' missing, it only warns, switches to the first tab and leaves gMPLManager and the tree
    ''' untouched.
    ''' </summary>
    Friend Sub InitializePlaylistManager()

        If Not gSqlConnsAppConfig.ContainsKey("GamevideoUser") Then
            NFLMessageBox.Messagebox.Show("Connection to 'GamevideoUser' database not found. Please select 'File->Configure DB Connections', setup the 'GamevideoUser' connection and then try again.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TabControl1.SelectedIndex = 0
            Exit Sub
        End If

        gMPLManager = New MediaPlayListManager
        gMPLManager.ConnectionString = gSqlConnsAppConfig("GamevideoUser")
        ' Loads by the Windows account name, so each signed-in user gets their own playlist tree
        ' from the same database.
        gMPLManager.Load(WindowsIdentity.GetCurrent.Name)

        Dim nodeTemp As TreeNode
        ' Only the root's direct items become nodes here. Deeper levels are added on demand by
        ' ExpandNode.
        For Each oMPL As MediaPlayList In gMPLManager.Root.MediaItems
            nodeTemp = New TreeNode
            nodeTemp.Text = oMPL.Name
            nodeTemp.Tag = oMPL
            nodeTemp.ToolTipText = oMPL.Description
            trvPlaylists.Nodes.Add(nodeTemp)
            If oMPL.HasChildren Then
                ' The empty-text child is a placeholder that makes the expand arrow appear.
                ' LoadMediaPlayListsInTreeNode clears it and adds the real children.
                nodeTemp.Nodes.Add("")
            End If
        Next


        Try

            'Remove User Annotations
            If lvwPlaylistItems.Columns.Count > 5 Then
                ' Columns 0 to 4 are fixed. Removing from the last index down keeps the indices
                ' still to visit stable; with 8 columns it removes 7, then 6, then 5.
                For i As Integer = lvwPlaylistItems.Columns.Count - 1 To 5 Step -1
                    lvwPlaylistItems.Columns.RemoveAt(i)
                Next
            End If

            ' Re-adds a single Comment column after the five fixed ones, so the local list always
            ' ends up with six columns after this runs.
            Dim col As ColumnHeader = New ColumnHeader
            col.Name = "colComment"
            col.Text = "Comment"
            col.Width = 120

            lvwPlaylistItems.Columns.Add(col)

            frmPlaylistAttributes.ResetAnnotations()


        Catch ex As Exception

        End Try

        ' A freshly loaded tree has no unsaved changes.
        gPlaylistsDirty = False

    End Sub

    ''' <summary>
    ''' Linear search by exact, case-sensitive name. When names repeat, the first match in index
    ''' order wins. Returns Nothing when there is no match.
    ''' </summary>
    Private Function GetLeague(ByVal LeagueName As String) As League
        For i As Integer = 0 To gMPLManager.Leagues.Count - 1
            Dim oFoundLeague As League = gMPLManager.Leagues.Item(i)
            If oFoundLeague.LeagueName = LeagueName Then
                Return oFoundLeague
            End If
        Next
        Return Nothing
    End Function

    Private Sub trvPlaylists_AfterExpand(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvPlaylists.AfterExpand
        ExpandNode(e.Node)
    End Sub

    ''' <summary>
    ''' Compares the Tag's full type name as a string. Only a Tag of exactly JalnoTra.MediaPlayList
    ''' counts as local; any other type is routed to the cloud loader. Any exception ends in the
    ''' message box, and the Finally block always restores the arrow cursor.
    ''' </summary>
    Private Sub ExpandNode(ByVal oSelectedNode As TreeNode)
        Try

            If oSelectedNode Is Nothing Then
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            If oSelectedNode.Tag.GetType.ToString = "JalnoTra.MediaPlayList" Then
                'Populate local node
                LoadMediaPlayListsInTreeNode(oSelectedNode)
            Else
                'Populate cloud node
                LoadCloudPlayListsInTreeNode(oSelectedNode)
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Arrow

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error loading children playlists of expanded node." & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the children of a local playlist node from its MediaItems. Calling it again on the
    ''' same node replaces the children rather than appending to them.
    ''' </summary>
    Private Sub LoadMediaPlayListsInTreeNode(ByVal oSelectedNode As TreeNode)

        Try

            If oSelectedNode Is Nothing Then
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Clearing first removes the placeholder child and any children from an earlier
            ' expansion.
            oSelectedNode.Nodes.Clear()

            Dim oParentMPL As MediaPlayList = CType(oSelectedNode.Tag, MediaPlayList)

            ' In the system Inbox, only nested playlists are shown and other media items are
            ' skipped. The reverse loop lists them in the opposite order to MediaItems; with items
            ' A, B, C the nodes read C, B, A.
            If oParentMPL.IsSystemPlaylist And oParentMPL.Name = "Inbox" Then
                'Only show playlists under a play list ( leave out media items of type video )
                For inbox_idx As Integer = oParentMPL.MediaItems.Count - 1 To 0 Step -1
                    Dim oMediaItem As MediaItem = oParentMPL.MediaItems(inbox_idx)
                    Dim strMediaItem As String = oMediaItem.GetType.ToString

                    If strMediaItem = "JalnoTra.MediaPlayList" Then
                        Dim oMPL As MediaPlayList = CType(oMediaItem, MediaPlayList)
                        Dim nodeTemp As TreeNode = New TreeNode
                        nodeTemp.Text = oMPL.Name
                        nodeTemp.Tag = oMPL
                        nodeTemp.ToolTipText = oMPL.Description
                        oSelectedNode.Nodes.Add(nodeTemp)
                        If oMPL.HasChildren Then
                            nodeTemp.Nodes.Add("")
                        End If

                    End If
                Next

                ' The Inbox returns early, so the Recycle Bin lookup below never runs for it.
                Exit Sub
            End If

            ' Only items whose exact type is MediaPlayList get a node. Other media item types fall
            ' through the Select Case and do not appear in the tree.
            For Each oMediaItem As MediaItem In oParentMPL.MediaItems
                Dim strMediaItem As String = oMediaItem.GetType.ToString
                Select Case strMediaItem
                    Case Is = "JalnoTra.MediaPlayList"

                        Dim oMPL As MediaPlayList = CType(oMediaItem, MediaPlayList)
                        Dim nodeTemp As TreeNode = New TreeNode
                        nodeTemp.Text = oMPL.Name
                        nodeTemp.Tag = oMPL
                        nodeTemp.ToolTipText = oMPL.Description
                        oSelectedNode.Nodes.Add(nodeTemp)
                        If oMPL.HasChildren Then
                            nodeTemp.Nodes.Add("")
                        End If

                        Try
                            ' Under the user's root playlist, the system playlist named Recycle
                            ' Bin is kept in nodeRecycleBin. Any error in this check is swallowed
                            ' so the rest of the children still load.
                            If oParentMPL.MediaItemID = gMPLManager.CurrentUser.RootMediaItemID Then
                                If oMediaItem.Name = "Recycle Bin" And CType(oMediaItem, JalnoTra.MediaPlayList).IsSystemPlaylist = True Then
                                    nodeRecycleBin = nodeTemp
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                End Select
            Next

            ' Exiting inside Try still runs Finally, so the cursor is reset on both this path and
            ' the Inbox path.
            Exit Sub

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error loading child playlists of selected playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Ignores nodes without a Tag, and ignores every selection while mInitializingPlaylists is
    ''' set.
    ''' </summary>
    Private Sub trvPlaylists_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvPlaylists.AfterSelect
        Try
            If e.Node Is Nothing Then Exit Sub
            If e.Node.Tag Is Nothing Then Exit Sub
            If mInitializingPlaylists Then Exit Sub

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Local branch: hides the cloud panel if it is showing and refreshes the playlist's
            ' items before listing them. It then records the playlist ID both in
            ' gLastLoadedPlaylist and in User.config under LastLoadedPlaylist, so the last
            ' selection is kept across runs.
            If e.Node.Tag.GetType.ToString = "JalnoTra.MediaPlayList" Then
                'Local play list
                If (panelCloudPlaylistDetails.Visible) Then
                    lblPlaylistItems.Visible = True
                    panelCloudPlaylistDetails.Visible = False
                    panelCloudPlaylistDetails.SendToBack()
                End If

                CType(e.Node.Tag, MediaPlayList).MediaItems.Refresh()
                LoadMediaItemsInListView(e.Node, True)
                gLastLoadedPlaylist = CType(e.Node.Tag, MediaPlayList).MediaItemID
                InsertConfigValue("LastLoadedPlaylist", CStr(CType(e.Node.Tag, MediaPlayList).MediaItemID), "User.config", "")
                ' Returning here skips the panel-showing block at the end, which is meant only for
                ' cloud nodes.
                Exit Sub

            Else
                'Cloud playlist
                lvwCloudMediaItems.BeginUpdate()

                ' The cloud root is recognised by having no MediaItems and text containing "Cloud
                ' Playlists". The root's text then carries its state: Offline, Connecting..., or
                ' otherwise online. MediaItems is read late-bound through the untyped Tag.
                If e.Node.Tag.MediaItems Is Nothing And e.Node.Text.Contains("Cloud Playlists") Then
                    btnCloudDownloadPlaylist.Enabled = False
                    btnCloudDownloadItems.Enabled = False
                    lvwCloudMediaItems.Enabled = False
                    If oNodeCloudRoot.Text.Contains("Offline") Then
                        lblCloudPlaylistName.Text = "Cloud Playlists Offline"
                        lblCloudPlaylistName.ForeColor = Color.Red
                        lvwCloudMediaItems.Visible = False
                        ' When offline, the download button is reused as a Connect to Cloud
                        ' button, and the item list and item-download button are hidden.
                        btnCloudDownloadPlaylist.Text = "Connect to Cloud"
                        btnCloudDownloadPlaylist.Enabled = True
                        btnCloudDownloadPlaylist.Visible = True
                        btnCloudDownloadItems.Visible = False

                    ElseIf oNodeCloudRoot.Text.Contains("Connecting...") Then
                        'Do nothing
                    Else
                        lblCloudPlaylistName.Text = "Cloud Playlists Online"
                        lblCloudPlaylistName.ForeColor = Color.Lime

                        lblCloudPlaylistCreatedDate.Text = ""
                        lblCloudInitError.Visible = False
                        lblCloudInitError.SendToBack()
                        btnCloudDownloadPlaylist.Visible = False
                        lvwCloudMediaItems.Visible = False
                        btnCloudDownloadItems.Visible = False

                        'Shows latest  videos
                        ShowLatestVideos()

                    End If

                Else
                    lblCloudPlaylistCreatedDate.Visible = True
                    btnCloudDownloadPlaylist.Text = "Download Playlist"
                    btnCloudDownloadPlaylist.Visible = True
                    If lvwCloudMediaItems.CheckedItems.Count > 0 Then
                        btnCloudDownloadItems.Enabled = True
                    End If
                    ' The cloud list switches between two column layouts. A "Date" header at index
                    ' 2 means the latest-videos layout is active, so the three columns from
                    ' mCloudColumns go back in at 2, 6 and 7, and columns 3 and 4 are renamed.
                    ' ShowLatestVideos makes the reverse change.
                    If CStr(lvwCloudMediaItems.Columns.Item(2).Text) = "Date" Then
                        'reset colum header
                        lvwCloudMediaItems.Columns.Insert(2, mCloudColumns.Item(0))
                        lvwCloudMediaItems.Columns(3).Text = "Source"
                        lvwCloudMediaItems.Columns(4).Text = "Name"
                        lvwCloudMediaItems.Columns.Insert(6, mCloudColumns.Item(1))
                        lvwCloudMediaItems.Columns.Insert(7, mCloudColumns.Item(2))
                    End If
                    btnCloudDownloadItems.Visible = True
                    lvwCloudMediaItems.Enabled = True
                    lvwCloudMediaItems.Visible = True
                    LoadCloudPlaylistDetails(e.Node)

                    ' Download Playlist is enabled only if LoadCloudPlaylistDetails put at least
                    ' one item in the list.
                    If lvwCloudMediaItems.Items.Count > 0 Then
                        btnCloudDownloadPlaylist.Enabled = True
                    Else
                        btnCloudDownloadPlaylist.Enabled = False
                    End If

                End If

            End If


            If panelCloudPlaylistDetails.Visible = False Then
                lblPlaylistItems.Visible = False
                ' Fills the tab to the right of the panel's left edge, at the local list's height.
                ' For example, a tab 900 wide with the panel at X 250 gives a width of 650.
                panelCloudPlaylistDetails.Width = tabPlaylists.Width - panelCloudPlaylistDetails.Location.X
                panelCloudPlaylistDetails.Height = lvwPlaylistItems.Height
                panelCloudPlaylistDetails.Visible = True
                panelCloudPlaylistDetails.BringToFront()
            End If

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error loading media items of selected playlist. " & vbNewLine & vbNewLine & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            lvwCloudMediaItems.EndUpdate()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow

        End Try
    End Sub

    ''' <summary>
    ''' Lists the items of mWMILatest in the cloud list view and turns the download button into
    ''' Download All Videos.
    ''' </summary>
    Private Sub ShowLatestVideos()

        lvwCloudMediaItems.Items.Clear()

        Dim idx As Integer = 0
        ' Converts the playlist layout to the date layout. After RemoveAt(2), the former columns 3
        ' and 4 sit at 2 and 3 and are renamed Date and Playlist. RemoveAt(5) twice then drops the
        ' former columns 6 and 7, which have shifted down to 5 and 6.
        If CStr(lvwCloudMediaItems.Columns.Item(2).Text) <> "Date" Then
            'reset colum header
            lvwCloudMediaItems.Columns.RemoveAt(2)
            lvwCloudMediaItems.Columns(2).Text = "Date"
            lvwCloudMediaItems.Columns(3).Text = "Playlist"
            lvwCloudMediaItems.Columns.RemoveAt(5)
            lvwCloudMediaItems.Columns.RemoveAt(5)
        End If

        For Each wmi As CalmeTia.MediaOrganizerService.WSMediaItem In mWMILatest.MediaItems
            'Convert MediaItems Into ListViewItem
            Dim lvi As New ListViewItem
            ' The item's own text stays empty, and the first sub-item holds a 1-based position, so
            ' the third video shows "3".
            lvi.SubItems.Add(CStr(idx + 1)) 'increment here for identical video which avoids key collision
            ' Shows the last-modified date, or the created date when none exists. The value goes
            ' through its string form and DateTime.Parse and is printed as a long date.
            If wmi.LastModifiedDate Is Nothing Then
                lvi.SubItems.Add(DateTime.Parse(wmi.CreatedDate.ToString).ToLongDateString)
            Else
                lvi.SubItems.Add(DateTime.Parse(wmi.LastModifiedDate.ToString).ToLongDateString)
            End If

            lvi.SubItems.Add(wmi.Name)
            lvi.SubItems.Add(wmi.Description)
            ' An annotation value is added only when a column named "col" plus the annotation name
            ' exists. Matching values are appended in annotation order, so an unmatched annotation
            ' leaves no empty cell.
            For Each oUserAnnotation As CalmeTia.MediaOrganizerService.WSUserAnnotation In wmi.UserAnnotations.Annotations
                Dim colHeader As ColumnHeader = lvwCloudMediaItems.Columns.Item("col" & oUserAnnotation.AnnotationName)
                If colHeader IsNot Nothing Then
                    lvi.SubItems.Add(oUserAnnotation.AnnotationValue)
                End If
            Next

            lvi.Tag = wmi
            lvwCloudMediaItems.Items.Add(lvi)
            idx = idx + 1
        Next

        lblCloudPlaylistCreatedDate.Text = "Latest Videos"
        lblCloudPlaylistCreatedDate.Visible = True
        btnCloudDownloadPlaylist.Text = "Download All Videos"
        btnCloudDownloadPlaylist.Enabled = True
        btnCloudDownloadPlaylist.Visible = True
        lvwCloudMediaItems.Visible = True
        lvwCloudMediaItems.Enabled = True
        btnCloudDownloadItems.Visible = True
        btnCloudDownloadManager.Enabled = True
        resizeCloudPlaylistColumns(-1)

    End Sub

    ''' <summary>
    ''' A right click first makes the node under the pointer the selected node, because the menu
    ''' handlers act on trvPlaylists.SelectedNode. Local nodes, and clicks on no node, get the
    ''' playlist menu. Cloud nodes get the cloud menu, except the cloud root, which gets no menu.
    ''' </summary>
    Private Sub trvPlaylists_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvPlaylists.NodeMouseClick

        Try
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Right
                    Dim p As Point = New Point(e.X, e.Y)

                    ' sender is used late-bound as the TreeView for GetNodeAt and PointToScreen.
                    Dim nodeAt As TreeNode = sender.GetNodeAt(p)

                    trvPlaylists.SelectedNode = nodeAt

                    If Not e.Node Is Nothing Then
                        If Not e.Node.Tag.GetType.ToString = "JalnoTra.MediaPlayList" Then
                            If Not e.Node.Equals(oNodeCloudRoot) Then
                                cMnuCloudPlaylist.Show(sender.PointToScreen(p))

                            End If
                        Else
                            cMnuPlaylist.Show(sender.PointToScreen(p))
                        End If
                    Else
                        cMnuPlaylist.Show(sender.PointToScreen(p))
                    End If

            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates a child playlist under the selected node. The new playlist is set to inherit
    ''' permissions before the attribute dialog opens. Cancel exits early, and Finally still
    ''' disposes the dialog.
    ''' </summary>
    Private Sub cMnuNewPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuNewPlaylist.Click
        Dim f As frmPlaylistAttributes = Nothing
        Try
            Dim oCurrentMPL As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            Dim oNewMPL As MediaPlayList = New MediaPlayList

            'Set Inherit Permission to true
            oNewMPL.InheritPermissions = True

            f = New frmPlaylistAttributes
            f.MediaPlayList = oNewMPL
            'Added to fix the problem that the original cursor stays around after clicking OK
            Me.ShowCursor()
            If f.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If
            'Add Notes to new MPL
            Dim strNotes As String = f.Notes
            ' The new playlist is added and the parent refreshed before the tree node is reloaded,
            ' so the new child shows in the tree. Notes and annotation definitions are attached
            ' only after the add.
            oCurrentMPL.MediaItems.Add(oNewMPL)
            oCurrentMPL.MediaItems.Refresh()
            LoadMediaPlayListsInTreeNode(trvPlaylists.SelectedNode)
            AddNotes(oNewMPL, strNotes)

            'Save UserAnnotations ( Attributes ) to Playlist
            Dim uids As String = ""
            Dim idx As Integer = 0
            For Each kvp As TextValuePair In f.selectedAnnotations.Items
                Dim oUAD As UserAnnotationDefinition = CType(kvp.mValue, UserAnnotationDefinition)
                Dim miuad As MediaItemUserAnnotationDefinition
                ' Each chosen annotation definition gets a 0-based position in the order it was
                ' picked in the dialog, and is tied to the new playlist's MediaItemID as it stands
                ' after the add.
                miuad = New MediaItemUserAnnotationDefinition(0, oNewMPL.MediaItemID, oUAD.ID, oUAD.AnnotationName, oUAD.Size, idx)
                oNewMPL.UserAnnotationDefinitions.Add(miuad)
                uids = uids & CStr(oUAD.ID) & ","
                idx = idx + 1
            Next

            If uids <> "" Then
                ' Strips the trailing comma, so IDs 4 and 9 give "4,9". With nothing selected the
                ' string stays empty.
                uids = uids.Substring(0, uids.Length - 1)
            End If
            gLastUserAnnotations = uids
            ' Stores the chosen annotation IDs both in gLastUserAnnotations and in User.config.
            InsertConfigValue("LastUserAnnotations", uids, "User.config", "")

            'Disposing
            f.Dispose()

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error creating new playlist. " & vbNewLine & vbNewLine & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            If f IsNot Nothing Then f.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps at most one Notes annotation up to date. An existing Notes entry is overwritten even
    ''' with an empty string. A new entry is added only for non-empty text. When UserAnnotations is
    ''' Nothing, the call does nothing.
    ''' </summary>
    Private Sub AddNotes(ByVal oMPL As MediaItem, ByVal Notes As String)
        Dim bInsertNote As Boolean = False, bFoundNotes As Boolean = False

        Try

            If oMPL.UserAnnotations Is Nothing = False Then
                If oMPL.UserAnnotations.Count > 0 Then
                    For i As Integer = 0 To oMPL.UserAnnotations.Count - 1
                        Dim oUA As UserAnnotation = oMPL.UserAnnotations.Item(i)
                        If oUA.AnnotationName = "Notes" Then
                            oUA.Value = Notes
                            bFoundNotes = True
                            Exit For
                        End If
                    Next
                    ' The loop stops at the first Notes entry. When none is found and the text is
                    ' non-empty, the add below is triggered.
                    If bFoundNotes = False And Notes <> "" Then
                        bInsertNote = True
                    End If
                End If

                If (oMPL.UserAnnotations.Count = 0 And Notes <> "") Or bInsertNote Then
                    Dim oUA As New JalnoTra.UserAnnotation
                    oUA.AnnotationName = "Notes"
                    oUA.Value = Notes
                    oMPL.UserAnnotations.Add(oUA)
                End If
            End If

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error saving notes for playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try

    End Sub

    Private Sub cMnuRestorePlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuRestorePlaylist.Click

        Try

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Restores the playlist selected in the tree. A playlist with an empty
            ' OriginalParentPath is refused with a message telling the user to drag it into place.
            Dim oMPL As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            If oMPL.OriginalParentPath = "" Then
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                NFLMessageBox.Messagebox.Show("The selected playlist can't be restored because the original location of this playlist no longer exists." & vbCrLf & "You can manually restore this playlist by dragging it to the desired location.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information, "")
                Exit Sub
            End If

            Dim nRefreshType As Integer = oMPL.Restore
            ' The value from Restore picks the parent refresh. Both -1 and 0 skip it, and any
            ' other value is handed to RefreshParentPlaylistNode along with the root node
            ' collection.
            If nRefreshType <> -1 And nRefreshType <> 0 And trvPlaylists.Nodes.Count > 0 Then
                RefreshParentPlaylistNode(nRefreshType, trvPlaylists.Nodes)
            End If

            Try
                ' The Recycle Bin and the item list are refreshed here, and again in the Catch
                ' branch, so the view matches the data whether or not Restore succeeded. Errors
                ' from these refreshes are ignored.
                RefreshRecycleBin()
                If trvPlaylists.SelectedNode IsNot Nothing Then
                    LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
                End If

            Catch ex As Exception
            End Try
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex2 As Exception
            ' An exception carrying ErrorCode 6 in its Data dictionary gets a specific permission
            ' message. Any other exception shows the general error text.
            If ex2.Data("ErrorCode") = 6 Then
                NFLMessageBox.Messagebox.Show("You do not have permission to create a playlist where this playlist was deleted from.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex2)
            Else
                NFLMessageBox.Messagebox.Show("Error restoring selected playlist." & vbNewLine & vbNewLine & ex2.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex2)
            End If

            Try
                RefreshRecycleBin()
                If trvPlaylists.SelectedNode IsNot Nothing Then
                    LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
                End If

            Catch ex3 As Exception
            End Try
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub

    Private Sub cMnuEmptyRecycleBin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuEmptyRecycleBin.Click
        ' Answering No to the confirmation leaves everything unchanged. The first button is the
        ' default choice.
        If NFLMessageBox.Messagebox.Show("Are you sure you want to empty the Recycle Bin? All playlists in Recycle Bin will be permanently deleted.", _
                                  "Confirm Empty Recycle Bin", NFLMessageBox.Messagebox.MessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Question, "", NFLMessageBox.Messagebox.MsgBoxStyle.DefaultButton1) = NFLMessageBox.Messagebox.DialogResult.No Then
            Exit Sub
        End If

        Try

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim oMPL As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            ' Refreshes first so the loop purges the Recycle Bin's current contents.
            oMPL.MediaItems.Refresh()

            'Loop from position 0.
            'Since he list shrinks with each remove, the next item will always be at 0
            'The loop will exit when the list is empty
            While oMPL.MediaItems.Count > 0
                'Force a Purge by passing in false as last parameter
                oMPL.MediaItems.Remove(oMPL.MediaItems(0), False)
            End While

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error emptying Recycle Bin." & vbNewLine & vbNewLine & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            ' Refreshes the Recycle Bin even after an error, so any items removed before the
            ' failure are reflected.
            RefreshRecycleBin()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub

End Class
