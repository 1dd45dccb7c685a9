' Builds the Playlists tab and queues cloud media downloads into the user's local playlist tree.
' InitPlaylistsTab rebuilds the tree, re-adds or builds the cloud root node, then finds the last
' loaded playlist's ancestors and expands them before selecting that playlist. DownloadLatestItems
' takes selected cloud items, finds or creates nested playlists under "My Playlists" from each
' item's PathToRoot, and probes the cloud URL for a file extension that validates. It then hands
' each file to the download manager form and inserts a matching Play or VideoClip entry into the
' target playlist. The form-level flags mInitializingPlaylists and mQueueingCloudDownloads mark
' these phases for the rest of the form, and mCloudDownloadedMediaItemID and
' mCloudDownloadedPlaylistID carry their results out.
#Region " Imports statements "
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports CalmeTia.ObjModel.Commands
Imports CalmeTia.ObjModel
Imports CalmeTia.ObjModel.Notation
Imports System.Timers
Imports CalmeTia.MediaOrganizerService
Imports System.Web
Imports CalmeTia.MXFObjModel
Imports System.ComponentModel
Imports SYRITRAMessageBox

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Private members "

    ''' <summary>
    ''' Download manager window whose ListViewEx runs the queued transfers; its queued count is
    ''' mirrored on btnCloudDownloadManager.
    ''' </summary>
    Private WithEvents mFrmDownloadManager As New frmCloudDownloadManager

    Private WithEvents mCloudWorker As BackgroundWorker

    Private Event CloudInitError As CloudInitErrorEventHandler
    Private Event CloudInitComplete As CloudInitCompleteEventHandler

    Private WithEvents mCloudPing As System.Windows.Forms.Timer

#End Region

