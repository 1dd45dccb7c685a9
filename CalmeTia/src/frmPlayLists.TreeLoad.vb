' Builds and refreshes the playlist tree on this form: database playlists loaded through a
' playlist manager, a cloud branch filled by a background worker, and a separate breadcrumb tree.
' InitPlaylistsTab clears the tree, reloads the top-level database playlists through
' InitializePlaylistManager, attaches or starts the cloud root, and then walks parent IDs to
' re-expand the path to the last loaded playlist and select it. Cloud loading runs LoadCloudTree
' on a BackgroundWorker, which replaces the service client and returns the user's tree. Success
' and failure arrive through the CloudInitComplete and CloudInitError events, whose handlers
' re-invoke themselves on the UI thread before touching nodes, labels and buttons. A timer pings
' the service while a client exists, and EndCloudConnection and CloseCloud tear the connection
' down into an offline state.
Imports System.IO
Imports System.Security.Principal
Imports System.ServiceModel
Imports System.Threading
Imports CloudDownloadService
Imports NFL.PowerPoint
Imports NFLDownloadFileAsync
Imports JalnoTra
Imports CalmeTia.MediaOrganizerService
Imports NLog
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Imports CalmeTia.Models
Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber

#Region "Download File async"
#End Region

#Region "Cloud Playlists"

#End Region


