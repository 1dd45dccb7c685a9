' Lets the user view, add, edit, remove, reorder, enable and disable the video base paths held in
' the shared gArrVideoBasePath list, using lstVideoPaths as a working copy. On load the shared
' list fills the list view; edits and check changes mostly touch only the list view, and set
' gVideoPathDirty and gExploreTabDirty. Save rebuilds gArrVideoBasePath from the list view in
' display order and writes a "path|flag" string to the videoBasePath setting in App.config.
' Re-enabling a path checks it against the file system, and a 5-second timer copies the resulting
' states back into the list view. mLoading and mMovingItem block the check-change handler while
' the code itself changes items.
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Public Class frmVideoPathManager
    Inherits VisionDialogFormBase

    Public Sub New()
        InitializeComponent()
        ApplyThemes = False
        IsSizable = True
    End Sub

    Private Sub btnEditVideoPath_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Get the selected item in the listview
        ' Edit the path
        ' Update the path state
        Dim videoPathDialog As New frmVideoPath

        If lstVideoPaths.SelectedItems.Count = 0 Then
            RadMessageBox.Show("No video paths were selected for editing.", gAppName, Windows.Forms.MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Return
        End If
        Dim SelectedItem As ListViewDataItem = lstVideoPaths.SelectedItems(0)

        If SelectedItem.Tag = "Default" Then
            Return
        End If

        ' Column 0 is an empty placeholder, so column 1 holds the path and column 2 holds the
        ' state text.
        videoPathDialog.txtPath.Text = CStr(SelectedItem(1))

        If (videoPathDialog.ShowDialog() = DialogResult.OK) Then
            mLoading = True
            SelectedItem(1) = videoPathDialog.VideoBasePath

            ' If the item is checked and the dialog found the path reachable, it shows Connected.
            ' If it is unchecked, a Disabled entry is appended to the shared list. Otherwise it
            ' shows Offline in gray.
            If SelectedItem.CheckState = ToggleState.On And Not videoPathDialog.mPathOffline Then

                SelectedItem(2) = VideoPathState.Connected.ToString
            ElseIf SelectedItem.CheckState = ToggleState.Off Then

                gArrVideoBasePath.Add(New VideoPath(CStr(SelectedItem(1)), VideoPathState.Disabled))
            Else

                SelectedItem(2) = VideoPathState.Offline.ToString
                SelectedItem.ForeColor = Drawing.Color.DarkGray

            End If

            mLoading = False
            gVideoPathDirty = True
            gExploreTabDirty = True
        End If

        videoPathDialog.Dispose()

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' An empty list is rejected here, which also means SaveVideoPaths never trims an empty
        ' string.
        If lstVideoPaths.Items.Count = 0 Then
            SetStatusMessage("Please add a video path.", Drawing.Color.DarkRed)
            Return
        End If

        SaveVideoPaths()

        DialogResult = DialogResult.OK

        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs only when something was changed. It replaces gArrVideoBasePath with the list view
    ''' contents in display order and persists them. For example, A checked, B unchecked and cloud
    ''' enabled with no cloud row gives "A|1,B|0,&lt;download&gt;\Cloud|1".
    ''' </summary>
    Private Sub SaveVideoPaths()
        Dim _cloudVideoPath As String
        Dim videoBasePath As String

        If gVideoPathDirty Then

            _cloudVideoPath = IO.Path.Combine(gCloudVideoDownloadPath, "Cloud")

            ' The shared list is rebuilt from scratch, so paths removed from the list view
            ' disappear from it here.
            gArrVideoBasePath.Clear()
            videoBasePath = ""

            Dim bHasCloudPath As Boolean = False

            For Each item As ListViewDataItem In lstVideoPaths.Items

                Dim _path As String = item(1)
                ' The state is Connected when checked and Disabled otherwise.
                Dim _state As VideoPathState = If(item.CheckState = ToggleState.On, VideoPathState.Connected, VideoPathState.Disabled)
                Dim _videoPath = New VideoPath(_path, _state)

                ' Only the first entry that matches the cloud download folder is flagged; any
                ' later duplicate is saved as an ordinary path.
                If Not bHasCloudPath AndAlso _videoPath.Path = _cloudVideoPath Then
                    _videoPath.IsCloudDownloadPath = True
                    bHasCloudPath = True
                Else
                    _videoPath.IsCloudDownloadPath = False
                End If

                gArrVideoBasePath.Add(_videoPath)
                videoBasePath += String.Format("{0}|{1},", _videoPath.Path, If(item.CheckState = ToggleState.On, 1, 0))
            Next

            ' Load hides the cloud path when cloud video is enabled, so it is appended here as a
            ' connected last entry to keep it in the saved set.
            If Not bHasCloudPath AndAlso gCloudVideoEnabled Then

                Dim _cloudVideoPathRecord As New VideoPath(_cloudVideoPath, VideoPathState.Connected)
                _cloudVideoPathRecord.IsCloudDownloadPath = True
                gArrVideoBasePath.Add(_cloudVideoPathRecord)
                videoBasePath += String.Format("{0}|1,", _cloudVideoPathRecord.Path)

            End If

            ' Drops the trailing comma left by the last "path|flag," fragment.
            videoBasePath = videoBasePath.Left(videoBasePath.Length - 1)
            InsertConfigValue("videoBasePath", videoBasePath, "App.config", "")

        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click, rbtnClose.Click
        ' Undoes only the Disabled entries that llEditVideoPath appended to the shared list during
        ' this session.
        For Each _addedPath As VideoPath In mAddedDisabledPaths
            gArrVideoBasePath.Remove(_addedPath)
        Next
        mAddedDisabledPaths.Clear()
        Me.Close()

    End Sub

    Private Sub frmVideoPathManager_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Stopping the timer keeps Tick from touching the list view after the form has closed.
        mTimerRefreshVideoPaths.Stop()
    End Sub

    ''' <summary>
    ''' Builds list rows from gArrVideoBasePath while mLoading keeps the check handler from reacting
    ''' to rows being checked.
    ''' </summary>
    Private Sub frmVideoPathManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mLoading = True
        lstVideoPaths.BeginUpdate()

        Dim _cloudVideoPath As String = IO.Path.Combine(gCloudVideoDownloadPath, "Cloud")

        mAddedDisabledPaths.Clear()

        For Each item As VideoPath In gArrVideoBasePath

            ' Skips the cloud download folder only when cloud video is enabled and that folder is
            ' the first or last entry. SaveVideoPaths puts it back.
            If Not (gCloudVideoEnabled And (gArrVideoBasePath.IndexOf(item) = 0 Or gArrVideoBasePath.IndexOf(item) = gArrVideoBasePath.Count - 1) And item.Path = IO.Path.Combine(gCloudVideoDownloadPath, "Cloud")) Then

                Dim listItem As New ListViewDataItem

                listItem.SubItems.Add("") 'Populates the placeholder Tag item so that remaining indexes are populated accurately
                ' The row is added to the list before the path and state columns are appended.
                lstVideoPaths.Items.Add(listItem)
                listItem.SubItems.Add(item.Path)
                listItem.SubItems.Add(item.State.ToString)

                ' Every row starts checked. SetPathItemForegroundColor then unchecks Disabled
                ' rows, and mLoading stops that from counting as a user change.
                listItem.CheckState = ToggleState.On
                SetPathItemForegroundColor(item.State, listItem, True)

            End If

        Next

        lstVideoPaths.EndUpdate()

        ToolTip1.SetToolTip(btnUpArrow, "Click to move selected video path up in list")
        ToolTip2.SetToolTip(btnDownArrow, "Click to move selected video path down in list")

        ' Every 5000 ms Tick copies states found by CheckVideoPath into the rows.
        mTimerRefreshVideoPaths.Interval = 5000
        mTimerRefreshVideoPaths.Start()

        mLoading = False

    End Sub

    ''' <summary>
    ''' Drives the periodic refresh of the state column. It is started on load and stopped when the
    ''' form closes.
    ''' </summary>
    Private WithEvents mTimerRefreshVideoPaths As New Timer
    ''' <summary>
    ''' True while code changes rows or check states, so ItemCheckedChanged ignores those changes.
    ''' </summary>
    Private mLoading As Boolean
    ''' <summary>
    ''' True while a row is removed and re-inserted, so reordering does not look like a check
    ''' change.
    ''' </summary>
    Private mMovingItem As Boolean
    ''' <summary>
    ''' Disabled entries that llEditVideoPath appended to gArrVideoBasePath, kept so Cancel can
    ''' remove them again.
    ''' </summary>
    Private mAddedDisabledPaths As New List(Of VideoPath)

    ''' <summary>
    ''' Reacts only to check changes made by the user. Any exception is swallowed.
    ''' </summary>
    Private Sub lstVideoPaths_ItemCheckedChanged(sender As Object, e As ListViewItemEventArgs) Handles lstVideoPaths.ItemCheckedChanged

        If mLoading Or mMovingItem Then Exit Sub

        Try

            ' Rows tagged as the cloud download path are forced back to checked.
            If e.Item.Tag = "IsCloudDownloadPath" Then
                e.Item.CheckState = ToggleState.On
                Exit Sub
            End If

            gVideoPathDirty = True
            gExploreTabDirty = True

            If e.Item.CheckState = ToggleState.Off Then

                e.Item(2) = VideoPathState.Disabled.ToString
                e.Item.ForeColor = Drawing.Color.DarkGray

                ' Only the first shared entry with the same path is set to Disabled.
                For Each _enabledPath As VideoPath In gArrVideoBasePath
                    If _enabledPath.Path = e.Item(1) Then
                        _enabledPath.State = VideoPathState.Disabled
                        SetPathItemForegroundColor(_enabledPath.State, e.Item, False)
                        Exit For
                    End If
                Next

            Else

                ' The check runs synchronously, before "Enabling..." is shown. The real state
                ' appears in column 2 on a later timer tick, because gVideoPathStatusDirty is set.
                CheckVideoPath(e.Item(1))
                gVideoPathStatusDirty = True

                e.Item(2) = "Enabling..."
                e.Item.ForeColor = Drawing.Color.Black
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Finds the first shared entry whose path matches and sets its State. If no entry matches,
    ''' nothing changes.
    ''' </summary>
    Private Sub CheckVideoPath(pathToCheck As String)

        Dim pathInfo As VideoPath

        Try

            ' Check if a VideoBasePath is actually defined and disconnected.
            For Each pathInfo In gArrVideoBasePath

                Try

                    If pathInfo.Path = pathToCheck Then

                        Try

                            ' For a UNC path such as "\\server\share", Split gives "", "",
                            ' "server", "share", so index 2 is the host that is pinged with a 1000
                            ' ms timeout.
                            If pathInfo.Path.Substring(0, 2) = "\\" Then

                                If My.Computer.Network.Ping(pathInfo.Path.Split("\"c)(2), 1000) = False Then
                                    pathInfo.State = VideoPathState.Offline
                                    ' An unreachable host marks that entry Offline and moves on,
                                    ' so a later entry with the same path is still checked.
                                    Continue For
                                End If

                            End If

                        Catch ex As Exception
                            ' Paths shorter than two characters make Substring throw, and end up
                            ' here as Offline.
                            pathInfo.State = VideoPathState.Offline
                            Continue For
                        End Try

                        ' Signal with an exception if the path isn't online.
                        Dim directory = New System.IO.DirectoryInfo(pathInfo.Path)

                        ' Signal with an exception if the path isn't online.
                        Dim directories = directory.GetDirectories()

                        ' The entry is Connected only after listing its subdirectories succeeds.
                        ' Any earlier failure is caught below as Offline.
                        pathInfo.State = VideoPathState.Connected

                        ' If we make it here, then we leave.
                        Return

                    End If

                Catch ex As System.IO.IOException
                    pathInfo.State = VideoPathState.Offline
                    Return

                Catch ex As Exception
                    pathInfo.State = VideoPathState.Offline
                    Return
                End Try

            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' While gVideoPathStatusDirty is set, copies the state of each non-disabled shared entry into
    ''' the first row with the same path. Rows with no matching entry are left as they are.
    ''' </summary>
    Public Sub mTimerRefreshVideoPaths_Tick(sender As Object, e As EventArgs) Handles mTimerRefreshVideoPaths.Tick

        Try

            If gVideoPathStatusDirty Then

                Dim _updateItem As ListViewDataItem = Nothing


                For Each _enabledPath As VideoPath In gArrVideoBasePath

                    If _enabledPath.State = VideoPathState.Disabled Then Continue For

                    _updateItem = Nothing

                    For Each itm As ListViewDataItem In lstVideoPaths.Items
                        If itm(1) = _enabledPath.Path Then
                            _updateItem = itm
                            Exit For
                        End If
                    Next


                    If _updateItem IsNot Nothing Then
                        _updateItem(2) = _enabledPath.State.ToString
                        SetPathItemForegroundColor(_enabledPath.State, _updateItem, False)
                    End If

                Next

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Maps a state to the row color. Only the load path asks for Disabled rows to be unchecked as
    ''' well, so the checkbox matches the stored state.
    ''' </summary>
    Private Sub SetPathItemForegroundColor(pathState As VideoPathState, item As ListViewDataItem, uncheckDisabled As Boolean)
        Select Case pathState
            Case VideoPathState.Connected
                item.ForeColor = Drawing.Color.Black
            Case VideoPathState.Offline
                item.ForeColor = Drawing.Color.Red
            Case VideoPathState.Disabled
                item.ForeColor = Drawing.Color.DarkGray
                If uncheckDisabled Then item.CheckState = ToggleState.Off
        End Select
    End Sub

    ''' <summary>
    ''' Moves the first selected row up one place, or only refocuses the list if the top row is
    ''' selected.
    ''' </summary>
    Private Sub btnUpArrow_Click(sender As Object, e As EventArgs) Handles btnUpArrow.Click

        Dim _targetIndex As Integer
        Dim _selectedItem As Object

        If lstVideoPaths.SelectedItems.Count = 0 Then Exit Sub

        If lstVideoPaths.Items(0).Selected Then
            lstVideoPaths.Focus()
            Exit Sub
        End If

        mMovingItem = True

        ' The target index is taken before removal. For example, a row at index 3 is removed and
        ' re-inserted at 2.
        _targetIndex = lstVideoPaths.Items.IndexOf(lstVideoPaths.SelectedItems(0)) - 1
        _selectedItem = lstVideoPaths.SelectedItems(0)
        lstVideoPaths.Items.RemoveAt(lstVideoPaths.Items.IndexOf(lstVideoPaths.SelectedItems(0)))
        lstVideoPaths.Items.Insert(_targetIndex, _selectedItem)
        lstVideoPaths.SelectedIndex = _targetIndex
        lstVideoPaths.Focus()

        gVideoPathDirty = True
        gExploreTabDirty = True

        mMovingItem = False

    End Sub


    ''' <summary>
    ''' Moves the first selected row down one place, or only refocuses the list if the bottom row is
    ''' selected.
    ''' </summary>
    Private Sub btnDownArrow_Click(sender As Object, e As EventArgs) Handles btnDownArrow.Click
        Dim _targetIndex As Integer
        Dim _selectedItem As Object

        If lstVideoPaths.SelectedItems.Count = 0 Then Exit Sub

        If lstVideoPaths.Items(lstVideoPaths.Items.Count - 1).Selected Then
            lstVideoPaths.Focus()
            Exit Sub
        End If

        mMovingItem = True

        ' Index plus one still works after removal. For example, with the row at 1, the row that
        ' shifts from 2 to 1 ends up before the re-inserted row at 2.
        _targetIndex = lstVideoPaths.Items.IndexOf(lstVideoPaths.SelectedItems(0)) + 1
        _selectedItem = lstVideoPaths.SelectedItems(0)
        lstVideoPaths.Items.RemoveAt(lstVideoPaths.Items.IndexOf(lstVideoPaths.SelectedItems(0)))
        lstVideoPaths.Items.Insert(_targetIndex, _selectedItem)
        lstVideoPaths.SelectedIndex = _targetIndex
        lstVideoPaths.Focus()

        gVideoPathDirty = True
        gExploreTabDirty = True

        mMovingItem = False

    End Sub

    ''' <summary>
    ''' Makes the last column fill the width left by the others, minus 2 for the border, or minus 19
    ''' when a vertical scroll bar is assumed. Exceptions are swallowed.
    ''' </summary>
    Private Sub ResizeLastColumn(ByVal lvw As System.Windows.Forms.ListView)
        Const mConScrollBarWidth As Short = 19
        Dim ii As Short
        Dim listWidth As Short

        Try
            'Get the width of all the columns except the last one
            For ii = 0 To lvw.Columns.Count - 2
                listWidth = listWidth + lvw.Columns(ii).Width
            Next ii

            If lvw.Items.Count = 0 Then

                'If the listView contains the minimum number of items whereby the scroll bar is not visible
                'Then resize the last column width by subtracting (the listview's width + the current borderstyle) 
                'Else resize the last column width by subtracting (the listview's width + the current borderstyle + the scroll bar width)

                If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - listWidth - 2 Then
                    lvw.BeginUpdate()
                    lvw.Columns(lvw.Columns.Count - 1).Width = ((lvw.Width - listWidth) - 2)
                    lvw.EndUpdate()
                End If
            Else
                Dim WholeItemCount As Integer = lvw.Items.Count
                Dim totalHeight As Integer = lvw.Items(0).Bounds.Height
                ' CInt rounds to the nearest integer. A client height of 100 with items 17 high
                ' gives 5.88, which rounds to 6, so 6 or more items count as scrolling.
                Dim itemsPerScreen As Integer = CInt(lvw.ClientRectangle.Height / totalHeight)

                If WholeItemCount >= itemsPerScreen Then ' A vertical scroll bar is present
                    ' The width is set only when it differs, which avoids needless redraws.
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - listWidth - mConScrollBarWidth Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = ((lvw.Width - listWidth) - mConScrollBarWidth)
                        lvw.EndUpdate()
                    End If
                Else
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - listWidth - 2 Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = ((lvw.Width - listWidth) - 2)
                        lvw.EndUpdate()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the chosen path as a checked row unless a row already shows that exact path. The status
    ''' message appears in both cases.
    ''' </summary>
    Private Sub llAddVideoPath_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llAddVideoPath.LinkClicked

        Dim videoPathDialog As New frmVideoPath
        Dim SelectedItem As ListViewDataItem = Nothing

        If videoPathDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each item As ListViewDataItem In lstVideoPaths.Items
                If item(1) = videoPathDialog.VideoBasePath Then
                    SelectedItem = item
                End If
            Next

            If SelectedItem Is Nothing OrElse SelectedItem(1) <> videoPathDialog.VideoBasePath Then
                ' mLoading keeps the check below from starting CheckVideoPath.
                mLoading = True
                SelectedItem = New ListViewDataItem

                SelectedItem.SubItems.Add("") 'Populates the placeholder Tag item so that following indexes are populated accurately
                lstVideoPaths.Items.Add(SelectedItem)
                SelectedItem.SubItems.Add(videoPathDialog.VideoBasePath)

                If Not videoPathDialog.mPathOffline Then
                    SelectedItem.SubItems.Add(VideoPathState.Connected.ToString)
                Else
                    SelectedItem.SubItems.Add(VideoPathState.Offline.ToString)
                    ' An unreachable new path is labeled Offline but drawn in the disabled gray,
                    ' not red.
                    SelectedItem.ForeColor = Drawing.Color.DarkGray
                End If

                SelectedItem.CheckState = ToggleState.On

                mLoading = False
                gVideoPathDirty = True
                gExploreTabDirty = True
            End If

            SetStatusMessage("Video path added.", Drawing.Color.Black)
        End If

        videoPathDialog.Dispose()

    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnClose.MouseEnter
        Me.rbtnClose.ButtonElement.ButtonFillElement.BackColor = Drawing.Color.FromArgb(192, 192, 192)
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnClose.MouseLeave
        Me.rbtnClose.ButtonElement.ButtonFillElement.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' Removes only the row; gArrVideoBasePath changes when SaveVideoPaths rebuilds it.
    ''' </summary>
    Private Sub llRemoveVideoPath_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveVideoPath.LinkClicked

        If lstVideoPaths.SelectedItems.Count = 0 Then
            SetStatusMessage("Please select a video path to remove.", Drawing.Color.DarkRed)
            Return
        End If

        lstVideoPaths.Items.Remove(lstVideoPaths.SelectedItems(0))
        gVideoPathDirty = True
        gExploreTabDirty = True

    End Sub

    ''' <summary>
    ''' Replaces the selected row's path with the one chosen in the dialog, updating the state text
    ''' as in the other edit handler.
    ''' </summary>
    Private Sub llEditVideoPath_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEditVideoPath.LinkClicked

        Dim videoPathDialog As New frmVideoPath


        If lstVideoPaths.SelectedItems.Count = 0 Then
            SetStatusMessage("Please select a video path to edit.", Drawing.Color.DarkRed)
            videoPathDialog.Dispose()
            Return
        End If

        Dim SelectedItem As ListViewDataItem = lstVideoPaths.SelectedItems(0)

        videoPathDialog.txtPath.Text = CStr(SelectedItem(1))

        If videoPathDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            mLoading = True
            SelectedItem(1) = videoPathDialog.VideoBasePath

            If SelectedItem.CheckState = ToggleState.On And Not videoPathDialog.mPathOffline Then

                SelectedItem(2) = VideoPathState.Connected.ToString
            ElseIf SelectedItem.CheckState = ToggleState.Off Then

                Dim _disabledPath As New VideoPath(CStr(SelectedItem(1)), VideoPathState.Disabled)
                gArrVideoBasePath.Add(_disabledPath)
                ' The appended entry is recorded so Cancel can take it out of the shared list
                ' again.
                mAddedDisabledPaths.Add(_disabledPath)
            Else

                SelectedItem(2) = VideoPathState.Offline.ToString
                SelectedItem.ForeColor = Drawing.Color.DarkGray

            End If

            mLoading = False
            gVideoPathDirty = True
            gExploreTabDirty = True

        End If

        videoPathDialog.Dispose()

    End Sub

    Private Sub SetStatusMessage(MsgText As String, LabelColor As System.Drawing.Color)
        lblSearchStatus.Text = MsgText
        lblSearchStatus.ForeColor = LabelColor
    End Sub

    Private Sub lstVideoPaths_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstVideoPaths.SelectedIndexChanged

        If lstVideoPaths.SelectedItems.Count = 0 Then Return

        ' The cloud download row cannot be edited or removed; its checkbox is also kept on by
        ' ItemCheckedChanged.
        If lstVideoPaths.SelectedItems(0).Tag = "IsCloudDownloadPath" Then
            llEditVideoPath.Enabled = False
            llRemoveVideoPath.Enabled = False
            Exit Sub
        End If

        llEditVideoPath.Enabled = True
        llRemoveVideoPath.Enabled = True

    End Sub
End Class