#Region " Playlists tab methods "

    ''' <summary>
    ''' Rebuilds the playlist tree and list, then restores the last loaded playlist, expanding its
    ''' ancestors and selecting it. Errors from the restore step are reported separately from errors
    ''' in setting up the manager.
    ''' </summary>
    Private Sub InitPlaylistsTab()

        Try

            Cursor = Cursors.WaitCursor

            ' The flag stays raised while the tree is rebuilt. It is lowered just before the saved
            ' playlist node is selected, and the Finally block lowers it again on every exit path.
            mInitializingPlaylists = True
            ' Paired with EndUpdate in the Finally block, so the list view is redrawn even after
            ' an early Exit Sub or an exception.
            lvwPlaylistItems.BeginUpdate()

            trvPlaylists.Nodes.Clear()
            lvwPlaylistItems.Items.Clear()
            bBeganSearch = False

            'initialize playlist manager
            InitializePlaylistManager()

            'connect cloud services
            If [Global].gCloudEnabled Then

                ' A cloud root node that already exists is re-added as is. InitCloudPlaylists only
                ' runs when no cached node is present.
                If oNodeCloudRoot IsNot Nothing Then
                    trvPlaylists.Nodes.Add(oNodeCloudRoot)
                Else
                    '*** NOTE: Since threading causes problems with treeview, lets try to speed up the 
                    '   InitCloud method and call it from this thread. Once it exists, always set
                    '   oNodeCloudRoot to something so the init process isn't done every time.
                    InitCloudPlaylists(False)
                End If

            End If

            Try
                Dim oParentPlaylist As JalnoTra.MediaPlayList = Nothing
                Dim oMediaPlaylist As JalnoTra.MediaPlayList = Nothing
                ' Collects the ancestors of the last loaded playlist, root first, because each
                ' parent is inserted at index 0. Example: playlist 42 with parent 10, whose parent
                ' 3 has ParentID 0, gives [3, 10]. The playlist itself is not in the list.
                Dim oMediaPlaylistList As New ArrayList

                'add the default playlist to the mediaplaylist object if one was found
                If [Global].gLastLoadedPlaylist = -1 Then
                    ' A value of -1 means no playlist was loaded before. Exit Try leaves only the
                    ' inner Try, so the outer Finally still restores the list view, the flag and
                    ' the cursor.
                    ResizeLastPlaylistItemsColumn()
                    Exit Try
                Else
                    Try
                        oMediaPlaylist = gMPLManager.GetMediaPlaylist([Global].gLastLoadedPlaylist)
                    Catch ex As Exception
                        ' If the saved playlist can't be read, the method returns quietly, and the
                        ' outer Finally still runs.
                        Exit Sub
                    End Try

                    'New to 8/08 release - get parents of gLastLoadedPlaylist, store in mediaPlaylistList
                    If Not oMediaPlaylist Is Nothing Then
                        ' A ParentID of 0 marks a top-level playlist, which ends the upward walk.
                        If oMediaPlaylist.ParentID = 0 Then
                            oParentPlaylist = Nothing
                        Else
                            oParentPlaylist = gMPLManager.GetMediaPlaylist(oMediaPlaylist.ParentID)
                            oMediaPlaylistList.Insert(0, oParentPlaylist)

                            While Not oParentPlaylist Is Nothing
                                If oParentPlaylist.ParentID = 0 Then
                                    Exit While
                                Else
                                    oParentPlaylist = gMPLManager.GetMediaPlaylist(oParentPlaylist.ParentID)
                                    oMediaPlaylistList.Insert(0, oParentPlaylist)
                                End If
                            End While
                        End If
                    End If
                End If

                'New to 8/08 release  - traverse thru list, expanding parents of last PL.  
                ' Do not change selected node.
                'Using this list, traverse thru treeview control.  First time through loop, work with treeview.nodes collection
                ' Subsequent loops, use node.notes collections until last node found.

                Dim oNodesCollection As System.Windows.Forms.TreeNodeCollection = trvPlaylists.Nodes

                'Loop thru nodesCollection of trvPlaylists
                For Each oMediaPlaylist In oMediaPlaylistList
                    ' Descends one tree level per ancestor. When a node's playlist ID matches, it
                    ' is expanded and its children become the collection searched next. If no node
                    ' matches, the next ancestor is searched at the same level.
                    For Each oNode As TreeNode In oNodesCollection
                        If CType(oNode.Tag, JalnoTra.MediaPlayList).MediaItemID = oMediaPlaylist.MediaItemID Then
                            oNode.Expand()

                            'Construct nodes collection of expanded node
                            oNodesCollection = oNode.Nodes
                            Exit For
                        End If
                    Next

                Next

                For Each oNode As TreeNode In oNodesCollection
                    ' Nodes tagged with a cloud WSMediaItem are skipped, because their Tag can't
                    ' be cast to MediaPlayList.
                    If Not oNode.Tag.GetType.ToString = "CalmeTia.MediaOrganizerService.WSMediaItem" Then
                        If CType(oNode.Tag, JalnoTra.MediaPlayList).MediaItemID = [Global].gLastLoadedPlaylist Then
                            ' The flag is lowered before SelectedNode is assigned, so this
                            ' selection happens as a normal selection and not during
                            ' initialization.
                            mInitializingPlaylists = False
                            ' I would prefer to have the selected node event fire (which refreshes the listview).
                            trvPlaylists.SelectedNode = oNode
                            oNode.EnsureVisible()
                            Exit For
                        End If
                    End If
                Next

            Catch ex As Exception
                Messagebox.Show("Unable to load last selected Playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, _
                    Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        Catch ex As Exception
            ' Covers any failure in the outer Try, including InitializePlaylistManager. It shows
            ' the current Windows account name and switches back to the first tab.
            Messagebox.Show("Error initializing Playlist Manager. User '" + System.Security.Principal.WindowsIdentity.GetCurrent().Name + "' may not exist in your GameVideoUser database. " + vbCrLf + vbCrLf + ex.Message, gAppName, _
                            Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            TabControl1.SelectedIndex = 0
            Exit Try
        Finally
            lvwPlaylistItems.EndUpdate()
            mInitializingPlaylists = False
            Cursor = Cursors.Arrow
        End Try

    End Sub


    ''' <summary>
    ''' Queues a download for each ListViewItem in colItems and records each item in the local
    ''' playlist tree. Each item's Tag must be a WSMediaItem, and SubItems(1) must hold a numeric
    ''' 1-based position. itemCount identifies the last item, at which point queuing is treated as
    ''' finished.
    ''' </summary>
    Private Sub DownloadLatestItems(ByVal colItems As IEnumerable, lblStatus As Label, itemCount As Integer)
        'Download latest MXF generated items to local machine Media Drive and reference in database

        Dim trimPath As String
        Dim lstItem As ListViewItem
        Dim oPlay As JalnoTra.Play
        Dim oClip As JalnoTra.VideoClip
        Dim oItem As JalnoTra.MediaItem
        Dim i As Integer
        Dim bGetNextItem As Boolean
        Dim bFoundItem As Boolean
        Dim oAnnotation As JalnoTra.UserAnnotation
        Dim userPlaylist As JalnoTra.MediaPlayList
        Dim parentPlaylist As JalnoTra.MediaPlayList
        Dim targetPlaylist As JalnoTra.MediaPlayList
        Dim mpl As JalnoTra.MediaPlayList
        Dim mediaitem As CalmeTia.MediaOrganizerService.WSMediaItem
        Dim ext As String
        Dim targetDir As String
        Dim relFilePath As String
        Dim nextSel As Integer

        Try

            ' Cloud base URL. A trailing "/" is appended below so that adding RelativePath yields
            ' a well-formed URL.
            Dim baseDir As String = gCloudMediaBaseURL
            Dim destDir As String = ""

            ' The extension is not reset for each item, so every item's first probe uses the
            ' extension last chosen for the previous item.
            ext = ".mp4"

            Cursor = Cursors.WaitCursor
            ' Raised while items are being queued. It is cleared at the last item and again in
            ' Finally.
            mQueueingCloudDownloads = True
            ' Stays -1 until the first item (i = 0) is matched or created.
            mCloudDownloadedMediaItemID = -1
            If Not baseDir.EndsWith("/") Then baseDir += "/"

            'get user playlist in database - Cloud Downloads will be first child playlist under this playlist.
            Dim myPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim oUserPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim foundMyPlaylists As Boolean = False
            Try
                lblStatus.Text = "Connecting to local Playlists..." : lblStatus.Visible = True : Application.DoEvents()
                ' Only the direct children of the user's root playlist are searched. After a loop
                ' with no match, myPlaylist holds the last child, so foundMyPlaylists is the only
                ' reliable test.
                oUserPlaylist = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
                For Each myPlaylist In oUserPlaylist.MediaItems
                    If myPlaylist.Name = "My Playlists" Then
                        foundMyPlaylists = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Messagebox.Show("Error trying to find 'My Playlists' playlist for user '" + System.Security.Principal.WindowsIdentity.GetCurrent().Name + "'." + vbCrLf + vbCrLf + _
                "Error Details: " + ex.Message, [Global].gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
                ' Exit Sub here and below still runs the Finally block, which hides lblStatus and
                ' restores the cursor.
                Exit Sub
            End Try
            If Not foundMyPlaylists Then
                Messagebox.Show("'My Playlists' playlist could not be found for '" + System.Security.Principal.WindowsIdentity.GetCurrent().Name + "'.", [Global].gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'get local media path
            For Each di As IO.DriveInfo In My.Computer.FileSystem.Drives
                ' VolumeLabel can throw for drives that aren't ready, such as empty removable
                ' drives. Such drives are skipped so the search continues.
                Try
                    If di.VolumeLabel = "SYRITRA MEDIA" Then 'the standard label for any of the syritra local drives
                        destDir = Path.Combine(di.Name, "Media")
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            ' Used only when no drive carries the media volume label.
            If destDir = "" Then destDir = "C:\Media\" 'default path if search for media drive failed

            bGetNextItem = False
            bFoundItem = False
            i = 0

            'queue items
            targetPlaylist = myPlaylist
            mpl = myPlaylist
            For Each lstItem In colItems

                'Select the playlist for Item, creating new playlists if neccessary
                trimPath = CType(lstItem.Tag, MediaOrganizerService.WSMediaItem).PathToRoot
                targetPlaylist = mpl
                For Each p In trimPath.Split("\"c)
                    bFoundItem = False
                    For Each itm As JalnoTra.MediaItem In targetPlaylist.MediaItems
                        ' Children are matched by runtime type name and exact name. Non-playlist
                        ' items with the same name are ignored.
                        If itm.GetType.ToString = "JalnoTra.MediaPlayList" And itm.Name = p Then
                            targetPlaylist = itm
                            bFoundItem = True
                            Exit For
                        End If
                    Next
                    If bFoundItem = False Then
                        'create new playlist
                        parentPlaylist = New JalnoTra.MediaPlayList
                        parentPlaylist.Name = p
                        parentPlaylist.Description = ""
                        parentPlaylist.InheritPermissions = True
                        targetPlaylist.MediaItems.Add(parentPlaylist)
                        targetPlaylist = parentPlaylist
                    End If
                Next

                'save mediaPlaylist ID to variable
                userPlaylist = targetPlaylist
                ' This value is overwritten on each pass, so after the loop it holds the playlist
                ' of the last item.
                mCloudDownloadedPlaylistID = targetPlaylist.MediaItemID

                '**********************************************************
                'CLOUD ONLY download file & link it in the database

                mediaitem = CType(lstItem.Tag, MediaOrganizerService.WSMediaItem)
                ' Probes the URL with the current extension first, then .m2t, .mpg, .wmv, .mov and
                ' .mp4 in turn, jumping to QueueFile at the first one that validates. The final
                ' .mp4 replacement is not checked again, so when nothing validates the item is
                ' queued with .mp4.
                relFilePath = baseDir + mediaitem.RelativePath + ext
                If Not UrlIsValid(relFilePath) Then
                    ext = ".m2t"
                    relFilePath = relFilePath.Replace(Path.GetExtension(relFilePath), ext)
                Else
                    GoTo QueueFile
                End If
                If Not UrlIsValid(relFilePath) Then
                    ext = ".mpg"
                    relFilePath = relFilePath.Replace(Path.GetExtension(relFilePath), ext)
                Else
                    GoTo QueueFile
                End If
                If Not UrlIsValid(relFilePath) Then
                    ext = ".wmv"
                    relFilePath = relFilePath.Replace(Path.GetExtension(relFilePath), ext)
                Else
                    GoTo QueueFile
                End If
                If Not UrlIsValid(relFilePath) Then
                    ext = ".mov"
                    relFilePath = relFilePath.Replace(Path.GetExtension(relFilePath), ext)
                Else
                    GoTo QueueFile
                End If
                If Not UrlIsValid(relFilePath) Then
                    ext = ".mp4"
                    relFilePath = relFilePath.Replace(Path.GetExtension(relFilePath), ext)
                Else
                    GoTo QueueFile
                End If
QueueFile:
                ' The local target mirrors the cloud RelativePath under the media folder, using
                ' the extension that was chosen for the URL.
                targetDir = Path.Combine(destDir, ((CType(lstItem.Tag, MediaOrganizerService.WSMediaItem)).RelativePath + ext))
                ' Rejects relative paths that resolve outside the media folder. Example: destDir
                ' "D:\Media" with RelativePath "..\x" resolves to "D:\x.mp4" and throws. The
                ' exception reaches the outer Catch and is rethrown.
                If Not IsInsideFolder(destDir, targetDir) Then
                    Throw New IOException("The media item path '" + mediaitem.RelativePath + "' is outside the media folder '" + destDir + "'.")
                End If
                If Not Directory.Exists(Path.GetDirectoryName(targetDir)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(targetDir))
                End If

                'add to queue
                mFrmDownloadManager.ListViewEx.StartDownload(relFilePath, targetDir, New Object() {mediaitem, targetPlaylist})
                ' The button text shows how many downloads are queued.
                btnCloudDownloadManager.Text = mFrmDownloadManager.ListViewEx.mNumQueued
                ' Only for the first item: the download button is shown and placed beside the find
                ' buttons, and the manager window is opened through the button's own click
                ' handler.
                If i = 0 Then
                    If btnCloudDownloadManager.Visible = False Then
                        If btnFindNext.Visible Then
                            btnCloudDownloadManager.Location = New Point(btnFindNext.Location.X + btnFindNext.Width + 4, btnFindNext.Location.Y)
                        Else
                            btnCloudDownloadManager.Location = New Point(btnFindPrev.Location.X, btnFindPrev.Location.Y)
                        End If
                        btnCloudDownloadManager.Visible = True
                        Application.DoEvents()
                    End If
                    If mFrmDownloadManager.Visible = False Then
                        btnCloudDownloadManager.PerformClick()
                    End If
                End If
                '**********************************************************
                lblStatus.Text = "Processing MediaItem #" + (i + 1).ToString + " ..."
                Application.DoEvents()

                'add item to local cloud playlist
                bFoundItem = False

                'Get next selection index - Add to same parent level as previously selected item.
                nextSel = CInt(CDbl(lstItem.SubItems(1).Text) - 1)

                ' Plays are scanned from index 0 through nextSel, inclusive. Within each pass, a
                ' play from the same game with a higher PlayID is tested first and moves the
                ' insertion point to that index, which keeps PlayIDs ascending. Example: PlayIDs
                ' [5, 9] with incoming 7 gives nextSel = 1.
                If mediaitem.MediaTypeID = JalnoTra.MediaType.Play Then
                    'add play items
                    If nextSel < userPlaylist.MediaItems.Count() Then
                        For idx As Integer = 0 To nextSel
                            'check if item already in playlist
                            oItem = userPlaylist.MediaItems.Item(idx)
                            Select Case oItem.GetType.ToString
                                Case "JalnoTra.Play"
                                    oPlay = oItem
                                    If oPlay.GameKey = CType(lstItem.Tag, WSMediaItem).GameKey And oPlay.PlayID > CType(lstItem.Tag, WSMediaItem).PlayID Then
                                        nextSel = idx
                                        Exit For
                                    End If
                                    ' An existing play counts as the same item only when GameKey,
                                    ' PlayID and RelativePath all match. In that case nothing is
                                    ' inserted.
                                    If oPlay.GameKey = CType(lstItem.Tag, WSMediaItem).GameKey And _
                                        oPlay.PlayID = CType(lstItem.Tag, WSMediaItem).PlayID And oPlay.RelativePath = CType(lstItem.Tag, WSMediaItem).RelativePath Then
                                        bFoundItem = True
                                        ' Both branches end the scan. Only the first item's ID is
                                        ' stored.
                                        If i <> 0 Then
                                            Exit For
                                        Else
                                            mCloudDownloadedMediaItemID = oPlay.MediaItemID  'return first cloud downloaded MediaItemID to previous selected item
                                            Exit For
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    ' Builds a new Play from the cloud fields. It is inserted before the item at
                    ' nextSel, or appended when nextSel is at or past the end.
                    If bFoundItem = False Then
                        oPlay = New JalnoTra.Play()
                        oPlay.League = GetLeague(CType(lstItem.Tag, WSMediaItem).League.LeagueName)
                        oPlay.GameKey = CType(lstItem.Tag, WSMediaItem).GameKey
                        oPlay.PlayID = CType(lstItem.Tag, WSMediaItem).PlayID
                        oPlay.Name = CType(lstItem.Tag, WSMediaItem).Name
                        oPlay.Description = CType(lstItem.Tag, WSMediaItem).Description
                        oPlay.VideoSource = CType(lstItem.Tag, WSMediaItem).VideoSource
                        oPlay.MarkIn = CType(lstItem.Tag, WSMediaItem).MarkIn
                        oPlay.MarkOut = CType(lstItem.Tag, WSMediaItem).MarkOut
                        oPlay.RelativePath = CType(lstItem.Tag, WSMediaItem).RelativePath 'use base sourcePath (sans media) relative path to build a new URL to full video
                        If nextSel < userPlaylist.MediaItems.Count() Then
                            userPlaylist.MediaItems.Insert(oPlay, userPlaylist.MediaItems.Item(nextSel), JalnoTra.NewItemLocation.Before)
                        Else
                            userPlaylist.MediaItems.Add(oPlay)
                        End If
                        'add annotations
                        For Each annoVar As WSUserAnnotation In mediaitem.UserAnnotations.Annotations
                            oAnnotation = New JalnoTra.UserAnnotation
                            oAnnotation.AnnotationName = annoVar.AnnotationName
                            oAnnotation.Value = annoVar.AnnotationValue
                            oPlay.UserAnnotations.Annotations.ContainsKey(0)
                            oPlay.UserAnnotations.Add(oAnnotation)
                        Next
                        If i = 0 Then
                            ' Only the first processed item's ID is kept in
                            ' mCloudDownloadedMediaItemID.
                            mCloudDownloadedMediaItemID = oPlay.MediaItemID  'return first cloud downloaded MediaItemID to previous selected item
                        End If
                    End If

                ElseIf mediaitem.MediaTypeID = JalnoTra.MediaType.VideoClip Then
                    'add clip
                    For idx2 As Integer = 0 To userPlaylist.MediaItems.Count - 1
                        oItem = userPlaylist.MediaItems.Item(idx2)
                        Select Case oItem.GetType.ToString
                            Case "JalnoTra.VideoClip"
                                oClip = oItem
                                If oClip.RelativePath = CType(lstItem.Tag, WSMediaItem).RelativePath And oClip.MarkIn = CType(lstItem.Tag, WSMediaItem).MarkIn And oClip.MarkOut = CType(lstItem.Tag, WSMediaItem).MarkOut Then
                                    'found an exact match
                                    If nextSel <> idx2 + 1 AndAlso nextSel < userPlaylist.MediaItems.Count() Then
                                        'move item just before cloudselection index (add next up so items are added in guid "next up" order)
                                        userPlaylist.MoveHere(oItem, userPlaylist, userPlaylist.MediaItems(nextSel), JalnoTra.NewItemLocation.Before)
                                    End If
                                    bFoundItem = True
                                    If i <> 0 Then
                                        Exit For
                                    Else
                                        mCloudDownloadedMediaItemID = oClip.MediaItemID  'return first cloud downloaded MediaItemID to previous selected item
                                        Exit For
                                    End If
                                End If
                        End Select
                    Next
                    ' Same construction and insertion as for plays, without league, game or play
                    ' identifiers.
                    If bFoundItem = False Then
                        oClip = New JalnoTra.VideoClip
                        oClip.Name = CType(lstItem.Tag, WSMediaItem).Name
                        oClip.Description = CType(lstItem.Tag, WSMediaItem).Description
                        oClip.MarkIn = CType(lstItem.Tag, WSMediaItem).MarkIn
                        oClip.MarkOut = CType(lstItem.Tag, WSMediaItem).MarkOut
                        oClip.RelativePath = CType(lstItem.Tag, WSMediaItem).RelativePath 'use base sourcePath (sans media) relative path to build a new URL to full video
                        If nextSel < userPlaylist.MediaItems.Count() Then
                            userPlaylist.MediaItems.Insert(oClip, userPlaylist.MediaItems.Item(nextSel), JalnoTra.NewItemLocation.Before)
                        Else
                            userPlaylist.MediaItems.Add(oClip)
                        End If
                        'add annotations
                        For Each annoVar As WSUserAnnotation In mediaitem.UserAnnotations.Annotations
                            oAnnotation = New JalnoTra.UserAnnotation
                            oAnnotation.AnnotationName = annoVar.AnnotationName
                            oAnnotation.Value = annoVar.AnnotationValue
                            oClip.UserAnnotations.Annotations.ContainsKey(0)
                            oClip.UserAnnotations.Add(oAnnotation)
                        Next
                        If i = 0 Then
                            mCloudDownloadedMediaItemID = oClip.MediaItemID  'return first cloud downloaded MediaItemID to previous selected item
                        End If
                    End If
                End If
                ' At the last item the queuing flag is cleared. DownloadComplete is called
                ' directly when nothing is left in the queue.
                If i = itemCount - 1 Then
                    mQueueingCloudDownloads = False
                    If mFrmDownloadManager.ListViewEx.mNumQueued = 0 Then
                        DownloadComplete(0, Nothing)
                    End If
                End If
                i = i + 1
            Next

            lblStatus.Text = ""

        Catch ex As Exception
            ' Rethrows to the caller. The Finally block below still resets the flag, hides the
            ' status label and restores the cursor.
            Throw ex
        Finally
            mQueueingCloudDownloads = False
            lblStatus.Visible = False
            Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Normalizes both paths with GetFullPath and adds a trailing separator to the root before
    ''' comparing, ignoring case. Example: for the base "C:\Media", "C:\Media2\a.mp4" fails because
    ''' it doesn't start with "C:\Media\", while "C:\Media\x\a.mp4" passes.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseDir As String, ByVal filePath As String) As Boolean
        Dim root As String = Path.GetFullPath(baseDir)
        If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then root += Path.DirectorySeparatorChar
        Return Path.GetFullPath(filePath).StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

#End Region

End Class
