Option Explicit On

Imports CalmeTia.Models

Partial Public Class frmExplore : Inherits VisionDialogFormBase : Implements ISubscriber

    Private ReadOnly exploreViewSimpleImage As Image = Helpers.GetImageResource("iconExploreSimple.png")
    Private ReadOnly exploreViewDetailsImage As Image = Helpers.GetImageResource("iconExploreDetails.png")
    Private findVideo As VideoFinder
    Private cameraAngleThumbs As CameraAngleThumbnails
    Private notifier As INotifier
    Private mediaPlayer As AxCalroMex.AxCalroMexAx
    Private nodeFont As Font = Nothing
    Friend Event ExplorerGameSelected As EventHandler(Of List(Of Play))
    Friend Event ExplorerMediaFilePlay As EventHandler(Of PlaylistPlaySelectedEventArgs)
    Friend Event ExplorerMediaFilesSelected As EventHandler(Of List(Of Play))
    Private mPath As String
    Private bBeganSearch As Boolean = False
    Private sXMLLoadedGame As String

#Region "   Window Event Handlers"

    <CLSCompliant(False)>
    Friend Sub New(mediaCenterRequests As Collections.Generic.SynchronizedCollection(Of CloudDownloadService.S3Request),
                   mediaPlayer As AxCalroMex.AxCalroMexAx,
                   cameraAngleThumbs As CameraAngleThumbnails,
                   notifier As INotifier)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        findVideo = New VideoFinder(mediaCenterRequests, notifier)
        Me.mediaPlayer = mediaPlayer
        Me.cameraAngleThumbs = cameraAngleThumbs
        Me.notifier = notifier

    End Sub

    Private Sub frmExplore_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Me.IsSizable = True

        ' Tree nodes use 9pt, smaller than the tree's own 10pt font.
        nodeFont = New Font(trvExplore.Font.FontFamily, 9.0!, FontStyle.Regular)

        ' Setting ToggleState to a different value raises ToggleStateChanged, which rebuilds the
        ' tree itself. When the saved index already matches, no event fires, so the tree is built
        ' directly here. Either way InitExploreTab runs once.
        If CInt(rtbViewExplore.ToggleState) = gViewExploreSelectedIndex Then InitExploreTab() _
        Else rtbViewExplore.ToggleState = CType(gViewExploreSelectedIndex, Telerik.WinControls.Enumerations.ToggleState)

        notifier.Subscribe(Me, {MessageType.VideoPathsRefresh})
        FormPositions.SetFormPosition(Me)

        ' Keeps the button 3 pixels from the right panel's edge. Example: panel 914 wide and
        ' button 84 wide gives x = 827.
        btnPlay.Location = New Point(Me.spnlExploreRightPanel.Width - btnPlay.Width - 3, btnPlay.Location.Y)

    End Sub

    Private Sub frmExplore_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FormPositions.SaveFormPosition(Me)
    End Sub

    Private Sub rbtnClose_Click(sender As System.Object, e As System.EventArgs) Handles rbtnClose.Click
        ' The form is hidden rather than closed, so FormClosing, and with it the position save,
        ' runs only when the form is really closed.
        Me.Hide()
    End Sub

    Public ReadOnly Property SubscriberName As String Implements ISubscriber.SubscriberName
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region "   Sub-Procs"

    Private Sub InitExploreTab()

        trvExplore.Nodes.Clear()
        ' An empty relative path with no parent loads the top-level folders of every online base
        ' path.
        LoadSubFolders("", Nothing)
        gExploreTabDirty = False

        Dim nodesCurrentLevel As TreeNodeCollection
        Dim ubLastTokenIndex As Integer
        Dim tvn As TreeNode
        Dim foundNode As TreeNode = Nothing

        Try

            'spllit the path name into an array of folder names
            '    ex: 1st token = <Primary Server Name>  2nd token = <Begin Date>
            nodesCurrentLevel = trvExplore.Nodes
            ' Each path segment is matched against the folder name in the node's Tag. The walk
            ' stops at the first segment with no match; foundNode ends as the deepest node
            ' matched, or Nothing if no segment matched.
            If gLastExploreTabFolder <> "" Then

                Dim strTokens() As String = gLastExploreTabFolder.Split("\"c)

                'iterate thru the sub folder strings
                For Each sThisToken As String In strTokens
                    Dim bFound As Boolean = False

                    'iterate thru the nodes at the current level
                    '  looking for the target string
                    'search only thru nodes at relative folder depth
                    '   for which we have parsed target path
                    For Each tvn In nodesCurrentLevel

                        'found a match
                        If sThisToken = IO.Path.GetFileName(CStr(tvn.Tag)) Then

                            'if node is end of string of folders, expand it (just so we can see if
                            '  it has any children).  Otherwise if it is not the end of the string
                            '  of folders, DON't expand it. 
                            If sThisToken <> strTokens.Last Then tvn.Expand()

                            ' Scrolls each matched level into view, so the restored folder is
                            ' visible without the user expanding anything.
                            tvn.EnsureVisible()

                            'if not end of target path, set nodesCurrentLevel to the child node
                            '  collection
                            If sThisToken <> strTokens.Last Then nodesCurrentLevel = tvn.Nodes

                            'save off the node we want selected in case it is end of target path
                            foundNode = tvn
                            bFound = True

                            'since we have found this token in the current node collection, exit
                            '  loop and try to look for the next token in the child node collection
                            Exit For

                        End If

                    Next tvn
                    If Not bFound Then Exit For

                Next sThisToken

                trvExplore.SelectedNode = foundNode

            End If

        Catch ex As Exception
            'don't raise an error just because the stored folder name is not in the list
            '  or the list is empty
        End Try

        trvExplore.Focus()

    End Sub

    Private Sub LoadSubFolders(parentRelativePath As String, parentTreeNode As System.Windows.Forms.TreeNode)

        Dim tvn As System.Windows.Forms.TreeNode
        Dim folder As System.IO.DirectoryInfo
        Dim bHasSubfolders As Boolean

        ' Folder names already added at this level, across all base paths. This is what merges
        ' same-named folders in simple view.
        Dim folderNames As New Hashtable()
        Try

            Me.Cursor = Cursors.WaitCursor

            For Each vp As VideoPath In gArrVideoBasePath

                Try

                    'skip offline and disabled video paths
                    If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then Continue For

                    If Not parentTreeNode Is Nothing Then

                        'search only in specified folder of specified base, skip to the other base folders
                        If rtbViewExplore.ToggleState = Enumerations.ToggleState.On And Not parentTreeNode.Text.EndsWith("(" + vp.Path + ")", StringComparison.CurrentCultureIgnoreCase) Then

                            'skip this base folder since it is not the folder browsed to previously
                            Continue For

                        End If

                    End If

                    folder = New IO.DirectoryInfo(IO.Path.Combine(vp.Path, parentRelativePath))

                    If IO.Directory.Exists(folder.FullName) Then

                        'iterate through each folder
                        '   create a tree node for the folder and add it to the folder window
                        For Each folder In folder.GetDirectories

                            Try

                                ' Folders with the Hidden attribute never appear in the tree.
                                If (folder.Attributes And IO.FileAttributes.Hidden) = IO.FileAttributes.Hidden Then

                                    'skip if folder has 'Hidden' attribute set
                                    Continue For

                                End If

                                If Not folderNames.ContainsKey(folder.Name) Or rtbViewExplore.ToggleState = Enumerations.ToggleState.On Then

                                    Try

                                        ' Probes for children before the node is created. A folder
                                        ' that cannot be listed is skipped entirely and gets no
                                        ' node.
                                        bHasSubfolders = False
                                        If folder.GetDirectories.Length > 0 Then bHasSubfolders = True

                                    Catch ex As UnauthorizedAccessException

                                        Continue For

                                    End Try

                                    'create a new node based on the folder name
                                    'save off the relative path in the Tag property of the node
                                    '   when loading sub-nodes of this node, we can use the relative
                                    '   path stored in the Tag property
                                    tvn = New System.Windows.Forms.TreeNode(folder.Name)
                                    ' Tag holds the path relative to the base path, with no
                                    ' suffix, so the same Tag resolves under any base path even
                                    ' when Text carries the detailed-view suffix.
                                    tvn.Tag = IO.Path.Combine(parentRelativePath, folder.Name)
                                    tvn.NodeFont = nodeFont

                                    If parentTreeNode Is Nothing Then
                                        'add to root of the treeview
                                        If rtbViewExplore.ToggleState = Enumerations.ToggleState.On Then tvn.Text = folder.Name + "     (" + vp.Path + ")"
                                        trvExplore.Nodes.Add(tvn)
                                    Else
                                        'add to existing node
                                        If rtbViewExplore.ToggleState = Enumerations.ToggleState.On Then tvn.Text = folder.Name + "     (" + vp.Path + ")"
                                        parentTreeNode.Nodes.Add(tvn)
                                    End If

                                    ' A single empty child makes the expand glyph show without
                                    ' reading deeper levels now. BeforeExpand and Refresh clear it
                                    ' before loading the real children.
                                    If bHasSubfolders Then
                                        'NOT processing folder will cause the lastest folder to load faster
                                        'appending and empty node so that the expand icon will display on the parent
                                        tvn.Nodes.Add("")
                                    End If

                                    ' Hashtable.Add throws on a repeated key. A repeated name
                                    ' reaches this line only in detailed view (ToggleState = 1).
                                    ' By then the node has already been added, and the Catch
                                    ' around this folder absorbs the exception, so the node stays.
                                    folderNames.Add(folder.Name, folder.Name)

                                Else

                                    ' Simple view with a name already shown from another base
                                    ' path: the folders are merged into one node. If this copy has
                                    ' subfolders, the existing node gets the expand placeholder.
                                    ' The Count = 0 check keeps a second placeholder from being
                                    ' added.
                                    If folder.GetDirectories.Length > 0 Then

                                        Dim treeNodeCollection As TreeNodeCollection
                                        If parentTreeNode Is Nothing Then treeNodeCollection = trvExplore.Nodes Else treeNodeCollection = parentTreeNode.Nodes

                                        For Each existingNode As TreeNode In treeNodeCollection
                                            If existingNode.Text = folder.Name Then
                                                If existingNode.Nodes.Count = 0 Then existingNode.Nodes.Add("")
                                                Exit For
                                            End If
                                        Next

                                    End If

                                End If

                            Catch ex As Exception
                                'error reading a sub-folder of folder but keep going to display other sub-folders
                            End Try

                        Next

                    End If

                Catch ex As Exception
                    'add info tot he error message if we have multiple primary servers setup
                    Telerik.WinControls.RadMessageBox.Show("Error building folder structure using path '" + vp.Path + "'." + vbCrLf + vbCrLf + _
                                    "Error Details: " + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                End Try

            Next

        Catch ex As Exception
            If Not parentTreeNode Is Nothing Then
                Telerik.WinControls.RadMessageBox.Show("Error loading subfolders of node '" + parentTreeNode.Text + "'." + vbCrLf + vbCrLf + _
                                "Error Details: " + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Else
                Telerik.WinControls.RadMessageBox.Show("Explore Tab Error." + vbCrLf + vbCrLf +
                                "Error Details: " + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            End If

        Finally
            ' Runs on every exit path, including early Continue and error exits.
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

#End Region

#Region "   Control Event Handlers"

    Private Sub trvExplore_BeforeExpand(sender As System.Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvExplore.BeforeExpand

        'remove children with empty string node used to indicate there are children
        e.Node.Nodes.Clear()
        ' The Tag holds the relative path from which the children are listed.
        LoadSubFolders(CStr(e.Node.Tag), e.Node)

    End Sub

    Private Sub trvExplore_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvExplore.AfterSelect

        Dim arrMediaFiles As New ArrayList
        Dim arrPlaylistFiles As String()
        Dim arrXMLFiles As String()
        Dim sFolder As String
        Dim bLoadedXML As Boolean

        Try

            If e.Node Is Nothing Then Exit Sub
            If e.Node.Tag Is Nothing Then Exit Sub

            sFolder = CStr(e.Node.Tag)
            ' Kept in memory and in User.config so InitExploreTab can return to this folder later,
            ' including after a restart.
            gLastExploreTabFolder = sFolder

            'write latest setting value to the User.Config file (do immediately so that setting
            '   carries over if app is re-started)
            InsertConfigValue("LastExploreTabFolder", sFolder, "User.config", "")

            For Each vp As VideoPath In gArrVideoBasePath

                'skip offline and disabled video paths
                If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then Continue For

                If IO.Directory.Exists(IO.Path.Combine(vp.Path, sFolder)) Then

                    mPath = IO.Path.Combine(vp.Path, sFolder)

                    ' Only the first base path holding this folder with a data file is used. A _v3
                    ' file takes precedence over _v2, and only the first returned name is loaded.
                    arrXMLFiles = IO.Directory.GetFiles(mPath, "*_v3.xml")
                    If arrXMLFiles.Length = 0 Then arrXMLFiles = IO.Directory.GetFiles(mPath, "*_v2.xml")

                    If arrXMLFiles.Length > 0 Then

                        Try

                            Me.Cursor = Cursors.WaitCursor
                            ' Set before LoadPlays, so once a data file is found the loose
                            ' media-file scan below is skipped, even if loading failed.
                            bLoadedXML = True

                            ' Clears the previously loaded game's global state before the new file
                            ' is read.
                            gLocatorGames.Clear()
                            gLoadedXML = Nothing
                            gLoadedXMLFileName = ""
                            gLoadedXMLFilePath = ""

                            LoadPlays(arrXMLFiles(0))
                            ' Exit Sub still runs the inner Finally and the outer Finally, so the
                            ' cursor is reset and the columns are resized.
                            Exit Sub

                        Catch ex As Exception
                            Telerik.WinControls.RadMessageBox.Show("Error loading play list of selected Game." & vbLf & vbLf & ex.Message, _
                                            gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                        Finally
                            Me.Cursor = Cursors.Arrow
                        End Try

                    End If

                End If

            Next

            'if game xml file not found, look for media files
            If Not bLoadedXML Then

                sXMLLoadedGame = ""

                ' Unlike the data-file search, media files are collected from every online base
                ' path holding this folder, so a file present in two bases is listed twice.
                For Each vp As VideoPath In gArrVideoBasePath

                    'skip offline and disabled video paths
                    If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then Continue For

                    If IO.Directory.Exists(IO.Path.Combine(vp.Path, sFolder)) Then

                        mPath = IO.Path.Combine(vp.Path, sFolder)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.mpg")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.mpeg")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.m2v")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        ' A three-letter pattern such as *.m2t also returns longer extensions that
                        ' start with it, such as .m2ts.
                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.m2t")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.dv")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.omf")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.avi")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.mxf")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.wmv")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.asf")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.mov")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.mp4")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.m4v")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                        arrPlaylistFiles = IO.Directory.GetFiles(mPath, "*.visionplaylist")
                        If arrPlaylistFiles.Length > 0 Then arrMediaFiles.AddRange(arrPlaylistFiles)

                    End If

                Next

                If arrMediaFiles.Count > 0 Then

                    Try
                        Me.Cursor = Cursors.WaitCursor

                        ' Sorts on full path, so entries group by base path first and then by file
                        ' name.
                        arrMediaFiles.Sort()
                        LoadMediaFiles(arrMediaFiles, sFolder)

                    Catch ex As Exception
                        Telerik.WinControls.RadMessageBox.Show("Error loading media files." & vbLf & vbLf & ex.Message, _
                                        gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Finally
                        Me.Cursor = Cursors.Arrow
                    End Try

                Else

                    'no media files under this folder so clear any media files in the listview
                    ClearPlays()

                End If

            End If

        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error loading media files in folder '" + e.Node.Text + "'." & vbLf & vbLf & _
                            ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Helpers.ResizePlaysListViewColumns(lvwPlays)
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub LoadMediaFiles(arrMediaFiles As ArrayList, RelativeBasePath As String)

        Dim lvi As ListViewItem
        Dim vcs As VideoClips
        Dim vc As VideoClip
        Dim mf As Play
        Dim exploreGames As List(Of Play) = New List(Of Play)()

        Application.DoEvents()

        'clear prior results from media files listview and reset flag to start
        '   a new search
        ClearPlays()
        ' Results start unsorted and in the order of the sorted file list, because the sorter is
        ' removed below.
        lvwPlays.SelectedItems.Clear()
        bBeganSearch = False

        'remove the sort on the listview
        lvwPlays.ListViewItemSorter = Nothing

        'process all files found in array
        For Each playlistPath As String In arrMediaFiles

            'for each media file found in the library path
            '   create a play object with VideoClips collection
            '   Create a VideoCLip object and initialize all
            '   properties relavent to exploring library--doesn't need
            '   video information
            mf = New Play()
            mf.IsVideoFound = True
            mf.MediaItemType = MediaItemType.VideoClip
            mf.PlayTypeHome = Play.enumPlayType.Offense

            If String.Equals(IO.Path.GetExtension(playlistPath), ".visionplaylist", StringComparison.OrdinalIgnoreCase) Then

                lvi = lvwPlays.Items.Add("Offline Playlist".PadRight(30))

            Else

                lvi = lvwPlays.Items.Add("Media File".PadRight(30))

            End If

            ' Subitems must follow the column order set in the designer: ID, Qtr, Clock, Poss, Dn,
            ' Yds, Yardline, Time, then Description.
            lvi.SubItems.Add("")        'ID
            lvi.SubItems.Add("")        'Qtr
            lvi.SubItems.Add("")        'Clock
            lvi.SubItems.Add("")        'Possession
            lvi.SubItems.Add("")        'Dn
            lvi.SubItems.Add("")        'Yard to GO
            lvi.SubItems.Add("")        'Yard line
            lvi.SubItems.Add("")        'TOD
            lvi.SubItems.Add(IO.Path.GetFileName(playlistPath))         'Description
            ' This value lands in the eleventh column, headed Mark. AddPlayToListview puts the
            ' formatted Sequence in the same place, e.g. 12.5 becomes "000012.500000"; media files
            ' get "000000.000000".
            lvi.SubItems.Add(Format(0, "000000.000000"))

            vcs = New VideoClips
            vc = New VideoClip

            vc.MarkOut = -1
            vc.FileName = IO.Path.GetFileNameWithoutExtension(playlistPath)

            If String.Equals(IO.Path.GetExtension(playlistPath), ".visionplaylist", StringComparison.OrdinalIgnoreCase) Then

                vc.Name = "Offline Playlist"

            Else

                vc.Name = "Media File"

            End If

            vc.Description = vc.FileName
            vc.RelativePath = IO.Path.Combine(RelativeBasePath, vc.FileName)
            vc.FullPath = playlistPath

            vcs.Add(vc)

            'populate other columns in the play object that the listview item will display
            '   the play object is saved in the listview item tag
            mf.League = ""
            ' Media files carry -1 here, while game plays are only listed when PlayId > 0.
            mf.Gamekey = -1
            mf.PlayId = -1
            mf.VideoClips = vcs

            lvi.Tag = mf
            exploreGames.Add(mf)
        Next

        ' Listeners are told only when at least one file was found.
        If exploreGames.Count > 0 Then
            RaiseEvent ExplorerMediaFilesSelected(Me, exploreGames)
        End If
    End Sub

    Private Sub trvExplore_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvExplore.NodeMouseClick

        Try

            'Point where the mouse is clicked
            Dim p As Point = New Point(e.X, e.Y)

            'Get the node that the user clicked
            Dim node As TreeNode = sender.GetNodeAt(p)

            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Left

                    'make sure the selection fires if the user clicks on the node with the node already in focus
                    If Not trvExplore.SelectedNode Is Nothing Then

                        ' Clearing and then reassigning the same node makes AfterSelect fire
                        ' again, so clicking the selected folder reloads its contents.
                        If trvExplore.SelectedNode.Equals(node) Then
                            trvExplore.SelectedNode = Nothing
                            trvExplore.SelectedNode = node
                        End If

                    End If

                Case System.Windows.Forms.MouseButtons.Right

                    'display context-sensitive menu
                    cMnuExplore.Show(sender.PointToScreen(p))

                    'Set selected node to the node that the user right clicked
                    trvExplore.SelectedNode = node

            End Select

        Catch ex As Exception
        End Try

    End Sub

    Private Sub frmExplore_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd
        Helpers.ResizePlaysListViewColumns(lvwPlays)
        ' Same placement rule as in Load, reapplied after a resize.
        btnPlay.Location = New Point(Me.spnlExploreRightPanel.Width - btnPlay.Width - 3, btnPlay.Location.Y)
    End Sub

    Private Sub ClearPlays()

        'reset for new search and clear the listview
        lvwPlays.Items.Clear()

        'adjust column widths for no scroll bars
        If lvwPlays.Columns(0).Width <> 137 Then
            lvwPlays.Columns(0).Width = 137
            Helpers.ResizePlaysListViewColumns(lvwPlays)
            Application.DoEvents()
        End If

        'disabled loop play after clearing the last play
        gLoopPlayback = False

        'disable tagging
        gDisableTagging = False

    End Sub

    Private Sub LoadPlays(ByVal sFileName As String)

        Dim gameXML As New System.Xml.XmlDocument
        Dim sVersion As String
        Dim gameInfo As Game
        Dim newPlay As Play

        Application.DoEvents()

        Try

            'determine the XML format version
            sVersion = Strings.Right(sFileName, 7)

            'clear prior results from plays listview and reset flag to start
            '   a new search
            ClearPlays()
            bBeganSearch = False

            'load the game info and save it to a module variable so
            '   that the info can be used in the double-click event of the listview
            gameInfo = GameHelpers.LoadGameFromFile(sFileName, True)

            'add all plays to the listview
            For Each gamePlay As Play In gameInfo.Plays

                'make sure the play is an actual SYRITRA play (not just a marked play)
                If gamePlay.PlayId > 0 Then

                    AddPlayToListview(gamePlay, gameInfo)

                End If
            Next

            sXMLLoadedGame = sFileName

            'if the load was successful, locate the
            'media file for the first play so that the 'Not Found' color can be applied before
            'the user tries to play back the media
            If lvwPlays.Items.Count > 0 Then

                ' Only the first play is probed, so the not-found colour can show before playback
                ' is tried.
                findVideo.FindVideoForPlay(lvwPlays.Items(0).Tag, "")

                If Not CType(lvwPlays.Items(0).Tag, Play).IsVideoFound Then

                    ' With cloud video enabled, the row keeps its normal colour even when no local
                    ' video is found.
                    If Not gCloudVideoEnabled Then lvwPlays.Items(0).ForeColor = gNotFoundColor
                End If

                ' The progress notices and ExplorerGameSelected, which puts the game's plays in
                ' the play selector for Play, are raised when at least two plays are listed. The
                ' event passes every play in the game, including those with PlayId <= 0 that were
                ' not listed.
                If lvwPlays.Items.Count > 1 Then

                    notifier.Notify(Of Integer)(Me, MessageType.ProgressValue, 0)
                    notifier.Notify(Of Integer)(Me, MessageType.ProgressMaximum, lvwPlays.Items.Count)
                    notifier.Notify(Of String)(Me, MessageType.ProgressHeader, "Finding video")

                    Dim Plays As Collections.Generic.SynchronizedCollection(Of Play) = New Collections.Generic.SynchronizedCollection(Of Play)()

                    Dim index As Integer = 0

                    For Each newPlay In gameInfo.Plays
                        If newPlay.PlayId > 0 Then Plays.Add(newPlay)
                        index = index + 1
                    Next

                    RaiseEvent ExplorerGameSelected(Me, gameInfo.Plays)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Error loading play list of selected Game." & vbCrLf & vbCrLf & ex.Message, _
                                        gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Runs even after a load error, so any rows added before the failure still get a
        ' selection.
        If lvwPlays.Items.Count > 0 Then
            lvwPlays.Items(0).Selected = True
            lvwPlays.Focus()
        End If

    End Sub

    Private Sub AddPlayToListview(gamePlay As Play, gameInfo As Game)

        Dim lvi As ListViewItem

        'add a line to the list view for each play in the game
        lvi = lvwPlays.Items.Add(gameInfo.GameDescription.PadRight(19))
        lvi.SubItems.Add(CStr(gamePlay.PlayId))
        lvi.SubItems.Add(CStr(gamePlay.Quarter))
        lvi.SubItems.Add(gamePlay.ClockTime)
        lvi.SubItems.Add(gamePlay.PossessionTeam)
        ' A zero down or distance shows as a blank cell.
        If gamePlay.Down = 0 Then lvi.SubItems.Add("") Else lvi.SubItems.Add(CStr(gamePlay.Down))
        If gamePlay.YardsToGo = 0 Then lvi.SubItems.Add("") Else lvi.SubItems.Add(CStr(gamePlay.YardsToGo))
        lvi.SubItems.Add(gamePlay.YardLine)
        lvi.SubItems.Add(gamePlay.TimeOfDayLocal)
        lvi.SubItems.Add(gamePlay.PlayDescription)
        lvi.SubItems.Add(Format(gamePlay.Sequence, "000000.000000"))

        ' btnPlay_Click and DoShowVideoProperties cast this Tag back to Play.
        lvi.Tag = gamePlay

    End Sub

    Private Sub rbtnRefreshFromCloud_Click(sender As System.Object, e As System.EventArgs)
        InitExploreTab()
    End Sub

    Private Sub rtbView_ToolTipTextNeeded(sender As Object, e As Telerik.WinControls.ToolTipTextNeededEventArgs) Handles rtbViewExplore.ToolTipTextNeeded

        'set the tool tip based on the mode to return to when toggled
        If rtbViewExplore.ToggleState = Enumerations.ToggleState.On Then e.ToolTipText = "Return to Simple View" Else e.ToolTipText = "Display Detailed View"

    End Sub

    Private Sub rtbViewExplore_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles rtbViewExplore.ToggleStateChanged

        ' ToggleState 1 is the detailed view, which tags every node with its base path. The state
        ' is kept globally and persisted as an integer.
        gViewExploreSelectedIndex = CInt(rtbViewExplore.ToggleState)

        InitExploreTab()

        'write latest setting value to the User.Config file
        InsertConfigValue("ViewExplore", CStr(CInt(rtbViewExplore.ToggleState)), "User.config", "")

        If gViewExploreSelectedIndex = 1 Then rtbViewExplore.ButtonElement.Image = exploreViewDetailsImage _
        Else rtbViewExplore.ButtonElement.Image = exploreViewSimpleImage

    End Sub

    Private Sub lvwPlays_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwPlays.SelectedIndexChanged

    End Sub

    Private Sub btnPlay_Click(sender As Object, e As EventArgs) Handles btnPlay.Click
        If lvwPlays.SelectedItems.Count > 0 Then
            ' Only the first selected row is played.
            Dim selectedPlay As Play = CType(lvwPlays.SelectedItems(0).Tag, Play)
            RaiseEvent ExplorerMediaFilePlay(Me, New PlaylistPlaySelectedEventArgs(selectedPlay, Nothing))
        End If
    End Sub

    Private Sub lvwPlays_DoubleClick(sender As Object, e As EventArgs) Handles lvwPlays.DoubleClick
        ' PerformClick raises Click only while the button can be selected, that is, visible and
        ' enabled.
        btnPlay.PerformClick()
    End Sub

    Private Sub spltExploreSplitter_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles spltExploreSplitter.SplitterMoved
        Helpers.ResizePlaysListViewColumns(lvwPlays)
    End Sub

    Private Sub DoShowVideoProperties()

        Dim hasSelection As Boolean = (lvwPlays.SelectedItems.Count > 0)

        If hasSelection Then

            ' Stills the video before the modal properties dialog opens.
            notifier.Notify(Me, MessageType.VideoStill)

            Dim frmVideoProperties As New frmVideoProperties()
            frmVideoProperties.mPlay = CType(lvwPlays.SelectedItems(0).Tag, Play)

            frmVideoProperties.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frmVideoProperties.Dispose()

        End If
    End Sub

    Private Sub frmExplore_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is set, so the form sees keys before the focused control. Playback keys are
        ' forwarded and marked handled.
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyDown, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub frmExplore_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyUp, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' A change to the storage locations rebuilds the tree and returns to the last folder.
    ''' </summary>
    Public Sub ReceiveMessage(messageType As MessageType) Implements ISubscriber.ReceiveMessage
        Select Case messageType
            Case MessageType.VideoPathsRefresh
                InitExploreTab()
        End Select
    End Sub

    Public Sub ReceiveMessage(Of TMessage)(messageType As MessageType, message As TMessage) Implements ISubscriber.ReceiveMessage
    End Sub

    Private Sub frmExplore_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Same right-edge placement, kept in step with every size change.
        btnPlay.Location = New Point(Me.spnlExploreRightPanel.Width - btnPlay.Width - 3, btnPlay.Location.Y)
    End Sub

    Private Sub mnuRefreshExploreNode_Click(sender As Object, e As EventArgs) Handles mnuRefreshExploreNode.Click
        Dim tvn As TreeNode = Me.trvExplore.SelectedNode
        tvn.Nodes.Clear()
        LoadSubFolders(CStr(tvn.Tag), tvn)
    End Sub

#End Region

End Class
