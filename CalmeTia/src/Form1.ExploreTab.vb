Imports System.Drawing.Printing
Imports System.Net.IPAddress
Imports System.ServiceModel
Imports System.IO
Imports CalmeTia.Global
Imports System.ComponentModel
Imports System.Management
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Threading.Thread
Imports Windows7.Multitouch
Imports Windows7
Imports Windows7.Multitouch.Manipulation
Imports System.Deployment.Application
Imports SYRITRAMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Variables "

#End Region

#Region " Controls "

#End Region

#Region " Form: Resize "

    ''' <summary>
    ''' Stretches column 9 over the width left by columns 0–8. In tablet mode, column 2 is never
    ''' auto-sized and keeps its width.
    ''' </summary>
    Private Sub ResizeLastColumn()
        Try
            Dim iTotal As Short

            If gTabletMode Then
                ' Resizing lvwPlays columns ensures that the lvwPlays scrollbar is completely visible (column long scrollable if it is present).
                lvwPlays.BeginUpdate()
                If lvwPlays.Items.Count > 0 Then
                    lvwPlays.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(3).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(3).Width += 5
                    lvwPlays.Columns(4).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(5).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(6).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(6).Width += 5
                    lvwPlays.Columns(7).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(7).Width += 5
                    lvwPlays.Columns(8).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlays.Columns(8).Width += 5
                Else
                    lvwPlays.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(3).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(4).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(5).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(6).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(7).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlays.Columns(8).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                End If
                lvwPlays.EndUpdate()
            End If

            'Get Total size of Columns 1 - 9
            iTotal += lvwPlays.Columns(0).Width
            iTotal += lvwPlays.Columns(1).Width
            iTotal += lvwPlays.Columns(2).Width
            iTotal += lvwPlays.Columns(3).Width
            iTotal += lvwPlays.Columns(4).Width
            iTotal += lvwPlays.Columns(5).Width
            iTotal += lvwPlays.Columns(6).Width
            iTotal += lvwPlays.Columns(7).Width
            iTotal += lvwPlays.Columns(8).Width

            ' Items(0) below needs at least one item, so the empty case exits here.
            If lvwPlays.Items.Count = 0 Then
                'This does not account for possible scroll bar.  Only when there are no plays to be seen.
                If lvwPlays.Columns(9).Width <> lvwPlays.Width - iTotal Then
                    lvwPlays.BeginUpdate()
                    lvwPlays.Columns(9).Width = lvwPlays.Width - iTotal
                    lvwPlays.EndUpdate()
                End If

                Exit Sub
            Else

                Dim iMyPlayCount As Integer

                iMyPlayCount = lvwPlays.Items.Count
                Dim iMyRowHeight As Integer = lvwPlays.Items(0).Bounds.Height

                'Check to see if the scroll bar is active
                Dim iTotalRowsCanFit As Integer = (lvwPlays.ClientRectangle.Height - lvwPlays.TopItem.Bounds.Top) \ iMyRowHeight
                ' Using >= means a list that exactly fills the client area is treated as having a
                ' scroll bar, so 17 px is taken off column 9.
                If iMyPlayCount >= iTotalRowsCanFit Then
                    'Scroll bar is active (17)
                    If lvwPlays.Columns(9).Width <> lvwPlays.Width - iTotal - 17 Then
                        lvwPlays.BeginUpdate()
                        lvwPlays.Columns(9).Width = lvwPlays.Width - iTotal - 17
                        lvwPlays.EndUpdate()
                    End If
                Else
                    If lvwPlays.Columns(9).Width <> lvwPlays.Width - iTotal Then
                        lvwPlays.BeginUpdate()
                        lvwPlays.Columns(9).Width = lvwPlays.Width - iTotal
                        lvwPlays.EndUpdate()
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stretches the last column over the width left by all other columns, with a 2 px margin.
    ''' </summary>
    Private Sub ResizeLastPlaylistItemsColumn()
        Try
            Dim iTotal As Short

            If gTabletMode Then
                ' Resizing lvwPlaylistItems columns ensures that the lvwPlays scrollbar is completely visible (column long scrollable if it is present).
                lvwPlaylistItems.BeginUpdate()
                If lvwPlaylistItems.Items.Count > 0 Then
                    lvwPlaylistItems.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlaylistItems.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlaylistItems.Columns(2).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lvwPlaylistItems.Columns(3).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                Else
                    lvwPlaylistItems.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlaylistItems.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlaylistItems.Columns(2).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    lvwPlaylistItems.Columns(3).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                End If
                lvwPlaylistItems.EndUpdate()
            End If

            'Get Total size of Columns 1 - (Count - 2)
            For iC As Short = 0 To lvwPlaylistItems.Columns.Count - 2
                iTotal += lvwPlaylistItems.Columns(iC).Width
            Next

            If lvwPlaylistItems.Items.Count = 0 Then
                'This does not account for possible scroll bar.  Only when there are no plays to be seen.
                If lvwPlaylistItems.Columns(lvwPlaylistItems.Columns.Count - 1).Width <> lvwPlaylistItems.Width - iTotal - 2 Then
                    lvwPlaylistItems.Columns(lvwPlaylistItems.Columns.Count - 1).Width = lvwPlaylistItems.Width - iTotal - 2
                End If

                Exit Sub
            Else

                Dim iMyPlayCount As Integer

                iMyPlayCount = lvwPlaylistItems.Items.Count
                Dim iMyRowHeight As Integer = lvwPlaylistItems.Items(0).Bounds.Height

                'Check to see if the scroll bar is active
                Dim iTotalRowsCanFit As Integer = (lvwPlaylistItems.ClientRectangle.Height - lvwPlaylistItems.TopItem.Bounds.Top) \ iMyRowHeight
                ' This only widens the last column to the fill width. A column that is already
                ' wider keeps its width, and the 17 px below is subtracted from whatever width it
                ' has.
                If lvwPlaylistItems.Columns(lvwPlaylistItems.Columns.Count - 1).Width < lvwPlaylistItems.Width - iTotal - 2 Then
                    lvwPlaylistItems.Columns(lvwPlaylistItems.Columns.Count - 1).Width = lvwPlaylistItems.Width - iTotal - 2
                End If

                ' 17 px is the scroll bar width assumed here.
                If iMyPlayCount >= iTotalRowsCanFit Then
                    'Scroll bar is active (17)
                    lvwPlaylistItems.Columns(lvwPlaylistItems.Columns.Count - 1).Width -= 17
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This handles the form's Resize, not the list's. Column 9 gets a rough fill width first, and
    ''' ResizeLastColumn then refines it for the scroll bar.
    ''' </summary>
    Private Sub lvwPlays_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A zero-width list would make the fill width negative.
        If lvwPlays.Width = 0 Then Exit Sub

        Dim iTotal As Short
        'Get Total size of Columns 1 - 9
        iTotal += lvwPlays.Columns(0).Width
        iTotal += lvwPlays.Columns(1).Width
        iTotal += lvwPlays.Columns(2).Width
        iTotal += lvwPlays.Columns(3).Width
        iTotal += lvwPlays.Columns(4).Width
        iTotal += lvwPlays.Columns(5).Width
        iTotal += lvwPlays.Columns(6).Width
        iTotal += lvwPlays.Columns(7).Width
        iTotal += lvwPlays.Columns(8).Width

        lvwPlays.BeginUpdate()
        lvwPlays.Columns(9).Width = lvwPlays.Width - iTotal
        lvwPlays.EndUpdate()

        CollapseTabs()

        ' Aligns the mute button with the player's right edge, 1 px below the top of the status
        ' strip.
        btnVolumeMute.Location = StatusStrip1.Location + New Point(CalroMex.Location.X + CalroMex.Width - btnVolumeMute.Width, 1)

        ' Setting WindowState raises Resize again. That second pass sees Maximized, so it does not
        ' loop.
        If gDemoMode AndAlso Me.Visible AndAlso Me.WindowState <> FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ResizeLastColumn()

    End Sub
#End Region

#Region " MenuScreen "

    Private Sub mnuCaptureToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCaptureToClipboard.Click
        ' The new state is stored as "True" or "False" in User.config.
        mnuCaptureToClipboard.Checked = Not mnuCaptureToClipboard.Checked

        InsertConfigValue("CaptureToClipboard", CStr(mnuCaptureToClipboard.Checked), "User.config", "")
    End Sub

    Private Sub mnuSetPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSetPath.Click
        Dim fFrameCapture As New frmFrameCapture
        ShowCursor()
        fFrameCapture.ShowDialog()
        fFrameCapture.Dispose()
    End Sub

    Private Sub mnuFullScreen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFullScreen.Click
        VideoFull()
    End Sub

    Private Sub mnuVideoPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuVideoPath.Click

        Dim fVideoPath As New frmVideoPathManager
        ShowCursor()
        ' And, not AndAlso: both operands are always evaluated. The lists are reloaded only when
        ' the dialog returns OK and the paths actually changed.
        If fVideoPath.ShowDialog() = Windows.Forms.DialogResult.OK And gVideoPathDirty Then
            Application.DoEvents()


            ' The current selection is copied to locals before LoadLeagues repopulates the combos.
            ' A name no longer present leaves that combo as LoadLeagues set it.
            Dim szCurrLeague As String = mCurrLeague
            Dim szCurrSeason As String = mCurrSeason
            Dim szCurrSeasonType As String = mCurrSeasonType
            Dim szCurrWeek As String = mCurrWeek

            LoadLeagues()


            If cboLeague.FindStringExact(szCurrLeague) <> -1 Then cboLeague.SelectedIndex = cboLeague.FindStringExact(szCurrLeague)
            If cboSeason.FindStringExact(szCurrSeason) <> -1 Then cboSeason.SelectedIndex = cboSeason.FindStringExact(szCurrSeason)
            If cboSeasonType.FindStringExact(szCurrSeasonType) <> -1 Then cboSeasonType.SelectedIndex = cboSeasonType.FindStringExact(szCurrSeasonType)
            If cboWeek.FindStringExact(szCurrWeek) <> -1 Then cboWeek.SelectedIndex = cboWeek.FindStringExact(szCurrWeek)

            ' Only the visible tab is rebuilt.
            If TabControl1.SelectedTab.Equals(tabExplore) Then
                InitExploreTab()
            ElseIf TabControl1.SelectedTab.Equals(tabGSIS) Then
                InitAdvancedSearchTab()
            ElseIf TabControl1.SelectedTab.Equals(tabTeam) Then
                InitTeamTab()
            End If

        End If
        fVideoPath.Dispose()

        ' The status flag is cleared whatever the dialog returned.
        If gVideoPathStatusDirty Then gVideoPathStatusDirty = False
    End Sub

#End Region

#Region " Explore "

    ''' <summary>
    ''' This is wired to MouseHover, not MouseEnter. Any non-zero play rate pauses the video before
    ''' the tab expands.
    ''' </summary>
    Private Sub tabExplore_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles tabExplore.MouseHover
        If CalroMex.PlayRate <> 0 Then VideoStill()

        ExpandTabs()

        ' The tree is 12 px narrower than the tab control, and the minimize button sits 17 px
        ' inside the tree's right edge.
        trvExplore.Width = TabControl1.Width - 12
        btnMinimizeExplore.Location = New Point(trvExplore.Location.X + trvExplore.Width - 17, btnMinimizeExplore.Location.Y)
    End Sub

    Private Sub trvExplore_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles trvExplore.MouseHover
        tabExplore_MouseEnter(sender, e)
    End Sub


    Private Sub InitExploreTab()
        trvExplore.Nodes.Clear()
        LoadSubFolders("", Nothing)

        ' Setting the index raises SelectedValueChanged when it changes. The tree was just
        ' cleared, so SelectedNode is Nothing and that handler exits early.
        cboPlayTypeExplore.SelectedIndex = 3
        gExploreTabDirty = False

        Try
            Dim objParentNodeCollection As TreeNodeCollection = trvExplore.Nodes
            If gLastExploreTabFolder <> "" Then
                Dim targetNode As TreeNode

                ' This walks the saved path one level at a time by the folder name in each node's
                ' Tag. Each Expand raises BeforeExpand, which loads the next level before the inner
                ' loop searches it. The walk stops at the first element that has no matching node.
                For Each sPathElement As String In gLastExploreTabFolder.Split("\")
                    Dim blnFound As Boolean = False
                    For Each item As TreeNode In objParentNodeCollection
                        If sPathElement = IO.Path.GetFileName(CStr(item.Tag)) Then
                            item.Expand()
                            item.EnsureVisible()
                            objParentNodeCollection = item.Nodes
                            targetNode = item
                            blnFound = True
                            Exit For
                        End If
                    Next
                    If Not blnFound Then Exit For
                Next
                ' If nothing matched, targetNode is Nothing and the selection is cleared.
                trvExplore.SelectedNode = targetNode
            End If
        Catch ex As Exception

        End Try

        trvExplore.Focus()
    End Sub

    ''' <summary>
    ''' Builds one level of the tree from all online base paths (in view 1, below the root, from
    ''' the root node's base path only). parentRelativePath "" with a
    ''' Nothing parent fills the root.
    ''' </summary>
    Private Sub LoadSubFolders(ByVal parentRelativePath As String, ByVal parentTreeNode As TreeNode)
        Dim aryDirectories() As IO.DirectoryInfo
        Dim objFolder As IO.DirectoryInfo
        Dim objNewTreeNode As TreeNode

        Dim blnHasDirectories As Boolean
        Dim HashFolders As New Hashtable

        Try
            Dim treeNodeCollection As TreeNodeCollection

            ' Update cursor to Wait
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            For Each objVideoPath As VideoPath In gArrVideoBasePath
                Try
                    ' Offline and Disabled paths are skipped without an error.
                    If objVideoPath.State = VideoPathState.Offline Or objVideoPath.State = VideoPathState.Disabled Then Continue For
                    If cboViewExplore.SelectedIndex = 1 AndAlso parentTreeNode IsNot Nothing AndAlso Not GetRootNode(parentTreeNode).Text.EndsWith("   (" & objVideoPath.Path & ")") Then Continue For

                    objFolder = New IO.DirectoryInfo(IO.Path.Combine(objVideoPath.Path, parentRelativePath))

                    ' Making sure the directory is found, whatever.
                    ' This can very well be not the case if local caching thinks there is no network
                    ' when there actually HAS been a network.
                    If Not IO.Directory.Exists(objFolder.FullName) Then Continue For

                    ' Get a collection of all the top level subdirectories in this directory.
                    aryDirectories = objFolder.GetDirectories()


                    ' Now let's loop through the collection and 
                    ' create a tree node for each item in the collection.
                    For Each objFolder In aryDirectories

                        Try
                            If (objFolder.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then Continue For

                            ' Folders are merged by name across all base paths, and the first path
                            ' that holds a name creates its node. In view 1 the name check is
                            ' bypassed at the root, so every path adds its own root node.
                            If Not (HashFolders.ContainsKey(objFolder.Name)) Or (cboViewExplore.SelectedIndex = 1 AndAlso parentTreeNode Is Nothing) Then
                                Try
                                    blnHasDirectories = False
                                    ' Look for subdirectories under this directory.
                                    ' If so, add the TreeNode we are currently working with
                                    ' to the TreeNode collection array that holds all subdirectory
                                    ' TreeNodes of the currnt TreeNode.
                                    If objFolder.GetDirectories().Length > 0 Then blnHasDirectories = True
                                Catch ex2 As UnauthorizedAccessException
                                    ' A folder whose subfolders can't be listed is left out of the
                                    ' tree entirely.
                                    Continue For
                                End Try

                                objNewTreeNode = New TreeNode(objFolder.Name)

                                ' The Tag holds the path relative to the base paths, not a full
                                ' path. Expanding a node therefore reloads that folder from every
                                ' online base path, or in view 1 from its root node's base path only.
                                objNewTreeNode.Tag = IO.Path.Combine(parentRelativePath, objFolder.Name)

                                ' Add this node to the treeview structure.
                                If parentTreeNode Is Nothing Then
                                    ' No parentTreeNode, meaning we are just adding to the root
                                    If cboViewExplore.SelectedIndex = 1 Then
                                        objNewTreeNode.Text = objFolder.Name & "   (" & objVideoPath.Path & ")"
                                    End If
                                    trvExplore.Nodes.Add(objNewTreeNode)
                                Else
                                    ' There is a parent node, add the new subnde to it
                                    parentTreeNode.Nodes.Add(objNewTreeNode)
                                End If


                                ' Add a dummy node so that the expand handle is displayed
                                If blnHasDirectories Then objNewTreeNode.Nodes.Add("")

                                ' In view 1 a repeated name makes Hashtable.Add throw after the
                                ' node is already in the tree. The inner Catch swallows it, so the
                                ' node stays.
                                HashFolders.Add(objFolder.Name, objFolder.Name)
                            Else
                                ' A later base path may hold the same folder with subfolders when
                                ' the first one had none. The existing node then gets a dummy
                                ' child so it can still expand.
                                If objFolder.GetDirectories().Length > 0 Then
                                    ' Find out if subnode folder is there in order to add dummy child node
                                    If parentTreeNode Is Nothing Then
                                        treeNodeCollection = trvExplore.Nodes
                                    Else
                                        treeNodeCollection = parentTreeNode.Nodes
                                    End If

                                    For Each item As TreeNode In treeNodeCollection
                                        If item.Text = objFolder.Name Then
                                            If item.Nodes.Count = 0 Then
                                                item.Nodes.Add("")
                                            End If

                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        Catch ex1 As Exception
                            'Regardless of exception, continue
                        End Try
                    Next
                Catch ex As Exception
                    ' An error in one base path is reported, and the loop goes on with the next
                    ' path.
                    MessageBox.Show("Error building folder structure using path '" & objVideoPath.Path & "'." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                End Try
            Next
        Catch ex As Exception
            'Get some help, look at below message for some error details.

            If parentTreeNode IsNot Nothing Then
                MessageBox.Show("Error loading subfolders of node '" & parentTreeNode.Text & "'.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Else
                MessageBox.Show("Explore Tab Error." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            End If
        Finally
            'reset back to normal
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    Private Function GetRootNode(ByVal node As TreeNode) As TreeNode
        While node.Parent IsNot Nothing
            node = node.Parent
        End While
        Return node
    End Function

    ''' <summary>
    ''' Children are reloaded from disk on every expand, not cached.
    ''' </summary>
    Private Sub trvExplore_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvExplore.BeforeExpand
        ' Remove dummy node
        e.Node.Nodes.Clear()
        ' Now load actual subfolders to e.node
        LoadSubFolders(e.Node.Tag, e.Node)
    End Sub

    Private Sub LoadMediaFiles(ByVal arrMediaFiles As ArrayList, ByVal RelativeBasePath As String)

        Dim objLVI As ListViewItem
        Dim objPlay As Play
        Dim objNewVideoClip As VideoClip
        Dim objNewVideoClips As VideoClips

        ' Media files are always listed in the compressed view.
        If Not tabPlayViews.SelectedIndex = PlayView.vCompressed Then tabPlayViews.SelectedIndex = PlayView.vCompressed

        Application.DoEvents()
        ' Any pending video search is stopped before the list is cleared.
        AbortFindVideo()
        ClearPlays()
        lvwPlays.SelectedItems.Clear()
        bBeganSearch = False

        mPlayingVendorDisk = False
        mPlayingFile = False
        mPlayingMXFFile = False
        ' With no sorter, items stay in the order of arrMediaFiles.
        lvwPlays.ListViewItemSorter = Nothing


        For Each sMediaFile As String In arrMediaFiles

            objPlay = New Play
            objPlay.IsVideoFound = True

            If String.Equals(System.IO.Path.GetExtension(sMediaFile), ".visionplaylist", StringComparison.OrdinalIgnoreCase) Then
                objLVI = lvwPlays.Items.Add("Offline Playlist".PadRight(30))
            Else
                objLVI = lvwPlays.Items.Add("Media File".PadRight(30))
            End If
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            objLVI.SubItems.Add("")
            ' Column 0 plus eight empty subitems fill columns 0–8, which puts the file name in
            ' column 9 and a zero key in column 10.
            objLVI.SubItems.Add(IO.Path.GetFileName(sMediaFile))
            objLVI.SubItems.Add(Format(0, "000000.000000"))
            objNewVideoClips = New VideoClips
            objNewVideoClip = New VideoClip
            ' A MarkOut of -1 is set for every clip built from a bare file.
            objNewVideoClip.MarkOut = -1
            objNewVideoClip.FileName = System.IO.Path.GetFileNameWithoutExtension(sMediaFile)
            If String.Equals(System.IO.Path.GetExtension(sMediaFile), ".visionplaylist", StringComparison.OrdinalIgnoreCase) Then
                objNewVideoClip.Name = "Offline Playlist"
            Else
                objNewVideoClip.Name = "Media File"
            End If
            objNewVideoClip.Description = objNewVideoClip.FileName
            objNewVideoClip.RelativePath = System.IO.Path.Combine(RelativeBasePath, objNewVideoClip.FileName)
            objNewVideoClip.FullPath = sMediaFile
            objNewVideoClips.Add(objNewVideoClip)


            objPlay.League = ""
            ' A Gamekey and PlayId of -1, with an empty League, mark a play built from a bare file
            ' rather than from game data.
            objPlay.Gamekey = -1
            objPlay.PlayId = -1
            objPlay.VideoClips = objNewVideoClips

            objLVI.Tag = objPlay
        Next

        panPlayCount.Text = "Play Count: " & lvwPlays.Items.Count

    End Sub

    Private Sub btnMinimizeExplore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizeExplore.Click
        CollapseTabs()
    End Sub

    Private Sub btnMinimizeExplore_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles btnMinimizeExplore.MouseEnter
        btnMinimizeExplore.Cursor = Cursors.Hand
    End Sub

    Private Sub cboPlayTypeExplore_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlayTypeExplore.SelectedValueChanged
        Dim treeNode As TreeNode = trvExplore.SelectedNode
        Dim RelativePath As String

        If treeNode Is Nothing Then Exit Sub

        Try
            ' Update cursor to Wait
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Nothing is reloaded when no Game_info.xml has been loaded.
            If sXMLLoadedGame <> "" Then    'Only if they have a file loaded do we care about possible modifications.
                RelativePath = treeNode.Tag

                For Each objVideoPath As VideoPath In gArrVideoBasePath
                    ' Making sure the drive is online, whatever.
                    ' This can very well be not the case if local caching thinks there is no network
                    ' when there actually HAS been a network.

                    If objVideoPath.State = VideoPathState.Offline Or objVideoPath.State = VideoPathState.Disabled Then Continue For

                    If Not IO.Directory.Exists(IO.Path.Combine(objVideoPath.Path, RelativePath)) Then
                        Continue For
                    End If

                    mPath = IO.Path.Combine(objVideoPath.Path, RelativePath)

                    'If compatible folders, load Game

                    Dim sPath As String = IO.Path.GetDirectoryName(sXMLLoadedGame)
                    ' The path comparison is exact and case-sensitive. mPath ends up as the last
                    ' base path where the folder exists, whether or not plays were reloaded.
                    If mPath = sPath Then
                        LoadPlays(sXMLLoadedGame)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Error loading play list of selected Game." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            'reset back to normal
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    Private Sub cboViewExplore_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboViewExplore.SelectedValueChanged
        ' Skipped while the app loads and when another tab is active. The view index is saved only
        ' after the tree is rebuilt.
        If mAppLoading Then Exit Sub
        If Not TabControl1.SelectedTab.Equals(tabExplore) Then Exit Sub

        InitExploreTab()
        InsertConfigValue("ViewExplore", CStr(cboViewExplore.SelectedIndex), "User.config", "")
    End Sub

    Private Sub trvExplore_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles trvExplore.NodeMouseClick
        Dim curNode As TreeNode
        Try
            Dim curPoint As Point = New Point(e.X, e.Y)
            curNode = sender.GetNodeAt(curPoint)
            Select Case e.Button
                Case MouseButtons.Right
                    cMnuExplore.Show(sender.PointToScreen(curPoint))
                    ' ContextMenuStrip.Show does not block, so the clicked node is selected before
                    ' any menu item can act on SelectedNode.
                    trvExplore.SelectedNode = curNode
                Case MouseButtons.Left
                    ' Toggle Selection
                    If trvExplore.SelectedNode IsNot Nothing AndAlso trvExplore.SelectedNode.Equals(curNode) Then
                        trvExplore.SelectedNode = Nothing
                        trvExplore.SelectedNode = curNode
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub


    Private Sub mnuRefreshExploreNode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRefreshExploreNode.Click
        Dim oSelectedNode As TreeNode = trvExplore.SelectedNode

        ' Clearing drops the loaded children and their expanded state before they are re-read.
        oSelectedNode.Nodes.Clear()
        LoadSubFolders(oSelectedNode.Tag, oSelectedNode)
    End Sub
#End Region

End Class
