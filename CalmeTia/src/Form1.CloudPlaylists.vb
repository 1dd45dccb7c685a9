' Drives the cloud playlist pane. InitCloudPlaylists resets the UI to a connecting state and
' starts a BackgroundWorker that builds the service client and fetches the top-level playlists.
' The results come back through the CloudInitComplete and CloudInitError events, whose handlers
' marshal to the UI thread and then either fill the tree or switch the pane offline. The shared
' state is the client, oNodeCloudRoot and each node's WSMediaItem Tag. Tree expansion and the
' detail list cache their fetched children in that Tag's MediaItems. Service faults tear the
' connection down, restore the columns and run InitCloudPlaylists again.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports JalnoTra.GlobalTypes
Imports System.Drawing
Imports System.Threading
Imports CalmeTia.MediaOrganizerService
Imports System.ServiceModel
Imports SYRITRAMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the download button's caption and enabled state in step with the number of checked
    ''' rows, e.g. 3 checked rows give "Download 3 Items" and an enabled button.
    ''' </summary>
    Private Sub lvwCloudMediaItems_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvwCloudMediaItems.ItemChecked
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

        End Try

    End Sub

    ''' <summary>
    ''' Makes a click check every row that shares the clicked row's ColumnHeader2 text
    ''' (ColumnHeader1 when that column is not shown). If one of those rows is already checked, the
    ''' click only toggles the clicked row.
    ''' </summary>
    Private Sub lvwCloudMediaItems_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvwCloudMediaItems.MouseDown
        Try
            If Not lvwCloudMediaItems.Enabled Then
                Return
            End If

            Dim isCheckable = True

            ' Clicks with an X below 18 never change the clicked row's own Checked value here, but
            ' they can still check its related rows below.
            If e.X < 18 Then
                isCheckable = False
            End If
            Dim lvi As ListViewItem = lvwCloudMediaItems.GetItemAt(e.X, e.Y)
            Dim primaryValue As String
            ' The grouping key comes from ColumnHeader2 when it is part of the list's columns,
            ' otherwise from ColumnHeader1; the loop below uses the same choice.
            If lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader2) <> -1 Then
                primaryValue = lvi.SubItems(lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader2)).Text
            Else
                primaryValue = lvi.SubItems(lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader1)).Text

            End If

            If lvi IsNot Nothing Then
                Dim relatedItems As List(Of ListViewItem) = New List(Of ListViewItem)()
                Dim isSelectedAlready As Boolean = False
                ' Scans all rows once. It notes whether any row with the same key is checked and
                ' collects the other matching rows, which are found only in the ColumnHeader2
                ' branch.
                For Each lvichild As ListViewItem In lvwCloudMediaItems.Items
                    If Me.lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader2) <> -1 Then
                        If lvichild.SubItems(lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader2)).Text.Equals(primaryValue) Then
                            If lvichild.Checked Then
                                isSelectedAlready = True
                            End If
                            If Not Object.ReferenceEquals(lvichild, lvi) Then
                                relatedItems.Add(lvichild)
                            End If
                        End If
                    Else
                        If lvichild.SubItems(lvwCloudMediaItems.Columns.IndexOf(Me.ColumnHeader1)).Text.Equals(primaryValue) Then
                            If lvichild.Checked Then
                                isSelectedAlready = True
                            End If
                        End If

                    End If

                Next

                ' Example: rows A, B and C share key "X" and none is checked. Clicking A at X=40
                ' checks A, then B and C. If B was already checked, the same click only toggles A.
                If isSelectedAlready Then
                    If (isCheckable) Then
                        lvi.Checked = Not lvi.Checked
                    End If
                Else
                    If (isCheckable) Then
                        lvi.Checked = True
                    End If
                    For Each lviRelated As ListViewItem In relatedItems
                        lviRelated.Checked = True
                    Next

                End If
            End If
        Catch ex As Exception
            '' not checked - may be off the end of the list?
        End Try
    End Sub

    ''' <summary>
    ''' Puts the cloud pane into a "Connecting..." state and starts the background load. Also
    ''' restarts the keep-alive timer and warns when the download drive is low on space. showLogin
    ''' is passed through to LoadCloudTree.
    ''' </summary>
    Private Sub InitCloudPlaylists(ByVal Optional showLogin As Boolean = False)
        Try
            Dim oMI As WSMediaItem
            oMI = New WSMediaItem
            ' A MediaItemID of -1 marks the root node. The refresh and expand routines check for
            ' it and skip the service call.
            oMI.MediaItemID = -1

            ' The root node is created on first use and reused afterwards.
            ' HandleCloudWebServiceFault removes it and sets it to Nothing, so the next call adds
            ' a fresh one.
            If oNodeCloudRoot Is Nothing Then
                oNodeCloudRoot = trvPlaylists.Nodes.Add("Cloud Playlists (Connecting...)")
                oNodeCloudRoot.ContextMenuStrip = cMnuCloudRoot
            Else
                oNodeCloudRoot.Text = "Cloud Playlists (Connecting...)"
            End If

            oNodeCloudRoot.Tag = oMI
            lblCloudPlaylistName.Text = "Cloud Playlists Connecting..."
            lblCloudPlaylistName.ForeColor = System.Drawing.Color.White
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

            ' A new worker is made on each call, and the Handles clauses on mCloudWorker attach to
            ' whichever instance the field holds.
            mCloudWorker = New BackgroundWorker()
            mCloudWorker.WorkerSupportsCancellation = True

            ' Wrapping the node in a List(Of TreeNode) is how the login request reaches DoWork.
            ' DoWork tests the argument's type to choose whether to pass showLogin = True.
            If (showLogin) Then
                Dim nodeArray As List(Of TreeNode) = New List(Of TreeNode)()
                nodeArray.Add(oNodeCloudRoot)
                mCloudWorker.RunWorkerAsync(nodeArray)
            Else
                mCloudWorker.RunWorkerAsync(oNodeCloudRoot)
            End If

            ' Any previous timer is stopped and disposed before a new one is assigned. Assigning
            ' to the WithEvents field moves the Tick handler to the new instance, so only one ping
            ' timer runs. 540000 ms is nine minutes between ticks.
            If mCloudPing IsNot Nothing Then
                mCloudPing.Stop()
                mCloudPing.Dispose()
            End If
            mCloudPing = New System.Windows.Forms.Timer()
            mCloudPing.Interval = 540000
            mCloudPing.Start()

            ' These settings are process-wide: up to 300 concurrent connections per endpoint, and
            ' requests are sent without waiting for a 100-Continue reply.
            System.Net.ServicePointManager.DefaultConnectionLimit = 300
            System.Net.ServicePointManager.Expect100Continue = False

            ' The disk check has its own Try, so a failure here never reaches the outer handler's
            ' "Error initializing" message.
            Try
                ' Find the drive with the SYRITRA MEDIA label to look for free space
                Dim downloadDrive As String = "C:\"

                For Each drive As DriveInfo In My.Computer.FileSystem.Drives
                    Dim label As String
                    ' Reading VolumeLabel can throw for drives that are not ready; such drives are
                    ' skipped and the search goes on. If no drive has the label, C:\ is checked.
                    Try
                        label = drive.VolumeLabel
                        If label = "SYRITRA MEDIA" Then
                            downloadDrive = drive.Name
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                Next

                Dim downloadDriveInfo As DriveInfo = My.Computer.FileSystem.GetDriveInfo(downloadDrive)

                ' 1073741824 bytes is 1 GiB. Below that the user is warned and the Media\SYRITRA
                ' folder on that drive is opened.
                If downloadDriveInfo.TotalFreeSpace < 1073741824 Then
                    Messagebox.Show("The free space on your download drive is getting low. Please close down SYRITRA Vision, delete content from your '" & downloadDrive & "' drive and then re-start SYRITRA Vision.",
                        gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    System.Diagnostics.Process.Start(Path.Combine(downloadDrive, "Media\SYRITRA"))
                End If

            Catch ex As Exception

            End Try
        Catch ex As Exception
            Messagebox.Show("Error initializing cloud Playlists." & vbNewLine & vbNewLine & ex.Message,
                gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the connection alive while online. Nothing is sent while the root text says "Offline".
    ''' When there is no client, the timer stops and disposes itself.
    ''' </summary>
    Private Sub mCloudPing_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mCloudPing.Tick
        Try
            If oNodeCloudRoot.Text.Contains("Offline") Then
                Return
            End If
            If client IsNot Nothing Then
                ' The ping runs on its own thread so a slow service call does not block the UI
                ' thread that raises Tick.
                Dim threadCloudPing As System.Threading.Thread = New Threading.Thread(New ThreadStart(AddressOf CloudPing))
                threadCloudPing.Start()
            Else
                mCloudPing.Stop()
                mCloudPing.Dispose()
                mCloudPing = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Errors from Ping are ignored; a broken connection shows up through the fault handlers on the
    ''' next real call.
    ''' </summary>
    Private Sub CloudPing()
        Try
            If Not client Is Nothing Then
                client.Ping()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Raised from the worker thread, so the first call re-invokes itself on the UI thread. The
    ''' second call, now on the UI thread, switches the pane offline with the exception's message.
    ''' </summary>
    Private Sub HandleCloudInitError(ByVal ex As Exception) Handles Me.CloudInitError
        Try
            If trvPlaylists.InvokeRequired Then
                Dim d As New DelegateHandleCloudInitError(AddressOf HandleCloudInitError)
                Me.Invoke(d, New Object() {ex})
            Else
                CloseCloud(ex.Message)
            End If
        Catch e As Exception
            ' Reports the original exception's message, not the one that made this handler fail.
            Messagebox.Show("Error loading Cloud Playlist data" & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Shuts down the service client. It tries a graceful Close unless the channel is faulted, and
    ''' falls back to Abort if Close throws. It then drops the client reference and tells the
    ''' factory to close its client. Nothing happens when client is not an IClientChannel.
    ''' </summary>
    Private Sub EndCloudConnection()
        Dim channel As IClientChannel = TryCast(client, IClientChannel)

        If (channel IsNot Nothing) Then
            Try
                If (channel.State <> CommunicationState.Faulted) Then
                    channel.Close()
                End If
            Catch e As Exception
                channel.Abort()
            End Try
            client = Nothing
            MediaOrganizerServiceClientFactory.CloseClient()
        End If
    End Sub

    ''' <summary>
    ''' Ends the connection and shows the offline state. The download-playlist button becomes
    ''' "Connect to Cloud" and the log-out menu entry is hidden until a load succeeds.
    ''' </summary>
    Private Sub CloseCloud(ByVal message As String)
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
        cMnuCloudLogOut.Visible = False
    End Sub

    ''' <summary>
    ''' Logs out. ListView.Clear removes all columns as well as rows, so the designer columns are
    ''' re-added in display order. The Position, Grade and Comment columns are left out, so the next
    ''' LoadCloudPlaylists finds no colPosition and adds them again.
    ''' </summary>
    Private Sub NodeCloudRootContextMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles cMnuCloudLogOut.Click
        CloseCloud("You have been logged out of the cloud.")
        oNodeCloudRoot.Nodes.Clear()
        lvwCloudMediaItems.Clear()
        lvwCloudMediaItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {
            ColumnHeader6,
            ColumnHeader1,
            ColumnHeader2,
            ColumnHeader3,
            ColumnHeader4,
            ColumnHeader5})
    End Sub

    ''' <summary>
    ''' Handles CloudInitComplete. A Nothing result means LoadCloudTree failed and CloudInitError
    ''' has already reported it, so nothing is done. Otherwise it runs on the UI thread, marks the
    ''' pane online and adds one tree node per top-level playlist.
    ''' </summary>
    Private Sub LoadCloudPlaylists(ByVal wmi As WSMediaItems) Handles Me.CloudInitComplete
        Try

            If wmi Is Nothing Then
                Return
            End If

            If trvPlaylists.InvokeRequired Then
                Dim d As New DelegateLoadCloudPlaylists(AddressOf LoadCloudPlaylists)
                Me.Invoke(d, New Object() {wmi})
            Else
                oNodeCloudRoot.Text = "Cloud Playlists"
                cMnuCloudLogOut.Visible = True
                lblCloudPlaylistName.Text = "Cloud Playlists Online"
                lblCloudPlaylistName.ForeColor = System.Drawing.Color.Lime
                Dim oMI As WSMediaItem
                Dim oNode As TreeNode

                ' Only playlist-type items become nodes. Each node's Tag holds its WSMediaItem,
                ' which the expand and detail routines read and use as their cache.
                For Each oMI In wmi.MediaItems
                    If oMI.MediaTypeID = JalnoTra.MediaType.PlayList Then
                        oNode = New TreeNode
                        oNode.Text = oMI.Name
                        oNode.Tag = oMI
                        oNode.ToolTipText = oMI.Description
                        oNodeCloudRoot.Nodes.Add(oNode)
                        ' An empty placeholder child gives the node an expand glyph.
                        ' LoadCloudPlayListsInTreeNode clears it and adds the real children.
                        If oMI.HasChildren Then
                            oNode.Nodes.Add("")
                        End If
                    End If
                Next

                ' The extra columns are added once. colPosition's presence is the marker that they
                ' exist.
                If lvwCloudMediaItems.Columns("colPosition") Is Nothing Then
                    mCloudColumns.Clear()
                    ' make sure the original columns are intact
                    mCloudColumns.Add(lvwCloudMediaItems.Columns(2))
                    Dim oColumnHeader As ColumnHeader
                    oColumnHeader = New ColumnHeader()
                    oColumnHeader.Name = "colPosition"
                    oColumnHeader.Text = "Position"
                    oColumnHeader.Width = 60
                    lvwCloudMediaItems.Columns.Add(oColumnHeader)
                    mCloudColumns.Add(oColumnHeader)
                    oColumnHeader = New ColumnHeader()
                    oColumnHeader.Name = "colGrade"
                    oColumnHeader.Text = "Grade"
                    oColumnHeader.Width = 60
                    lvwCloudMediaItems.Columns.Add(oColumnHeader)
                    mCloudColumns.Add(oColumnHeader)
                    oColumnHeader = New ColumnHeader()
                    oColumnHeader.Name = "colComment"
                    oColumnHeader.Text = "Comment"
                    oColumnHeader.Width = 70
                    lvwCloudMediaItems.Columns.Add(oColumnHeader)
                End If

                ShowLatestVideos()

            End If

        Catch ex As Exception
            Messagebox.Show("Error loading Cloud Playlist data" & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Its result becomes e.Result for RunWorkerCompleted, which raises
    ''' CloudInitComplete with it.
    ''' </summary>
    Private Sub mCloudWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mCloudWorker.DoWork
        Try
            If TypeOf e.Argument Is List(Of TreeNode) Then
                ' e.Argument(0) is the root node taken back out of the list built by
                ' InitCloudPlaylists.
                e.Result = LoadCloudTree(e.Argument(0), True)
            Else
                e.Result = LoadCloudTree(e.Argument)
            End If
        Catch ex As Exception
            RaiseEvent CloudInitError(ex)
        End Try
    End Sub

    Private Sub mCloudWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mCloudWorker.RunWorkerCompleted
        RaiseEvent CloudInitComplete(e.Result)
    End Sub

    ''' <summary>
    ''' Aborts any previous channel, then builds a new client through the factory, passing this form
    ''' and showLogin. It loads the user's playlists, the media base URL and the latest videos. On
    ''' any exception it raises CloudInitError and the function returns Nothing.
    ''' </summary>
    Private Function LoadCloudTree(ByVal oNodeCloudRoot As TreeNode, ByVal Optional showLogin As Boolean = False) As WSMediaItems
        Try
            Dim channel As IClientChannel = TryCast(client, IClientChannel)

            If (channel IsNot Nothing) Then
                Try
                    channel.Abort()
                Catch
                End Try
                client = Nothing
            End If

            client = MediaOrganizerServiceClientFactory.CreateMediaOrganizerServiceClient(Me, showLogin)

            ' The playlists are fetched first. If that call throws, gCloudMediaBaseURL and
            ' mWMILatest keep their earlier values.
            Dim wmi As WSMediaItems = client.MediaPlayListManagerLoad(gCloudusername)
            gCloudMediaBaseURL = client.GetMediaBaseURL()
            mWMILatest = client.MediaPlayListManagerGetLatestVideos()


            Return wmi

        Catch ex As Exception
            RaiseEvent CloudInitError(ex)
        End Try

    End Function

    ''' <summary>
    ''' Forces a re-fetch by clearing the cached MediaItems before reloading the selected node's
    ''' children. The root, with ID -1, is skipped.
    ''' </summary>
    Private Sub mnuCloudRefreshPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloudRefreshPlaylist.Click
        Try
            Dim oMI As WSMediaItem = CType(trvPlaylists.SelectedNode.Tag, WSMediaItem)
            If oMI.MediaItemID = -1 Then
                Return
            End If
            oMI.MediaItems = Nothing
            LoadCloudPlayListsInTreeNode(trvPlaylists.SelectedNode)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the selected node's children. The cached MediaItems are reused when they hold at
    ''' least one item; when they are Nothing or empty, the playlist is fetched from the service and
    ''' cached on the node's WSMediaItem.
    ''' </summary>
    Private Sub LoadCloudPlayListsInTreeNode(ByVal oSelectedNode As TreeNode)
        Try

            If oSelectedNode Is Nothing Then
                Exit Sub
            End If

            Dim oMI As WSMediaItem = CType(oSelectedNode.Tag, WSMediaItem)

            If oMI.MediaItemID = -1 Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' Clearing first removes the placeholder child, so only real playlists remain after
            ' the loop.
            oSelectedNode.Nodes.Clear()

            Dim oSubMI As WSMediaItems
            If (oMI.MediaItems Is Nothing) Then
                oSubMI = client.MediaPlayListManagerGetMediaPlaylist(oMI.MediaItemID)
                oMI.MediaItems = oSubMI
            ElseIf oMI.MediaItems.MediaItems.Count > 0 Then
                oSubMI = oMI.MediaItems
            Else
                oSubMI = client.MediaPlayListManagerGetMediaPlaylist(oMI.MediaItemID)
                oMI.MediaItems = oSubMI
            End If

            Dim oNode As TreeNode
            For Each oSubMI_Item As WSMediaItem In oSubMI.MediaItems
                If oSubMI_Item.MediaTypeID = JalnoTra.MediaType.PlayList Then
                    oNode = New TreeNode
                    oNode.Text = oSubMI_Item.Name
                    oNode.Tag = oSubMI_Item
                    oNode.ToolTipText = oSubMI_Item.Description

                    oSelectedNode.Nodes.Add(oNode)
                    If oSubMI_Item.HasChildren Then
                        oNode.Nodes.Add("")
                    End If

                End If
            Next

        Catch FaultExc As System.ServiceModel.FaultException
            HandleCloudWebServiceFault(FaultExc)
        Catch CommunicationExc As System.ServiceModel.CommunicationObjectFaultedException
            HandleCloudWebServiceFault(CommunicationExc)
        Catch CommunicationExc As System.ServiceModel.CommunicationException
            HandleCloudWebServiceFault(CommunicationExc)
        Catch WebExc As System.Net.WebException
            HandleCloudWebServiceFault(WebExc)
        Catch ex As Exception
            Messagebox.Show("Error loading Cloud Playlist data" & vbNewLine & vbNewLine & ex.Message, gAppName,
                Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

        Finally
            ' Runs on success and on every caught error, so the wait cursor never stays after this
            ' routine.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Fills the item list for the selected playlist. The item's MediaItems cache is shared with
    ''' LoadCloudPlayListsInTreeNode, so whichever runs first fills it for the other. The service is
    ''' called only when the cache is Nothing or empty.
    ''' </summary>
    Private Sub LoadCloudPlaylistDetails(ByVal oSelectedNode As TreeNode)
        Try

            If oSelectedNode Is Nothing Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            lvwCloudMediaItems.Items.Clear()
            Dim oMI As WSMediaItem = CType(oSelectedNode.Tag, WSMediaItem)
            If oMI.MediaItems Is Nothing Then
                oMI.MediaItems = client.LoadMediaItems(oMI.MediaItemID)
            ElseIf oMI.MediaItems.MediaItems.Count = 0 Then
                oMI.MediaItems = client.LoadMediaItems(oMI.MediaItemID)
            End If

            Dim lvi As ListViewItem
            Dim ch As ColumnHeader

            ' iCount counts only non-playlist items. It supplies both the position column and the
            ' total in the label, e.g. playlist, video, video gives positions 1 and 2 and "(2
            ' Items)".
            Dim iCount As Integer = 0

            For Each itmMI As WSMediaItem In oMI.MediaItems.MediaItems
                If itmMI.MediaTypeID <> JalnoTra.MediaType.PlayList Then
                    lvi = New ListViewItem
                    ' The row's own text stays empty. The added subitems are position, PlayID
                    ' (only for Play items), source, name and description.
                    lvi.SubItems.Add(iCount + 1)
                    If itmMI.MediaTypeID = JalnoTra.MediaType.Play Then
                        lvi.SubItems.Add(itmMI.PlayID)
                    Else
                        lvi.SubItems.Add("")
                    End If
                    lvi.SubItems.Add(itmMI.VideoSource.ToString())
                    lvi.SubItems.Add(itmMI.Name)
                    lvi.SubItems.Add(itmMI.Description)
                    ' All of the annotation columns have to be blank when adding new item
                    ' in case of an odd ordering of columns in the listview.
                    For j As Integer = 5 To lvwCloudMediaItems.Columns.Count - 1
                        lvi.SubItems.Add("")
                    Next
                    ' Now load in any annotations next to the proper columns.
                    For Each itmAnnotation As WSUserAnnotation In itmMI.UserAnnotations.Annotations
                        ' An annotation goes to the column named "col" plus its name, e.g. a
                        ' "Grade" annotation fills colGrade. Annotations with no matching column
                        ' are dropped.
                        ch = lvwCloudMediaItems.Columns.Item("col" & itmAnnotation.AnnotationName)
                        If ch IsNot Nothing Then
                            lvi.SubItems(ch.Index).Text = itmAnnotation.AnnotationValue
                        End If
                    Next
                    lvi.Tag = itmMI
                    lvwCloudMediaItems.Items.Add(lvi)
                    iCount += 1
                End If
            Next

            If iCount = 0 Then
                lblCloudPlaylistName.Text = oMI.Name
            Else
                ' Example: a playlist named "Week 1" with one media item shows "Week 1 (1 Item)";
                ' with none it shows just the name.
                lblCloudPlaylistName.Text = oMI.Name & " (" & iCount & " " & If(iCount = 1, "Item", "Items") & ")"
            End If

            lblCloudPlaylistName.ForeColor = System.Drawing.Color.White
            ' The date is turned to text, parsed back and formatted as a long date and long time.
            ' Both steps follow the current culture.
            lblCloudPlaylistCreatedDate.Text = "Created " & System.DateTime.Parse(oMI.CreatedDate.ToString).ToLongDateString & " " & System.DateTime.Parse(oMI.CreatedDate.ToString).ToLongTimeString

            resizeCloudPlaylistColumns(5)

        Catch FaultExc As System.ServiceModel.FaultException
            HandleCloudWebServiceFault(FaultExc)
        Catch CommunicationExc As System.ServiceModel.CommunicationObjectFaultedException
            HandleCloudWebServiceFault(CommunicationExc)
        Catch CommunicationExc As System.ServiceModel.CommunicationException
            HandleCloudWebServiceFault(CommunicationExc)
        Catch WebExc As System.Net.WebException
            HandleCloudWebServiceFault(WebExc)
        Catch ex As Exception
            Messagebox.Show("Error loading details of selected Cloud Playlist" & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Common recovery for service errors. It tells the user, closes the connection and removes the
    ''' root node, so InitCloudPlaylists rebuilds the tree and reconnects from scratch.
    ''' </summary>
    Private Sub HandleCloudWebServiceFault(ByVal commEx As Exception)
        Try
            Messagebox.Show("A problem has occured communicating with the Cloud service. Cloud playlists will be reloaded.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, commEx)
            EndCloudConnection()
            If (Not oNodeCloudRoot Is Nothing) Then
                trvPlaylists.Nodes.Remove(oNodeCloudRoot)
                oNodeCloudRoot = Nothing
            End If


            ' When column 2 is titled "Date", the saved columns are re-inserted at 2, 6 and 7 and
            ' columns 3 and 4 are retitled. Any exception here is swallowed, and the reconnect
            ' still runs below.
            If (lvwCloudMediaItems.Columns(2).Text = "Date") Then
                lvwCloudMediaItems.Columns.Insert(2, mCloudColumns.Item(0))
                lvwCloudMediaItems.Columns(3).Text = "Source"
                lvwCloudMediaItems.Columns(4).Text = "Name"
                lvwCloudMediaItems.Columns.Insert(6, mCloudColumns.Item(1))
                lvwCloudMediaItems.Columns.Insert(7, mCloudColumns.Item(2))
            End If
        Catch ex As Exception
        End Try
        ' The reconnect is guarded separately so that a failure in the column restore above does
        ' not prevent it.
        Try
            InitCloudPlaylists()
        Catch ex As Exception
        End Try
    End Sub

End Class
