' Copies cloud media items into the local playlist store and queues their video files with a
' download manager form. The two click handlers first reconcile the manager's counters with its
' list rows, then hand the items to DownloadItems (or DownloadLatestItems). DownloadItems rebuilds
' the selected cloud playlist's path under "My Playlists", picks a file extension the server
' answers for, queues each file and inserts Play or VideoClip records at the cloud item's
' position. The manager raises DownloadComplete, possibly off the UI thread. Once nothing is
' queued and queueing has ended, it offers to open the playlist through LoadPlaylistInUIAndPlay,
' using the IDs DownloadItems stored in mCloudDownloadedPlaylistID and
' mCloudDownloadedMediaItemID.
Imports JalnoTra
Imports SYRITRAMessageBox
Imports System.IO

Partial Public Class Form1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Each entry in colItems must be a ListViewItem whose Tag is a WSMediaItem and whose SubItems(1)
  ''' holds the item's 1-based position in the playlist. itemCount must equal the number of entries,
  ''' because the end of queueing is detected by comparing the running sequence against itemCount -
  ''' 1.
  ''' </summary>
  Private Sub DownloadItems(ByVal colItems As IEnumerable, ByVal lblStatus As System.Windows.Forms.Label, _
                                       ByVal itemCount As Integer)
    Try
      Dim sArrPath() As String
      Dim sPlaylistDownloadDir As String = ""
      Dim baseMediaSource As String = gCloudMediaBaseURL
      Dim uriMediaSource As String = ""
      Dim destMediaPath As String = ""
      Dim strPlaylistPath As String
      Dim oWSMediaItem As CalmeTia.MediaOrganizerService.WSMediaItem
      ' fileExt is not reset per item, so each item's first probe uses whatever extension the
      ' previous item ended on; the first item starts with .mp4.
      Dim fileExt As String = ".mp4"
      Dim blnPlaylistExists As Boolean
      Dim blnItemExists As Boolean
      Dim sTempPath As String
      Dim oPlay As JalnoTra.Play
      Dim oVideoClip As JalnoTra.VideoClip
      Dim myMediaItem As JalnoTra.MediaItem
      Dim iSequence As Integer
      Dim i As Integer
      Dim blnItemMatched As Boolean
      Dim oWSUserAnnotation As CalmeTia.MediaOrganizerService.WSUserAnnotation
      Dim oAnnotation As JalnoTra.UserAnnotation
      Dim oPlaylist As JalnoTra.MediaPlayList
      Dim oNodePlaylist As System.Windows.Forms.TreeNode

      Me.Cursor = Cursors.WaitCursor
      ' While this flag is set, DownloadComplete ignores a zero queue count, so completion is not
      ' announced between two queued items. The ID -1 means no first item has been recorded yet.
      mQueueingCloudDownloads = True
      mCloudDownloadedMediaItemID = -1
      'see if last character in Destination parameter is a slash - add one if not
      If Not baseMediaSource.EndsWith("/") Then baseMediaSource &= "/"

      oNodePlaylist = trvPlaylists.SelectedNode
      ' Builds a backslash path from the selected node up to, but excluding, oNodeCloudRoot.
      ' Example: with Root > Team > Week1 and Week1 selected, the path starts as "Week1", then
      ' becomes "Team\Week1", and the loop stops when it reaches Root.
      strPlaylistPath = oNodePlaylist.Text
      If Not oNodePlaylist.Parent Is Nothing Then oNodePlaylist = oNodePlaylist.Parent
      'get name of containing playlist and insert that name into path structure below selected playlist if necessary
      Do Until oNodePlaylist.Equals(oNodeCloudRoot)
        strPlaylistPath = oNodePlaylist.Text & "\" & strPlaylistPath
        If Not oNodePlaylist.Parent Is Nothing Then oNodePlaylist = oNodePlaylist.Parent
      Loop

      Dim oRefParent As JalnoTra.MediaPlayList
      Dim oRefPlaylist As JalnoTra.MediaPlayList
      oRefParent = Nothing
      oRefPlaylist = Nothing
      Dim blnFoundMyPlaylists As Boolean = False
      Try
        lblStatus.Text = "Connecting to local Playlists..."
        lblStatus.Visible = True
        Application.DoEvents()
        ' Only the direct children of the user's root playlist are searched; on a match,
        ' oRefParent is left pointing at "My Playlists" and is the starting point for the path
        ' walk below.
        oRefPlaylist = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
        For Each oRefParent In oRefPlaylist.MediaItems
          If oRefParent.Name = "My Playlists" Then
            blnFoundMyPlaylists = True
            Exit For
          End If
        Next
      Catch ex As Exception
        ' Returning here queues nothing; the outer Finally still clears the queueing flag, hides
        ' the label and restores the cursor.
        Messagebox.Show("Error trying to find 'My Playlists' playlist for user '" & System.Security.Principal.WindowsIdentity.GetCurrent().Name & "'." & vbNewLine _
        & vbNewLine & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Exit Sub
      End Try

      If Not blnFoundMyPlaylists Then
        Messagebox.Show("'My Playlists' playlist could not be found for '" & System.Security.Principal.WindowsIdentity.GetCurrent().Name & "'.", gAppName, _
                        Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
        Exit Sub
      End If

      'see if playlist exists and create if necessary
      sArrPath = strPlaylistPath.Split(CChar("\"))

      blnPlaylistExists = False
      iSequence = 1
      For Each sSubPlaylist As String In sArrPath
        lblStatus.Text = "Creating Playlist #" & iSequence & " ..."
        Application.DoEvents()
        blnPlaylistExists = False
        For Each oMediaItem As JalnoTra.MediaItem In oRefParent.MediaItems
          ' The type is matched by its full name string, so only objects whose runtime type is
          ' exactly MediaPlayList count as sub-playlists.
          If oMediaItem.GetType.ToString = "JalnoTra.MediaPlayList" And oMediaItem.Name = sSubPlaylist Then
            oRefParent = CType(oMediaItem, JalnoTra.MediaPlayList)
            blnPlaylistExists = True
            Exit For
          End If
        Next
        If Not blnPlaylistExists Then
          oRefPlaylist = New JalnoTra.MediaPlayList
          oRefPlaylist.Name = sSubPlaylist
          oRefPlaylist.Description = ""
          oRefPlaylist.InheritPermissions = True
          oRefParent.MediaItems.Add(oRefPlaylist)
          oRefParent = oRefPlaylist
        End If
        iSequence += 1
      Next

      ' DownloadComplete later passes this leaf playlist ID to LoadPlaylistInUIAndPlay.
      mCloudDownloadedPlaylistID = oRefParent.MediaItemID

      'check that "SYRITRA MEDIA" drive exists and is attached, set volume if so
      For Each driveList As System.IO.DriveInfo In My.Computer.FileSystem.Drives
        ' Drives whose label cannot be read throw and are skipped by the empty Catch; the first
        ' drive labelled "SYRITRA MEDIA" gets "<root>\Media" as the download folder.
        Try
          If driveList.VolumeLabel = "SYRITRA MEDIA" Then
            sPlaylistDownloadDir = System.IO.Path.Combine(driveList.Name, "Media")
            Exit For
          End If
        Catch ex As Exception
        End Try
      Next

      ' Without a volume labelled "SYRITRA MEDIA", files go under C:\Media\.
      If sPlaylistDownloadDir = "" Then
        sPlaylistDownloadDir = "C:\Media\"
      End If

      blnItemMatched = False
      iSequence = 0
      ' Every item in this call lands in the leaf playlist, which is also handed to the download
      ' manager alongside the WSMediaItem as its tag objects.
      oPlaylist = oRefParent

      'iterate through media items and download them to subdir
      For Each lvi As System.Windows.Forms.ListViewItem In colItems
        oWSMediaItem = (CType(lvi.Tag, CalmeTia.MediaOrganizerService.WSMediaItem))
        ' The URL is the base plus the item's RelativePath plus the current extension. If that
        ' does not answer, .m2t, .mpg, .wmv and .mov are tried in turn; if none answers, the URL
        ' ends on .mp4 and is queued without another check.
        uriMediaSource = baseMediaSource & oWSMediaItem.RelativePath & fileExt

        'check if source file exists; switch file formats if necessary
        If Not UrlIsValid(uriMediaSource) Then

          fileExt = ".m2t"
          uriMediaSource = uriMediaSource.Replace(System.IO.Path.GetExtension(uriMediaSource), fileExt)
          If Not UrlIsValid(uriMediaSource) Then

            fileExt = ".mpg"
            uriMediaSource = uriMediaSource.Replace(System.IO.Path.GetExtension(uriMediaSource), fileExt)
            If Not UrlIsValid(uriMediaSource) Then

              fileExt = ".wmv"
              uriMediaSource = uriMediaSource.Replace(System.IO.Path.GetExtension(uriMediaSource), fileExt)
              If Not UrlIsValid(uriMediaSource) Then

                fileExt = ".mov"
                uriMediaSource = uriMediaSource.Replace(System.IO.Path.GetExtension(uriMediaSource), fileExt)
                If Not UrlIsValid(uriMediaSource) Then

                  fileExt = ".mp4"
                  uriMediaSource = uriMediaSource.Replace(System.IO.Path.GetExtension(uriMediaSource), fileExt)
                End If
              End If
            End If
          End If
        End If

        ' The local path reuses the same RelativePath and extension as the URL. If the path would
        ' leave the download folder, GetMediaPathInFolder throws and the remaining items are not
        ' processed.
        destMediaPath = GetMediaPathInFolder(sPlaylistDownloadDir, ( _
                        CType(lvi.Tag, CalmeTia.MediaOrganizerService.WSMediaItem)).RelativePath & fileExt)

        sTempPath = Path.GetDirectoryName(destMediaPath)
        If Not (Directory.Exists(sTempPath)) Then
          Directory.CreateDirectory(sTempPath)
        End If

        ' The manager queues the download. Its mNumQueued count is then shown as the button text.
        mFrmDownloadManager.ListViewEx.StartDownload(uriMediaSource, destMediaPath, New Object() {oWSMediaItem, oPlaylist})

        btnCloudDownloadManager.Text = CStr(mFrmDownloadManager.ListViewEx.mNumQueued)

        ' For the first item only, the manager button is placed beside Find Next if that is
        ' visible, otherwise in Find Prev's position. The manager form is then opened by clicking
        ' the button.
        If iSequence = 0 Then
          If Not btnCloudDownloadManager.Visible Then
            If btnFindNext.Visible Then
              btnCloudDownloadManager.Location = New System.Drawing.Point(btnFindNext.Location.X + btnFindNext.Width + 4, btnFindNext.Location.Y)
            Else
              btnCloudDownloadManager.Location = New System.Drawing.Point(btnFindPrev.Location.X, btnFindPrev.Location.Y)
            End If
            btnCloudDownloadManager.Visible = True
            Application.DoEvents()
          End If
          If Not mFrmDownloadManager.Visible Then
            btnCloudDownloadManager.PerformClick()
          End If
        End If

        lblStatus.Text = "Processing MediaItem #" & CStr(iSequence + 1) & " ..."

        Application.DoEvents()
        blnItemExists = False
        'check for existence of mediaitem
        i = CInt(CDbl(lvi.SubItems(1).Text) - 1)
        ' For plays, only indexes 0 through i are scanned. A play from the same game with a higher
        ' PlayID moves the insertion point in front of it. Example: i = 4 and index 1 holds the
        ' same GameKey with PlayID 12 while the new PlayID is 10, so i becomes 1. A matching
        ' GameKey, PlayID and RelativePath marks the play as already present.
        If oWSMediaItem.MediaTypeID = JalnoTra.MediaType.Play Then
          If i < oPlaylist.MediaItems.Count Then
            For k As Integer = 0 To i
              myMediaItem = oPlaylist.MediaItems(k)
              If myMediaItem.GetType.ToString = "JalnoTra.Play" Then
                oPlay = CType(myMediaItem, JalnoTra.Play)
                'make sure we're not doing anything if mediaitem already exists
                If oPlay.GameKey = oWSMediaItem.GameKey And oPlay.PlayID > oWSMediaItem.PlayID Then
                  i = k
                  Exit For
                ElseIf oPlay.GameKey = oWSMediaItem.GameKey And oPlay.PlayID = oWSMediaItem.PlayID _
                      And oPlay.RelativePath = oWSMediaItem.RelativePath Then
                  blnItemExists = True
                  If iSequence = 0 Then
                    mCloudDownloadedMediaItemID = oPlay.MediaItemID
                  End If
                  Exit For
                End If
              End If
            Next
          End If

          If Not blnItemExists Then
            oPlay = New JalnoTra.Play
            ' The league is looked up by name through GetLeague rather than copied from the
            ' service object.
            oPlay.League = GetLeague(oWSMediaItem.League.LeagueName)
            oPlay.GameKey = oWSMediaItem.GameKey
            oPlay.PlayID = oWSMediaItem.PlayID
            oPlay.Name = oWSMediaItem.Name
            oPlay.Description = oWSMediaItem.Description
            oPlay.VideoSource = oWSMediaItem.VideoSource
            oPlay.MarkIn = oWSMediaItem.MarkIn
            oPlay.MarkOut = oWSMediaItem.MarkOut
            oPlay.RelativePath = oWSMediaItem.RelativePath

            ' An index inside the list inserts before the item currently there; an index at or
            ' past the end appends.
            If i < oPlaylist.MediaItems.Count Then
              oPlaylist.MediaItems.Insert(oPlay, oPlaylist.MediaItems(i), JalnoTra.NewItemLocation.Before)
            Else
              oPlaylist.MediaItems.Add(oPlay)
            End If
            For Each oWSUserAnnotation In oWSMediaItem.UserAnnotations.Annotations
              oAnnotation = New JalnoTra.UserAnnotation
              oAnnotation.AnnotationName = oWSUserAnnotation.AnnotationName
              oAnnotation.Value = oWSUserAnnotation.AnnotationValue
              oPlay.UserAnnotations.Annotations.ContainsKey(0)
              oPlay.UserAnnotations.Add(oAnnotation)
            Next
            ' Only the first processed item's ID is kept; LoadPlaylistInUIAndPlay starts playback
            ' from it.
            If iSequence = 0 Then
              mCloudDownloadedMediaItemID = oPlay.MediaItemID
            End If
          End If
        ElseIf oWSMediaItem.MediaTypeID = JalnoTra.MediaType.VideoClip Then
          ' Video clips are matched anywhere in the playlist by RelativePath, MarkIn and MarkOut
          ' together. When the found index k does not satisfy i = k + 1 and i is in range, the
          ' existing clip is moved before index i. Example: a clip found at k = 0 with i = 2 is
          ' moved in front of the item at index 2.
          For k As Integer = 0 To oPlaylist.MediaItems.Count - 1
            myMediaItem = oPlaylist.MediaItems(k)
            If myMediaItem.GetType.ToString = "JalnoTra.VideoClip" Then
              oVideoClip = CType(myMediaItem, JalnoTra.VideoClip)
              If oVideoClip.RelativePath = oWSMediaItem.RelativePath And oVideoClip.MarkIn = oWSMediaItem.MarkIn _
                    And oVideoClip.MarkOut = oWSMediaItem.MarkOut Then
                If i <> k + 1 Then
                  If i < oPlaylist.MediaItems.Count Then
                    oPlaylist.MoveHere(myMediaItem, oPlaylist, oPlaylist.MediaItems(i), JalnoTra.NewItemLocation.Before)
                  End If
                End If
                blnItemExists = True
                If iSequence = 0 Then
                  mCloudDownloadedMediaItemID = oVideoClip.MediaItemID
                End If
                Exit For
              End If
            End If
          Next

          If Not blnItemExists Then
            oVideoClip = New JalnoTra.VideoClip
            oVideoClip.Name = oWSMediaItem.Name
            oVideoClip.Description = oWSMediaItem.Description
            oVideoClip.MarkIn = oWSMediaItem.MarkIn
            oVideoClip.MarkOut = oWSMediaItem.MarkOut
            oVideoClip.RelativePath = oWSMediaItem.RelativePath

            If i < oPlaylist.MediaItems.Count Then
              oPlaylist.MediaItems.Insert(oVideoClip, oPlaylist.MediaItems(i), JalnoTra.NewItemLocation.Before)
            Else
              oPlaylist.MediaItems.Add(oVideoClip)
            End If
            For Each oWSUserAnnotation In oWSMediaItem.UserAnnotations.Annotations
              oAnnotation = New JalnoTra.UserAnnotation
              oAnnotation.AnnotationName = oWSUserAnnotation.AnnotationName
              oAnnotation.Value = oWSUserAnnotation.AnnotationValue
              oVideoClip.UserAnnotations.Annotations.ContainsKey(0)
              oVideoClip.UserAnnotations.Add(oAnnotation)
            Next
            If iSequence = 0 Then
              mCloudDownloadedMediaItemID = oVideoClip.MediaItemID
            End If
          End If
        End If
        'check if item is last item in list
        If iSequence = itemCount - 1 Then
          mQueueingCloudDownloads = False
          If mFrmDownloadManager.ListViewEx.mNumQueued = 0 Then
            DownloadComplete(0, Nothing)
          End If
        End If
        iSequence += 1
      Next

      lblStatus.Text = ""

    Catch ex As Exception
      ' The error passes to the calling click handler, which reports it. The Finally still runs on
      ' every exit, including the early Exit Sub returns above.
      Throw ex
    Finally
      mQueueingCloudDownloads = False
      lblStatus.Visible = False
      Me.Cursor = Cursors.Arrow
    End Try
  End Sub

  ''' <summary>
  ''' Both paths are made absolute, and the result must start with the base folder plus a trailing
  ''' separator, compared without regard to case. Example: base "C:\Media" and "..\x.mp4" resolve to
  ''' "C:\x.mp4", which does not start with "C:\Media\", so an exception is thrown. A rooted
  ''' relativePath replaces the base in Combine and is rejected unless it lies under the base.
  ''' </summary>
  Private Function GetMediaPathInFolder(ByVal baseDir As String, ByVal relativePath As String) As String
    Dim fullBase As String = Path.GetFullPath(baseDir)
    If Not fullBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then fullBase &= Path.DirectorySeparatorChar
    Dim fullPath As String = Path.GetFullPath(Path.Combine(baseDir, relativePath))
    If Not fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase) Then
      Throw New InvalidOperationException("Media path '" & relativePath & "' is outside the media folder.")
    End If
    Return fullPath
  End Function

  ''' <summary>
  ''' With no service client, the cloud playlists are initialised instead of downloading. Otherwise
  ''' rows marked Finished are removed, and Initializing, Downloading and Paused rows are counted as
  ''' queued, with the last two also counted as downloading. These counts overwrite the manager's
  ''' counters where they differ.
  ''' </summary>
  Private Sub btnCloudDownloadPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloudDownloadPlaylist.Click
    Dim numQueued As Integer
    Dim numDownloading As Integer
    Try
      btnCloudDownloadPlaylist.Enabled = False
      btnCloudDownloadItems.Enabled = False
      If client Is Nothing Then
        InitCloudPlaylists(True)
        Exit Sub
      Else
        numQueued = 0
        numDownloading = 0
        If lvwCloudMediaItems.Items.Count > 0 Then
          For Each lvi As ListViewItem In mFrmDownloadManager.ListViewEx.Items
            If lvi.ImageKey = "Finished" Then
              mFrmDownloadManager.ListViewEx.Items.Remove(lvi)
            ElseIf lvi.ImageKey = "Initializing" Then
              numQueued += 1
            ElseIf lvi.ImageKey = "Downloading" Then
              numQueued += 1
              numDownloading += 1
            ElseIf lvi.ImageKey = "Paused" Then
              numQueued += 1
              numDownloading += 1
            End If
          Next
          If Not numQueued = mFrmDownloadManager.ListViewEx.mNumQueued Then
            mFrmDownloadManager.ListViewEx.mNumQueued = numQueued
          End If
          If Not numDownloading = mFrmDownloadManager.ListViewEx.mNumDownloading Then
            mFrmDownloadManager.ListViewEx.mNumDownloading = numDownloading
          End If
          Application.DoEvents()
          ' Tag is accessed late-bound here. A selected node whose Tag has no MediaItems
          ' collection takes the latest-items path; otherwise the order-preserving DownloadItems
          ' path is used.
          If trvPlaylists.SelectedNode.Tag.MediaItems Is Nothing Then
            'mediaitems - save latest items in playlists
            DownloadLatestItems(lvwCloudMediaItems.Items, lblCloudStatusPlaylist, lvwCloudMediaItems.Items.Count)
          Else
            'playlists need to save items sequentially because they need to preserve order
            DownloadItems(lvwCloudMediaItems.Items, lblCloudStatusPlaylist, lvwCloudMediaItems.Items.Count)
          End If

        End If
      End If

    Catch ex As Exception
      Messagebox.Show("Error downloading Cloud Playlist" + vbCrLf + vbCrLf + ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)

    Finally
      btnCloudDownloadPlaylist.Enabled = True
      ' The items button is re-enabled only while at least one item is checked.
      If lvwCloudMediaItems.CheckedItems.Count > 0 Then
        btnCloudDownloadItems.Enabled = True
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Works like the playlist handler but sends only the checked items. With nothing checked it
  ''' shows a message and returns, and the Finally re-enables both buttons.
  ''' </summary>
  Private Sub btnCloudDownloadItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloudDownloadItems.Click
    Dim numQueued As Integer
    Dim numDownloading As Integer
    Try

      btnCloudDownloadPlaylist.Enabled = False
      btnCloudDownloadItems.Enabled = False
      If lvwCloudMediaItems.CheckedItems.Count = 0 Then
        Messagebox.Show("No items were selected. Select one or more playlist items and try again.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
        Exit Sub
      End If

      numQueued = 0
      numDownloading = 0
      For Each lvi As ListViewItem In mFrmDownloadManager.ListViewEx.Items
        If lvi.ImageKey = "Finished" Then
          mFrmDownloadManager.ListViewEx.Items.Remove(lvi)
        ElseIf lvi.ImageKey = "Initializing" Then
          numQueued += 1
        ElseIf lvi.ImageKey = "Downloading" Then
          numQueued += 1
          numDownloading += 1
        ElseIf lvi.ImageKey = "Paused" Then
          numQueued += 1
          numDownloading += 1
        End If
      Next
      If Not numQueued = mFrmDownloadManager.ListViewEx.mNumQueued Then
        mFrmDownloadManager.ListViewEx.mNumQueued = numQueued
      End If
      If Not numDownloading = mFrmDownloadManager.ListViewEx.mNumDownloading Then
        mFrmDownloadManager.ListViewEx.mNumDownloading = numDownloading
      End If
      Application.DoEvents()
      If trvPlaylists.SelectedNode.Tag.MediaItems Is Nothing Then
        'mediaitems - save latest items in playlists
        DownloadLatestItems(lvwCloudMediaItems.CheckedItems, lblCloudStatusMediaItems, lvwCloudMediaItems.CheckedItems.Count)
      Else
        'playlists need to save items sequentially because they need to preserve order
        DownloadItems(lvwCloudMediaItems.CheckedItems, lblCloudStatusMediaItems, lvwCloudMediaItems.CheckedItems.Count)
      End If

    Catch ex As Exception
      Messagebox.Show("Error downloading Cloud Playlist items" + vbCrLf + vbCrLf + ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)

    Finally
      btnCloudDownloadPlaylist.Enabled = True
      btnCloudDownloadItems.Enabled = True
    End Try
  End Sub

  ''' <summary>
  ''' Hiding the manager whenever it loses activation means clicking back into the main form closes
  ''' it; the manager button reopens it.
  ''' </summary>
  Private Sub mFrmDownloadManager_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mFrmDownloadManager.Deactivate
    mFrmDownloadManager.Visible = False
  End Sub

  ''' <summary>
  ''' Climbs ParentID from the target playlist until a parent of 0, inserting each ancestor at the
  ''' front so arrPlaylists runs top-down. Example: target 40 with parent 30, whose parent is 20
  ''' with parent 0, gives [20, 30]. Each ancestor's node is then found at the current tree level,
  ''' refreshed, loaded and expanded, and the search continues in its children.
  ''' </summary>
  Private Sub LoadPlaylistInUIAndPlay(ByVal targetMediaItemID As Integer)
    Dim oPlaylist As JalnoTra.MediaPlayList = Nothing
    Dim oParentPlaylist As JalnoTra.MediaPlayList = Nothing
    Dim arrPlaylists As New ArrayList
    Try
      Me.Cursor = Cursors.WaitCursor
      'here we traverse the playlists from the downloaded mediaitemid up to the
      'top-level playlist to see if the top-level playlist is in the tree. If it
      'is in the tree, then traverse the playlists to set the parent node expanded
      'so that we can see the downloaded playlist and select the target node of the
      'downloaded playlist.
      Try
        oPlaylist = gMPLManager.GetMediaPlaylist(targetMediaItemID)
      Catch ex As Exception
        Messagebox.Show("Unable to load downloaded Playlist. Playlist may have been deleted.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
        Exit Sub
      End Try

      Dim parentID As System.Nullable(Of Integer) = oPlaylist.ParentID
      ' A ParentID of 0 marks a top-level playlist; with no parent, arrPlaylists stays empty and
      ' the target is searched among the root nodes.
      If parentID.Value <> 0 Then
        oParentPlaylist = gMPLManager.GetMediaPlaylist(oPlaylist.ParentID)
        arrPlaylists.Insert(0, oParentPlaylist)
        While Not (oParentPlaylist Is Nothing)
          parentID = oParentPlaylist.ParentID
          If parentID.Value = 0 Then
            Exit While
          Else
            oParentPlaylist = gMPLManager.GetMediaPlaylist(oParentPlaylist.ParentID)
            arrPlaylists.Insert(0, oParentPlaylist)
          End If
        End While
      End If
      'attempt to find the top-level playlist from the playlist(s) that was
      'downloaded. If found, expand the parent playlist.
      Dim nodes As TreeNodeCollection = trvPlaylists.Nodes
      Dim playlist As JalnoTra.MediaPlayList

      For Each oParentPlaylist In arrPlaylists
        For Each Node As System.Windows.Forms.TreeNode In nodes
          playlist = CType(Node.Tag, JalnoTra.MediaPlayList)
          If playlist.MediaItemID = oParentPlaylist.MediaItemID Then
            playlist.MediaItems.Refresh()
            LoadMediaPlayListsInTreeNode(Node)
            Node.Expand()
            nodes = Node.Nodes
            Exit For
          End If
        Next
      Next

      Dim oNode As System.Windows.Forms.TreeNode
      For Each oNode In nodes
        If CType(oNode.Tag, JalnoTra.MediaPlayList).MediaItemID = targetMediaItemID Then
          trvPlaylists.SelectedNode = oNode
          oNode.EnsureVisible()
          Exit For
        End If
      Next
      ' If no node matched the target, SelectedNode keeps its previous selection, and that
      ' playlist is played.
      oPlaylist = CType(trvPlaylists.SelectedNode.Tag, JalnoTra.MediaPlayList)
      PlayPlaylist(oPlaylist, mCloudDownloadedMediaItemID, Nothing, False)
    Catch ex As Exception
      Messagebox.Show("Unable to load downloaded Playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
    Finally
      Me.Cursor = Cursors.Arrow
    End Try
  End Sub

  ''' <summary>
  ''' When raised off the UI thread, the call is re-posted through Invoke with the same arguments.
  ''' On the UI thread, a zero count after queueing has ended hides the button and offers to load
  ''' the playlist; a nonzero count just refreshes the button text. Errors are swallowed.
  ''' </summary>
  Private Sub DownloadComplete(ByVal numQueued As Integer, ByVal tagObjects As Object()) Handles mFrmDownloadManager.DownloadComplete
    Dim d As DownloadCompleteDelegate
    Try
      If btnCloudDownloadManager.InvokeRequired Then
        d = New DownloadCompleteDelegate(AddressOf DownloadComplete)
        Me.Invoke(d, New Object() {numQueued, tagObjects})
      ElseIf numQueued = 0 And Not mQueueingCloudDownloads Then
        btnCloudDownloadManager.Text = ""
        btnCloudDownloadManager.Visible = False
        If Messagebox.Show("Cloud download complete." & vbNewLine & vbNewLine & "Would you like to load the downloaded Playlist?", "Cloud Download Manager", Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.DefaultButton1, Me) = Messagebox.DialogResult.Yes Then
          LoadPlaylistInUIAndPlay(mCloudDownloadedPlaylistID)
        End If
      ElseIf numQueued <> 0 Then
        btnCloudDownloadManager.Text = CStr(numQueued)
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Toggles the manager form; its Deactivate handler also hides it when focus leaves.
  ''' </summary>
  Private Sub btnCloudDownloadManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloudDownloadManager.Click
    Try
      If Not mFrmDownloadManager.Visible Then
        mFrmDownloadManager.Show()
      Else
        mFrmDownloadManager.Hide()
      End If
    Catch ex As Exception
    End Try
  End Sub
End Class