#Region "Playlists"

    ''' <summary>
    ''' Returns True once the tree is built, including when no last playlist is recorded and when
    ''' restoring the selection fails (a message is shown, but the tab stays usable). It returns
    ''' False when the lookup of the last playlist throws or the outer setup fails. The
    ''' initializingPlayLists flag is set for the whole load but cleared just before SelectedNode is
    ''' assigned, so that assignment happens with the flag already False.
    ''' </summary>
    Private Function InitPlaylistsTab() As Boolean
        Dim success As Boolean = False
        Try
            Me.Cursor = Cursors.WaitCursor
            initializingPlayLists = True

            ' BeginUpdate is always paired with the EndUpdate in Finally, so the list is never
            ' left suspended after an error.
            rlvwPlaylistItems.BeginUpdate()
            trvPlayLists.Nodes.Clear()
            rlvwPlaylistItems.Items.Clear()

            beganSearch = False
            ' Must run after Nodes.Clear, because it adds the database playlists as top-level
            ' nodes and sets recycleBinNode.
            InitializePlaylistManager()

            ' An existing cloud root is re-added as it is, so reopening the tab does not
            ' reconnect. Otherwise InitCloudPlaylists creates the root, adds it to the tree itself
            ' and starts the background load.
            If gCloudEnabled Then
                If oNodeCloudRoot IsNot Nothing Then
                    trvPlayLists.Nodes.Add(oNodeCloudRoot)
                Else
                    InitCloudPlaylists()
                End If
            End If

            Try
                Dim mpl As MediaPlayList = Nothing
                Dim mpl2 As MediaPlayList = Nothing
                Dim myMPLList As New ArrayList
                ' A value of -1 means no playlist was loaded last time, so there is nothing to
                ' re-select.
                If gLastLoadedPlaylist = -1 Then
                    'gets rid of the scrollbar when no playlists selected from the print menu
                    ResizeLastPlaylistItemsColumn()
                    success = True
                Else
                    Try
                        ' If the lookup throws, the function returns False at once. Finally still
                        ' restores the list, the flag and the cursor.
                        mpl = gMPLManager.GetMediaPlaylist(gLastLoadedPlaylist)
                    Catch ex As Exception
                        Return success
                    End Try

                    If mpl IsNot Nothing Then
                        ' Collects the ancestors of the last playlist, ordered from the top down.
                        ' For example, playlist 30 with parent 20, whose parent is 10, whose
                        ' parent is 0, gives myMPLList = [10, 20]. Playlist 30 itself is not in
                        ' the list; it is found later among the children of 20's node. A playlist
                        ' whose ParentID is 0 leaves the list empty, so it is searched for among
                        ' the top-level nodes.
                        If mpl.ParentID.Value <> 0 Then
                            mpl2 = gMPLManager.GetMediaPlaylist(mpl.ParentID.Value)
                            ' load myMPLList array so that we start at the top of playist 
                            myMPLList.Insert(0, mpl2)
                            While mpl2 IsNot Nothing
                                If mpl2.ParentID.Value = 0 Then Exit While
                                mpl2 = gMPLManager.GetMediaPlaylist(mpl2.ParentID.Value)
                                myMPLList.Insert(0, mpl2)
                            End While
                        End If
                    End If
                    Dim nodes As RadTreeNodeCollection
                    nodes = trvPlayLists.Nodes
                    ' Descends one level per ancestor by expanding the matching node and
                    ' continuing in its children. If an ancestor is not found at a level, nodes
                    ' stays at the last matched level, and the remaining ancestors are compared
                    ' against that level.
                    For Each item As MediaPlayList In myMPLList
                        For Each item2 As RadTreeNode In nodes
                            If TypeOf item2.Tag Is MediaPlayList AndAlso DirectCast(item2.Tag, MediaPlayList).MediaItemID = item.MediaItemID Then
                                item2.Expand()
                                nodes = item2.Nodes
                                Exit For
                            End If
                        Next
                    Next
                    For Each item As RadTreeNode In nodes
                        ' Blank placeholder children have no Tag, and cloud nodes carry
                        ' WSMediaItem tags. Both are skipped, so only database playlists reach the
                        ' DirectCast.
                        If item.Tag IsNot Nothing Then
                            If item.Tag.GetType.ToString <> "CalmeTia.MediaOrganizerService.WSMediaItem" Then
                                'only matches data based playlists
                                If DirectCast(item.Tag, MediaPlayList).MediaItemID = gLastLoadedPlaylist Then
                                    initializingPlayLists = False
                                    trvPlayLists.SelectedNode = item
                                    item.EnsureVisible()
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    success = True
                End If

            Catch ex As Exception
                ' Restoring the selection is treated as non-fatal: the error is reported, and the
                ' tab still counts as initialized.
                RadMessageBox.Show("Unable to load last selected Playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                success = True
            End Try
        Catch ex As Exception
            ' Only failures outside the selection-restore block land here, leaving success False.
            ' The message names the current Windows account because InitializePlaylistManager
            ' loads playlists by that account name.
            RadMessageBox.Show("Error initializing Playlist Manager. " &
                    $"User '{WindowsIdentity.GetCurrent().Name}' may not exist in your GameVideoUser database. " +
                    vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            rlvwPlaylistItems.EndUpdate()
            initializingPlayLists = False
            Me.Cursor = Cursors.Arrow
        End Try
        Return success
    End Function

    ''' <summary>
    ''' When the GamevideoUser connection is not configured, only a message is shown: no manager is
    ''' created, and no nodes are added. Otherwise a fresh manager is built each time and loaded for
    ''' the current Windows account.
    ''' </summary>
    Private Sub InitializePlaylistManager()
        If Not gSqlConnsAppConfig.ContainsKey("GamevideoUser") Then
            RadMessageBox.Show("Connection to 'GamevideoUser' database not found. Please select 'File->Configure DB Connections', setup the 'GamevideoUser' connection and then try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Else
            gMPLManager = New MediaPlayListManager
            gMPLManager.ConnectionString = CStr(gSqlConnsAppConfig.Item("GamevideoUser"))
            gMPLManager.Load(WindowsIdentity.GetCurrent().Name)
            Dim oNode As RadTreeNode
            ' Only the root's direct children become nodes here; deeper levels are added under
            ' these nodes later.
            For Each mpl As MediaPlayList In gMPLManager.Root.MediaItems
                oNode = New RadTreeNode
                oNode.Text = mpl.Name
                oNode.Tag = mpl
                oNode.ToolTipText = mpl.Description
                trvPlayLists.Nodes.Add(oNode)
                ' The root's own children are the top nodes here, so the recycle bin is found among them.
                If mpl.Name = "Recycle Bin" And mpl.IsSystemPlaylist Then recycleBinNode = oNode
                If mpl.HasChildren Then
                    ' A blank child gives the node an expander before its real children are
                    ' loaded.
                    oNode.Nodes.Add("")
                End If
            Next
            Try
                ' Removes every column after the first six, from the end backwards so each index
                ' stays valid, before adding Comment. This keeps repeated calls from piling up
                ' columns. For example, nine columns lose indexes 8, 7 and 6, and then Comment
                ' makes seven.
                If rlvwPlaylistItems.Columns.Count > 6 Then
                    For i As Integer = rlvwPlaylistItems.Columns.Count - 1 To 6 Step -1
                        rlvwPlaylistItems.Columns.RemoveAt(i)
                    Next
                End If

                Dim clmn As New ListViewDetailColumn("colComment")
                clmn.HeaderText = "Comment"
                clmn.Width = 120
                rlvwPlaylistItems.Columns.Add(clmn)
                ' Errors while rebuilding the columns are swallowed, so gPlaylistsDirty is still
                ' reset afterwards.
                frmPlaylistAttributes.ResetAnnotations()
            Catch ex As Exception

            End Try

            ' The tree now matches freshly loaded data, so there are no unsaved playlist changes.
            gPlaylistsDirty = False
        End If
    End Sub

#End Region

#Region "Breadcrumb Playlists"

    ''' <summary>
    ''' Recursively mirrors a playlist and every nested sub-playlist into bcrmbPlaylistTree. A
    ''' Nothing parentNode puts the node at the top level. Media items that are not playlists are
    ''' skipped, and a Nothing mediaPlaylist fails the TypeOf test, so nothing is added.
    ''' </summary>
    Private Sub AddBreadcrumbNode(mediaPlaylist As MediaPlayList, parentNode As RadTreeNode)
        If TypeOf mediaPlaylist Is MediaPlayList Then
            Dim oNode As New RadTreeNode

            oNode.Text = mediaPlaylist.Name
            oNode.Tag = mediaPlaylist
            oNode.ToolTipText = mediaPlaylist.Description
            If parentNode IsNot Nothing Then
                parentNode.Nodes.Add(oNode)
            Else
                bcrmbPlaylistTree.Nodes.Add(oNode)
            End If

            If mediaPlaylist.HasChildren Then
                For Each item As MediaItem In mediaPlaylist.MediaItems
                    If TypeOf item Is MediaPlayList Then
                        AddBreadcrumbNode(DirectCast(item, MediaPlayList), oNode)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the path on the tree's PathSeparator and matches each segment by node text, one level
    ''' at a time, taking the first sibling with that text. A segment that matches nothing is
    ''' skipped without descending. The result is the deepest node matched: "A\B\C" with no C
    ''' returns B. It returns Nothing if no segment matches at all.
    ''' </summary>
    Private Function FindBreadcrumbNode(fullPath As String) As RadTreeNode
        Dim paths() As String
        paths = fullPath.Split(bcrmbPlaylistTree.PathSeparator)
        Dim nodes As RadTreeNodeCollection
        nodes = bcrmbPlaylistTree.Nodes
        Dim oNode As RadTreeNode = Nothing
        For Each path As String In paths
            For Each item As RadTreeNode In nodes
                If item.Text = path Then
                    oNode = item
                    nodes = item.Nodes
                    Exit For
                End If
            Next
        Next
        Return oNode
    End Function


#End Region

#Region "Cloud Playlists"

    ''' <summary>
    ''' Puts the cloud panel into a connecting state and starts the background load. The root node's
    ''' tag is a WSMediaItem with ID -1, which the refresh menu treats as the root. Passing
    ''' showLogin as True makes the worker ask the client factory for a login.
    ''' </summary>
    Friend Sub InitCloudPlaylists(Optional showLogin As Boolean = False)
        Try

            Dim mediaPlayList As New WSMediaItem
            mediaPlayList.MediaItemID = -1
            If oNodeCloudRoot Is Nothing Then
                oNodeCloudRoot = trvPlayLists.Nodes.Add("Cloud Playlists (Connecting...)")
                oNodeCloudRoot.ContextMenu = cmnuCloudRoot
            Else
                oNodeCloudRoot.Text = "Cloud Playlists (Connecting...)"
            End If

            oNodeCloudRoot.Tag = mediaPlayList

            lblCloudPlaylistName.Text = "Cloud Playlists Connecting..."
            lblCloudPlaylistName.ForeColor = System.Drawing.Color.Black
            lblCloudPlaylistCreatedDate.Text = ""
            If lblCloudInitError.Visible Then
                lblCloudInitError.Visible = False
                lblCloudInitError.SendToBack()
            End If
            lvwCloudMediaItems.Items.Clear()
            btnCloudDownloadPlaylist.Text = "Download Playlist"
            btnCloudDownloadPlaylist.Visible = False
            btnCloudDownloadItems.Visible = False
            lvwCloudMediaItems.Visible = False

            ' A new worker is created on every call, and its handlers are attached through the
            ' WithEvents field.
            cloudBackgroundWorker = New System.ComponentModel.BackgroundWorker
            cloudBackgroundWorker.WorkerSupportsCancellation = True
            ' Wrapping the root node in a list is how showLogin reaches the worker: DoWork tests
            ' for a list and passes True to LoadCloudTree.
            If showLogin Then
                Dim nodeList As New List(Of RadTreeNode)
                nodeList.Add(oNodeCloudRoot)
                cloudBackgroundWorker.RunWorkerAsync(nodeList)
            Else
                cloudBackgroundWorker.RunWorkerAsync(oNodeCloudRoot)
            End If
            ' The timer's tick pings the service every 9 minutes. The tick handler disposes the
            ' timer once there is no client, and each call here creates a new timer.
            cloudPingTimer = New System.Windows.Forms.Timer()
            cloudPingTimer.Interval = 540000 '9 minutes
            cloudPingTimer.Start()
            ' These ServicePointManager settings apply to the whole process. They allow up to 300
            ' concurrent connections per host and skip the Expect: 100-continue handshake on HTTP
            ' requests.
            System.Net.ServicePointManager.DefaultConnectionLimit = 300
            System.Net.ServicePointManager.Expect100Continue = False
            Try
                ' The download drive defaults to C:\ unless a drive carries the expected volume
                ' label. Drives that are not ready throw when VolumeLabel is read, and the inner
                ' Catch skips them.
                Dim driveLetter = "C:\"
                For Each item As DriveInfo In My.Computer.FileSystem.Drives
                    Try
                        If item.VolumeLabel = "NFL MEDIA" Then
                            driveLetter = item.Name
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next
                'check the space on the Download drive
                If My.Computer.FileSystem.GetDriveInfo(driveLetter).TotalFreeSpace < 1073741824 Then
                    ' The threshold is 1 GiB (1073741824 bytes) of free space. Below it, the user
                    ' is warned and the media folder on that drive is opened, but loading
                    ' continues. Any error in this check is ignored.
                    RadMessageBox.Show("The free space on your download drive is getting low. Please close down CalmeTia, delete content from your '" &
                                       driveLetter & "' drive and then re-start CalmeTia.", gAppName,
                                       MessageBoxButtons.OK, RadMessageIcon.Error)
                    Process.Start(Path.Combine(driveLetter, "Media\NFL"))
                End If
            Catch ex As Exception

            End Try


        Catch ex As Exception
            RadMessageBox.Show("Error initializing cloud Playlists." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing once the root shows Offline, the text set by CloseCloud. The ping runs on its
    ''' own thread, so a slow service call does not block the UI. Without a client, the timer stops
    ''' and disposes itself.
    ''' </summary>
    Private Sub cloudPingTimer_Tick(sender As Object, e As EventArgs) Handles cloudPingTimer.Tick
        Try
            If oNodeCloudRoot.Text.Contains("Offline") Then Return
            If client IsNot Nothing Then
                Dim Cloudthread As New Thread(AddressOf CloudPing)
                ' Start the thread.
                Cloudthread.Start()
            Else
                cloudPingTimer.Stop()
                cloudPingTimer.Dispose()
                cloudPingTimer = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ping failures are swallowed, so a failed ping does not change the offline or online display.
    ''' </summary>
    Private Sub CloudPing()
        Try
            If client IsNot Nothing Then client.Ping()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raised from the worker thread by DoWork and LoadCloudTree, so this handler re-invokes itself
    ''' through Invoke before CloseCloud touches any controls.
    ''' </summary>
    Private Sub HandleCloudInitError(ex As Exception) Handles Me.CloudInitError
        Try
            If trvPlayLists.InvokeRequired Then
                Dim d As New DelegateHandleCloudInitError(AddressOf HandleCloudInitError)
                Me.Invoke(d, New Object() {ex})
            Else
                CloseCloud(ex.Message)
            End If
        Catch ex2 As Exception
            RadMessageBox.Show("Error loading Cloud Playlist data: " &
                                   ex2.Message,
                                   gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    'This sub ends the connection to the cloud.
    Private Sub EndCloudConnection()
        ' Only acts when the client is an IClientChannel. Otherwise the client and the factory are
        ' left as they are.
        Dim channel = TryCast(client, IClientChannel)

        'attempt to dispose the channel and fail gracefully.
        If channel IsNot Nothing Then
            Try
                ' A faulted channel cannot be closed gracefully, so it is not closed here. If
                ' Close throws, Abort releases the channel instead.
                If channel.State <> CommunicationState.Faulted Then channel.Close()

            Catch ex As Exception
                channel.Abort()
            End Try

            'set client to nothing since the channel is no longer available.
            client = Nothing

            MediaOrganizerServiceClientFactory.CloseClient()
        End If
    End Sub

    ''' <summary>
    ''' Ends the connection, then shows the offline state with the error text. The root text
    ''' "Offline" is what the ping tick checks, and the button is relabeled to offer a reconnect.
    ''' </summary>
    Private Sub CloseCloud(message As String)
        EndCloudConnection()
        oNodeCloudRoot.Text = "Cloud Playlists (Offline)"
        lblCloudPlaylistName.Text = "Cloud Playlists Offline"
        lblCloudPlaylistName.ForeColor = System.Drawing.Color.Red
        lblCloudInitError.Text = message
        lblCloudInitError.Visible = True
        lblCloudInitError.BringToFront()
        btnCloudDownloadPlaylist.Text = "Connect to Cloud"
        btnCloudDownloadPlaylist.Enabled = True
        btnCloudDownloadPlaylist.Visible = True
        lvwCloudMediaItems.Visible = False
        btnCloudDownloadItems.Visible = False
    End Sub

    ''' <summary>
    ''' A Nothing result means LoadCloudTree failed and already raised CloudInitError, so it is
    ''' ignored to keep the offline display. Only items whose type is PlayList become nodes under
    ''' the cloud root.
    ''' </summary>
    Private Sub LoadCloudPlaylists(wmi As WSMediaItems) Handles Me.CloudInitComplete
        Try
            If wmi Is Nothing Then Return
            If trvPlayLists.InvokeRequired Then
                Dim d As New DelegateLoadCloudPlaylists(AddressOf LoadCloudPlaylists)
                Me.Invoke(d, New Object() {wmi})
            Else
                oNodeCloudRoot.Text = "Cloud Playlists"
                lblCloudPlaylistName.Text = "Cloud Playlists Online"
                lblCloudPlaylistName.ForeColor = System.Drawing.Color.Green

                For Each mediaPlayList As WSMediaItem In wmi.MediaItems
                    If mediaPlayList.MediaTypeID = JalnoTra.MediaType.PlayList Then
                        Dim oNode As New RadTreeNode
                        oNode.Text = mediaPlayList.Name
                        oNode.Tag = mediaPlayList
                        oNode.ToolTipText = mediaPlayList.Description
                        oNodeCloudRoot.Nodes.Add(oNode)
                        If mediaPlayList.HasChildren Then
                            oNode.Nodes.Add("")
                        End If
                    End If
                Next

                ' The colPosition column marks that the extra columns were already added, so they
                ' are added only once. mCloudColumns records the existing third column plus
                ' Position and Grade, but not Comment.
                If lvwCloudMediaItems.Columns("colPosition") Is Nothing Then
                    mCloudColumns.Clear()
                    mCloudColumns.Add(lvwCloudMediaItems.Columns(2))
                    Dim lvchd As New System.Windows.Forms.ColumnHeader
                    lvchd.Name = "colPosition"
                    lvchd.Text = "Position"
                    lvchd.Width = 60
                    lvwCloudMediaItems.Columns.Add(lvchd)
                    mCloudColumns.Add(lvchd)
                    lvchd = New System.Windows.Forms.ColumnHeader
                    lvchd.Name = "colGrade"
                    lvchd.Text = "Grade"
                    lvchd.Width = 60
                    lvwCloudMediaItems.Columns.Add(lvchd)
                    mCloudColumns.Add(lvchd)
                    lvchd = New System.Windows.Forms.ColumnHeader
                    lvchd.Name = "colComment"
                    lvchd.Text = "Comment"
                    lvchd.Width = 70
                    lvwCloudMediaItems.Columns.Add(lvchd)
                End If

                ' Uses mWMILatest, which LoadCloudTree filled on the worker thread before this
                ' handler ran.
                ShowLatestVideos()
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error loading Cloud Playlist data" & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Any exception is turned into CloudInitError, and e.Result then stays
    ''' Nothing.
    ''' </summary>
    Private Sub cloudBackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) _
        Handles cloudBackgroundWorker.DoWork

        Try
            If TypeOf e.Argument Is List(Of RadTreeNode) Then
                ' The list holds the cloud root node as its only element, and True requests the
                ' login.
                e.Result = LoadCloudTree(e.Argument(0), True)
            Else
                e.Result = LoadCloudTree(e.Argument)
            End If
        Catch ex As Exception
            RaiseEvent CloudInitError(ex)
        End Try
    End Sub


    Private Sub cloudBackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles cloudBackgroundWorker.RunWorkerCompleted
        ' Forwards the worker's result, Nothing on failure, to LoadCloudPlaylists through the
        ' CloudInitComplete event.
        RaiseEvent CloudInitComplete(DirectCast(e.Result, WSMediaItems))
    End Sub

    ''' <summary>
    ''' Any existing channel is aborted rather than closed before the factory creates a new client.
    ''' The client returns the user's playlist tree, the media base URLs and the latest videos. On
    ''' failure, it raises CloudInitError and returns Nothing.
    ''' </summary>
    Private Function LoadCloudTree(oNodeCloudRoot As RadTreeNode, Optional showLogin As Boolean = False) As WSMediaItems

        Try

            Dim channel = TryCast(client, IClientChannel)

            If channel IsNot Nothing Then
                Try
                    channel.Abort()
                Catch ex As Exception

                End Try
                'set client to nothing since the channel is no longer available.
                client = Nothing
            End If
            'try to get the client by force. This creates the connection. 
            client = MediaOrganizerServiceClientFactory.CreateMediaOrganizerServiceClient(Me, showLogin)

            ' gets back the playlist tree under the users root playlist. 
            Dim myoWMI = client.MediaPlayListManagerLoad(gCloudusername)
            gCloudMediaBaseURL = client.GetMediaBaseURLCollection
            ' The base URLs arrive as one comma-separated string, and each is stored ending in
            ' "/". For example, "x,y/" adds "x/" and "y/".
            Dim urls = gCloudMediaBaseURL.Split(","c)
            For Each item As String In urls
                If Not item.EndsWith("/") Then
                    item &= "/"
                End If
                gCloudMediaBaseURLCollection.Add(item)
            Next

            ' Stored in a field for ShowLatestVideos, which runs after completion on the UI
            ' thread.
            mWMILatest = client.MediaPlayListManagerGetLatestVideos
            Return myoWMI
        Catch ex As Exception
            RaiseEvent CloudInitError(ex)
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' The root's sentinel ID -1 is skipped. Any error, including having no node selected, is
    ''' swallowed.
    ''' </summary>
    Private Sub mnuCloudRefreshPlaylist_Click(sender As Object, e As EventArgs) Handles mnuCloudRefreshPlaylist.Click

        Try
            Dim mediaPlayList = DirectCast(trvPlayLists.SelectedNode.Tag, WSMediaItem)
            If mediaPlayList.MediaItemID = -1 Then
                Return
            End If
            'set the children to null so we will query the server for
            'the latest playlist info
            mediaPlayList.MediaItems = Nothing
            LoadCloudPlayListsInTreeNode(trvPlayLists.SelectedNode)
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The selected node must hold a database MediaPlayList for the new playlist to be added under
    ''' it. Cancelling the dialog returns before anything is added, and Finally disposes the dialog.
    ''' </summary>
    Private Sub CreateNewPlaylist()
        Dim frmPA As frmPlaylistAttributes = Nothing
        Try
            Dim pl = DirectCast(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            Dim newPL As New MediaPlayList
            newPL.InheritPermissions = True 'default is to inherit permissions 
            frmPA = New frmPlaylistAttributes
            frmPA.MediaPlayList = newPL
            If frmPA.ShowDialog = DialogResult.Cancel Then
                Return
            End If
            Dim Note As String = frmPA.Notes
            ' The new playlist is added to its parent before the notes and annotations, then the
            ' parent's items and tree node are reloaded so the new child appears.
            pl.MediaItems.Add(newPL)
            AddNotes(newPL, Note) 'add note with no time code. will not appear in video
            pl.MediaItems.Refresh()
            LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
            Dim tmpStr As String = ""
            Dim rank As Integer = 0
            ' Annotation definitions are ranked 0, 1, 2 and so on, in the order they were
            ' selected. Their IDs are joined with commas and saved to User.config as the last
            ' choice: IDs 4 and 9 give "4,9", and no selection gives an empty string.
            For Each tmp As TextValuePair In frmPA.selectedAnnotations.Items
                Dim annotationDef As UserAnnotationDefinition = DirectCast(tmp.mValue, UserAnnotationDefinition)
                Dim AnnotationDefinition = New MediaItemUserAnnotationDefinition(0, newPL.MediaItemID, annotationDef.ID, annotationDef.AnnotationName, annotationDef.Size, rank)
                newPL.UserAnnotationDefinitions.Add(AnnotationDefinition)
                tmpStr &= annotationDef.ID & ","
                rank += 1
            Next
            If tmpStr <> "" Then
                tmpStr = tmpStr.Substring(0, tmpStr.Length - 1)
            End If
            gLastUserAnnotations = tmpStr
            InsertConfigValue("LastUserAnnotations", tmpStr, "User.config", "")
            frmPA.Dispose()
        Catch ex As Exception
            RadMessageBox.Show("Error creating new playlist. " & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            If frmPA IsNot Nothing Then frmPA.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A selected node whose tag is not a database MediaPlayList is treated as cloud, and its
    ''' refresh goes through the cloud menu's click handler. Otherwise the playlist's items are
    ''' re-read, and both its child nodes and the item list are rebuilt.
    ''' </summary>
    Private Sub RefreshPlaylists()
        Try
            Me.Cursor = Cursors.WaitCursor
            If trvPlayLists.SelectedNode IsNot Nothing AndAlso trvPlayLists.SelectedNode.Tag.GetType.ToString <> "JalnoTra.MediaPlayList" Then
                mnuCloudRefreshPlaylist.PerformClick()
            Else
                DirectCast(trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList).MediaItems.Refresh()
                LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
                LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error refreshing selected playlist.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub


End Class
