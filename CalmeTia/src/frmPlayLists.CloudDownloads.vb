' Queues cloud media files for download and files matching Play or VideoClip entries into the
' current user's local playlist tree under the "My Playlists" child of the user's root playlist.
' Both download routines follow one flow. Each finds "My Playlists", walks or creates nested child
' playlists from a backslash-separated path, picks a destination folder from a drive's volume
' label or the cloud download path, and probes each base URL with a fixed sequence of extensions.
' It then hands the URL and the destination file to the download manager's list view and inserts,
' reorders or skips the matching playlist entry. DownloadLatestItems resolves a target playlist
' per item from its PathToRoot, while DownloadItems builds one target from the selected tree node.
' Both set the form fields mQueueingCloudDownloads, mCloudDownloadedMediaItemID and
' mCloudDownloadedPlaylistID, and IsPathInsideFolder keeps each destination file beneath the
' chosen folder.
Imports System.IO
Imports System.Security.Principal
Imports CalmeTia.MediaOrganizerService
Imports Telerik.WinControls.UI
Imports Telerik.WinControls

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase

    Implements CalmeTia.Models.ISubscriber

    ''' <summary>
    ''' Each element of colItems is cast to a ListViewItem whose Tag must be a WSMediaItem and whose
    ''' SubItems(1) text must parse as a number giving a one-based position in the target playlist;
    ''' a non-numeric position raises an exception that reaches the caller.
    ''' </summary>
    Private Sub DownloadLatestItems(colItems As IEnumerable, lblStatus As Label, itemCount As Integer)
        Try

            Dim strURL As String = ""
            Dim strDestFolder As String = ""
            Dim strDestFile As String = ""
            Dim extension As String = ".mp4"
            Me.Cursor = Cursors.WaitCursor
            ' Stays True while items are being queued and is cleared either after the last counted
            ' item is filed or in Finally, so it is False again on every exit.
            mQueueingCloudDownloads = True
            ' -1 means no entry recorded yet; only the first counted item (iItemCount 0) replaces
            ' it with the MediaItemID of the entry it created or matched.
            mCloudDownloadedMediaItemID = -1

            Dim oPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim oRootPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim bFoundPlaylistsPlaylist As Boolean = False

            Try
                lblStatus.Text = "Connecting to local Playlists..."
                lblStatus.Visible = True
                ' Lets the status label repaint before the playlist lookup runs on the UI thread.
                Application.DoEvents()
                oRootPlaylist = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
                ' oPlaylist is declared outside the loop, so after Exit For it still refers to the
                ' "My Playlists" node that every item's path walk starts from.
                For Each oPlaylist In oRootPlaylist.MediaItems
                    If oPlaylist.Name = "My Playlists" Then
                        bFoundPlaylistsPlaylist = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' Any failure while loading or scanning the root playlist aborts before anything
                ' is queued; the Return still passes through Finally, which restores the cursor
                ' and hides the label.
                RadMessageBox.Show($"Error trying to find 'My Playlists' playlist for user '{WindowsIdentity.GetCurrent.Name}'.{vbCrLf}{vbCrLf}Error Details: {ex.Message}", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End Try

            If Not bFoundPlaylistsPlaylist Then
                ' The name shown is the Windows account from WindowsIdentity, not
                ' gMPLManager.CurrentUser.
                RadMessageBox.Show($"'My Playlists' playlist could not be found for '{WindowsIdentity.GetCurrent.Name}'.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            ' The first drive whose volume label matches wins. Reading VolumeLabel throws for a
            ' drive that is not ready, so the empty Catch skips such drives instead of ending the
            ' scan.
            For Each d As DriveInfo In My.Computer.FileSystem.Drives
                Try
                    If d.VolumeLabel = "NFL MEDIA" Then
                        ' A drive root of "E:\" gives a destination folder of "E:\Media".
                        strDestFolder = IO.Path.Combine(d.Name, "Media")
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next

            ' When no drive is labelled "NFL MEDIA", files go under the cloud download path (C:\Media by default).
            If strDestFolder = "" Then
                strDestFolder = gCloudVideoDownloadPath
            End If

            Dim iItemCount As Integer = 0
            ' Keeps the "My Playlists" node so that each item's walk restarts from it at the
            ' assignment below, not from the previous item's target.
            Dim oCurPlaylist As JalnoTra.MediaPlayList = oPlaylist
            For Each item As ListViewItem In colItems
                Dim strPlaylistRelativePath As String = CType(item.Tag, WSMediaItem).PathToRoot
                oPlaylist = oCurPlaylist
                ' A path such as "Season\Week 1" splits into "Season" and "Week 1", which are
                ' matched level by level. An empty PathToRoot yields one empty name, so the walk
                ' looks for, or creates, a child playlist with an empty name.
                Dim aryPlaylists() As String = strPlaylistRelativePath.Split("\"c)
                Dim bFound As Boolean = False
                For Each strCurPlaylistName As String In aryPlaylists
                    bFound = False
                    For Each oCurItem As JalnoTra.MediaItem In oPlaylist.MediaItems
                        ' The match uses the runtime type name, so only objects whose type is
                        ' exactly JalnoTra.MediaPlayList count as playlists. Both conditions are
                        ' evaluated, because And does not short-circuit.
                        If oCurItem.GetType.ToString = "JalnoTra.MediaPlayList" And oCurItem.Name = strCurPlaylistName Then
                            oPlaylist = CType(oCurItem, JalnoTra.MediaPlayList)
                            bFound = True
                            Exit For
                        End If
                    Next
                    If Not bFound Then
                        ' oRootPlaylist is reused to hold the new level. The new playlist is added
                        ' under the current level and becomes the level searched for the next
                        ' name, so missing levels are created from the top down.
                        oRootPlaylist = New JalnoTra.MediaPlayList
                        oRootPlaylist.Name = strCurPlaylistName
                        oRootPlaylist.Description = ""
                        oRootPlaylist.InheritPermissions = True
                        oPlaylist.MediaItems.Add(oRootPlaylist)
                        oPlaylist = oRootPlaylist
                    End If
                Next

                Dim oTargetPlaylist As JalnoTra.MediaPlayList = oPlaylist
                ' Overwritten for every item, so after the loop it holds the last counted item's
                ' target playlist.
                mCloudDownloadedPlaylistID = oPlaylist.MediaItemID

                Dim oItem As WSMediaItem = CType(item.Tag, WSMediaItem)
                ' Each base URL is tried in turn with ".mp4", ".mpg", ".m2t", ".mov" and ".wmv",
                ' and the first URL UrlIsValid accepts ends the search. If none is accepted,
                ' strURL keeps the last base URL with ".wmv" and that URL is still queued. An
                ' empty collection leaves strURL as "" and extension as ".mp4".
                For Each strURL In gCloudMediaBaseURLCollection
                    extension = ".mp4"
                    strURL = $"{strURL}{oItem.RelativePath}{extension}"

                    If UrlIsValid(strURL) Then
                        Exit For
                    Else
                        extension = ".mpg"
                        ' Swaps the previously tried extension for the next one by string
                        ' replacement, turning ".mp4" into ".mpg", then ".m2t", and so on.
                        strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                        If UrlIsValid(strURL) Then
                            Exit For
                        Else

                            extension = ".m2t"
                            strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                            If UrlIsValid(strURL) Then
                                Exit For
                            Else
                                extension = ".mov"
                                strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                                If UrlIsValid(strURL) Then
                                    Exit For
                                Else
                                    extension = ".wmv"
                                    strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                                    If UrlIsValid(strURL) Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next


                ' Uses the extension from the URL probe, so the folder "E:\Media", the relative
                ' path "Game1\Play5" and ".mpg" give "E:\Media\Game1\Play5.mpg". Path.Combine
                ' returns RelativePath alone when it is rooted, which the next check catches.
                strDestFile = Path.Combine(strDestFolder, $"{CType(item.Tag, WSMediaItem).RelativePath}{extension}")
                If Not IsPathInsideFolder(strDestFolder, strDestFile) Then
                    ' An item that fails the check gets no download and no playlist entry, and
                    ' because Continue For skips the increment at the bottom, iItemCount does not
                    ' count it.
                    Continue For
                End If
                If Not Directory.Exists(IO.Path.GetDirectoryName(strDestFile)) Then
                    ' CreateDirectory also creates every missing intermediate folder.
                    Directory.CreateDirectory(IO.Path.GetDirectoryName(strDestFile))
                End If

                ' The state array carries the source WSMediaItem and the target playlist along
                ' with the download.
                mFrmDownloadManager.ListViewEx.StartDownload(strURL, strDestFile, New Object() {oItem, oPlaylist})
                ' The button caption shows how many downloads the manager reports as queued.
                btnCloudDownloadManager.Text = "" & mFrmDownloadManager.ListViewEx.mNumQueued
                ' Only for the first counted item: the manager button is shown and, if the manager
                ' window is hidden, its Click handler is raised through PerformClick.
                If iItemCount = 0 Then

                    If Not btnCloudDownloadManager.Visible Then
                        btnCloudDownloadManager.Visible = True
                        Application.DoEvents()
                    End If
                    If Not mFrmDownloadManager.Visible Then
                        btnCloudDownloadManager.PerformClick()
                    End If
                End If

                lblStatus.Text = $"Processing MediaItem #{iItemCount + 1} ..."

                Application.DoEvents()

                Dim bSkip As Boolean = False
                ' Converts the one-based position text to a zero-based index: "3" gives 2. CDbl
                ' accepts fractions and CInt rounds halves to even, so "2.5" gives 1.5 and then 2.
                Dim insertPos As Integer = CInt(CDbl(item.SubItems(1).Text) - 1)
                If oItem.MediaTypeID = JalnoTra.MediaType.Play Then
                    ' When the requested slot is past the end, no scan is done and a new play is
                    ' appended below.
                    If insertPos < oTargetPlaylist.MediaItems.Count Then
                        ' The scan covers indexes 0 through the requested slot. For example, if
                        ' the new play has PlayID 50, the slot is 4 and index 1 holds a play from
                        ' the same game with PlayID 90, insertPos becomes 1. Plays from one game
                        ' therefore go in ahead of higher PlayIDs. The PlayID comparison runs
                        ' before the duplicate test at each index.
                        For i = 0 To insertPos
                            Dim oCurItem As JalnoTra.MediaItem = oTargetPlaylist.MediaItems(i)
                            If oCurItem.GetType.ToString = "JalnoTra.Play" Then
                                Dim oCurPlay As JalnoTra.Play = CType(oCurItem, JalnoTra.Play)
                                If oCurPlay.GameKey = oItem.GameKey And oCurPlay.PlayID > oItem.PlayID Then
                                    insertPos = i
                                    Exit For
                                End If
                                ' A play with the same game, PlayID and path already at or before
                                ' the slot means nothing is added; for the first counted item, the
                                ' existing entry's ID is recorded instead.
                                If oCurPlay.GameKey = oItem.GameKey And oCurPlay.PlayID = oItem.PlayID And oCurPlay.RelativePath = oItem.RelativePath Then
                                    bSkip = True
                                    If iItemCount = 0 Then
                                        mCloudDownloadedMediaItemID = oCurPlay.MediaItemID
                                    End If
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If Not bSkip Then
                        Dim oPlay As New JalnoTra.Play
                        ' Only these fields are copied from the cloud item. The league comes from
                        ' GetLeague using the cloud item's league name.
                        oPlay.League = GetLeague(oItem.League.LeagueName)
                        oPlay.GameKey = oItem.GameKey
                        oPlay.PlayID = oItem.PlayID
                        oPlay.Name = oItem.Name
                        oPlay.Description = oItem.Description
                        oPlay.VideoSource = oItem.VideoSource
                        oPlay.MarkIn = oItem.MarkIn
                        oPlay.MarkOut = oItem.MarkOut
                        oPlay.RelativePath = oItem.RelativePath
                        ' Inserting before the entry at insertPos makes the new play take that
                        ' index, so with five entries and insertPos 2 it becomes index 2. Any
                        ' insertPos at or past the count appends.
                        If insertPos < oTargetPlaylist.MediaItems.Count Then
                            oTargetPlaylist.MediaItems.Insert(oPlay, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            oTargetPlaylist.MediaItems.Add(oPlay)
                        End If
                        ' Each cloud annotation is copied by name and value into a new
                        ' UserAnnotation on the play.
                        For Each anno As WSUserAnnotation In oItem.UserAnnotations.Annotations
                            Dim oUserAnnotation As New JalnoTra.UserAnnotation
                            oUserAnnotation.AnnotationName = anno.AnnotationName
                            oUserAnnotation.Value = anno.AnnotationValue
                            oPlay.UserAnnotations.Annotations.ContainsKey(0)
                            oPlay.UserAnnotations.Add(oUserAnnotation)
                        Next
                        If iItemCount = 0 Then
                            ' Read after insertion, so the recorded ID is the one the entry holds
                            ' once it is in the playlist.
                            mCloudDownloadedMediaItemID = oPlay.MediaItemID
                        End If
                    End If
                ElseIf oItem.MediaTypeID = JalnoTra.MediaType.VideoClip Then
                    ' Unlike plays, clips are matched across the whole playlist by path, MarkIn
                    ' and MarkOut, with no limit set by the requested slot.
                    For i = 0 To oTargetPlaylist.MediaItems.Count - 1
                        Dim oCurItem As JalnoTra.MediaItem = oTargetPlaylist.MediaItems(i)
                        If oCurItem.GetType.ToString = "JalnoTra.VideoClip" Then
                            Dim oCurVC As JalnoTra.VideoClip = CType(oCurItem, JalnoTra.VideoClip)
                            If oCurVC.RelativePath = oItem.RelativePath And oCurVC.MarkIn = oItem.MarkIn And oCurVC.MarkOut = oItem.MarkOut Then
                                ' A match at index i stays put when insertPos equals i + 1.
                                ' Otherwise it is moved before the entry at insertPos, as long as
                                ' that index exists. For example, a match at index 4 with
                                ' insertPos 1 moves ahead of the entry at index 1.
                                If insertPos <> i + 1 Then
                                    If insertPos < oTargetPlaylist.MediaItems.Count Then
                                        oTargetPlaylist.MoveHere(oCurItem, oTargetPlaylist, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                                    End If
                                End If
                                ' A matched clip is never duplicated, whether or not it was moved.
                                bSkip = True
                                If iItemCount = 0 Then
                                    mCloudDownloadedMediaItemID = oCurVC.MediaItemID
                                End If
                                Exit For
                            End If
                        End If
                    Next
                    If Not bSkip Then
                        ' A new clip uses the same insert-or-append rule as a new play, but
                        ' carries no game, play or league fields.
                        Dim oNFLMediaVideoClip As New JalnoTra.VideoClip
                        oNFLMediaVideoClip.Name = oItem.Name
                        oNFLMediaVideoClip.Description = oItem.Description
                        oNFLMediaVideoClip.MarkIn = oItem.MarkIn
                        oNFLMediaVideoClip.MarkOut = oItem.MarkOut
                        oNFLMediaVideoClip.RelativePath = oItem.RelativePath
                        If insertPos < oTargetPlaylist.MediaItems.Count Then
                            oTargetPlaylist.MediaItems.Insert(oNFLMediaVideoClip, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            oTargetPlaylist.MediaItems.Add(oNFLMediaVideoClip)
                        End If
                        ' Annotations are copied the same way as for plays.
                        For Each anno As WSUserAnnotation In oItem.UserAnnotations.Annotations
                            Dim oUserAnnotation As New JalnoTra.UserAnnotation
                            oUserAnnotation.AnnotationName = anno.AnnotationName
                            oUserAnnotation.Value = anno.AnnotationValue
                            oNFLMediaVideoClip.UserAnnotations.Annotations.ContainsKey(0)
                            oNFLMediaVideoClip.UserAnnotations.Add(oUserAnnotation)
                        Next
                        If iItemCount = 0 Then
                            mCloudDownloadedMediaItemID = oNFLMediaVideoClip.MediaItemID
                        End If
                    End If
                End If

                ' itemCount comes from the caller, while iItemCount counts only items that passed
                ' the path check. This fires once the last item is filed only when the two agree;
                ' otherwise the flag is cleared in Finally.
                If iItemCount = itemCount - 1 Then
                    mQueueingCloudDownloads = False
                    ' When the manager reports an empty queue as the last counted item is filed,
                    ' DownloadComplete is called here with 0 and Nothing, so the completion step
                    ' runs in that case as well.
                    If mFrmDownloadManager.ListViewEx.mNumQueued = 0 Then
                        DownloadComplete(0, Nothing)
                    End If
                End If

                ' Advances only for items that passed the path check, so it numbers the status
                ' text and picks out the "first" item for the ID and manager-window logic.
                iItemCount += 1
            Next

            ' Cleared only after the loop finishes; Finally hides the label on every exit.
            lblStatus.Text = ""

        Catch ex As Exception
            ' The exception is rethrown to the caller after Finally restores the form state.
            Throw ex
        Finally
            ' Runs on every exit, including the early Returns for a missing "My Playlists" node.
            mQueueingCloudDownloads = False
            lblStatus.Visible = False
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as DownloadLatestItems, except that one target playlist, built from
    ''' the selected tree node's path under oNodeCloudRoot, receives every item. That playlist is
    ''' resolved or created before the drive scan and the loop.
    ''' </summary>
    Private Sub DownloadItems(colItems As IEnumerable, lblStatus As Label, itemCount As Integer)
        Try

            Dim strURL As String = ""
            Dim strDestFolder As String = ""
            Dim strDestFile As String = ""
            Dim extension As String = ".mp4"
            Me.Cursor = Cursors.WaitCursor
            mQueueingCloudDownloads = True
            mCloudDownloadedMediaItemID = -1

            ' trvPlayLists must have a selected node lying under oNodeCloudRoot; its text becomes
            ' the innermost playlist name.
            Dim strPlaylist As String = trvPlayLists.SelectedNode.Text
            Dim oNode As RadTreeNode = trvPlayLists.SelectedNode
            ' The walk starts at the parent and prepends each ancestor's text until it reaches
            ' oNodeCloudRoot, whose own text is left out. A node "Week 1" under "Season" under the
            ' root gives "Season\Week 1"; a direct child of the root gives just its own text.
            If oNode.Parent IsNot Nothing Then oNode = oNode.Parent
            While Not oNode.Equals(oNodeCloudRoot)
                strPlaylist = $"{oNode.Text}\{strPlaylist}"
                If oNode.Parent IsNot Nothing Then oNode = oNode.Parent
            End While

            Dim oPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim oRootPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim bFoundPlaylistsPlaylist As Boolean = False

            Try
                lblStatus.Text = "Connecting to local Playlists..."
                lblStatus.Visible = True
                Application.DoEvents()
                oRootPlaylist = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
                ' As in DownloadLatestItems, oPlaylist keeps the "My Playlists" node after Exit
                ' For, and the path walk below starts from it.
                For Each oPlaylist In oRootPlaylist.MediaItems
                    If oPlaylist.Name = "My Playlists" Then
                        bFoundPlaylistsPlaylist = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                RadMessageBox.Show($"Error trying to find 'My Playlists' playlist for user '{WindowsIdentity.GetCurrent.Name}'.{vbCrLf}{vbCrLf}Error Details: {ex.Message}", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End Try

            If Not bFoundPlaylistsPlaylist Then
                RadMessageBox.Show($"'My Playlists' playlist could not be found for '{WindowsIdentity.GetCurrent.Name}'.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            ' The levels are matched or created from the top down, and the status label numbers
            ' each level starting at 1.
            Dim aryPlaylists() As String = strPlaylist.Split("\"c)
            Dim bFound As Boolean = False
            Dim strCurPlaylist As String
            Dim iLevel As Integer = 1
            For Each strCurPlaylist In aryPlaylists
                lblStatus.Text = $"Creating Playlist #{iLevel} ..."
                Application.DoEvents()
                bFound = False
                For Each oCurItem As JalnoTra.MediaItem In oPlaylist.MediaItems
                    If oCurItem.GetType.ToString = "JalnoTra.MediaPlayList" And oCurItem.Name = strCurPlaylist Then
                        oPlaylist = CType(oCurItem, JalnoTra.MediaPlayList)
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    ' The new level is added under the current playlist and becomes the place to
                    ' search for the next name.
                    oRootPlaylist = New JalnoTra.MediaPlayList
                    oRootPlaylist.Name = strCurPlaylist
                    oRootPlaylist.Description = ""
                    oRootPlaylist.InheritPermissions = True
                    oPlaylist.MediaItems.Add(oRootPlaylist)
                    oPlaylist = oRootPlaylist
                End If
                iLevel += 1
            Next

            ' Set once here, because every item shares this target.
            mCloudDownloadedPlaylistID = oPlaylist.MediaItemID

            ' Same drive-label choice as in DownloadLatestItems: the first ready drive with the
            ' label wins, and drives that throw are skipped.
            For Each d As DriveInfo In My.Computer.FileSystem.Drives
                Try
                    If d.VolumeLabel = "NFL MEDIA" Then
                        strDestFolder = IO.Path.Combine(d.Name, "Media")
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next

            If strDestFolder = "" Then
                strDestFolder = gCloudVideoDownloadPath
            End If

            Dim iItemCount As Integer = 0
            ' Every item goes into this single playlist, so the per-item position text is read
            ' against one shared list that grows as items are inserted.
            Dim oTargetPlaylist As JalnoTra.MediaPlayList = oPlaylist
            For Each item As ListViewItem In colItems
                Dim oItem As WSMediaItem = CType(item.Tag, WSMediaItem)
                ' Same extension probe as in DownloadLatestItems; the last tried URL and extension
                ' are used even when no URL is accepted.
                For Each strURL In gCloudMediaBaseURLCollection
                    extension = ".mp4"
                    strURL = $"{strURL}{oItem.RelativePath}{extension}"

                    If UrlIsValid(strURL) Then
                        Exit For
                    Else
                        extension = ".mpg"
                        strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                        If UrlIsValid(strURL) Then
                            Exit For
                        Else
                            extension = ".m2t"
                            strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                            If UrlIsValid(strURL) Then
                                Exit For
                            Else
                                extension = ".mov"
                                strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                                If UrlIsValid(strURL) Then
                                    Exit For
                                Else
                                    extension = ".wmv"
                                    strURL = strURL.Replace(Path.GetExtension(strURL), extension)
                                    If UrlIsValid(strURL) Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                strDestFile = Path.Combine(strDestFolder, $"{CType(item.Tag, WSMediaItem).RelativePath}{extension}")
                ' A skipped item is neither downloaded nor filed, and it is not counted in
                ' iItemCount.
                If Not IsPathInsideFolder(strDestFolder, strDestFile) Then
                    Continue For
                End If
                If Not Directory.Exists(IO.Path.GetDirectoryName(strDestFile)) Then
                    Directory.CreateDirectory(IO.Path.GetDirectoryName(strDestFile))
                End If

                ' oPlaylist and oTargetPlaylist refer to the same playlist here, so the download
                ' carries the shared target.
                mFrmDownloadManager.ListViewEx.StartDownload(strURL, strDestFile, New Object() {oItem, oPlaylist})
                btnCloudDownloadManager.Text = "" & mFrmDownloadManager.ListViewEx.mNumQueued
                If iItemCount = 0 Then

                    If Not btnCloudDownloadManager.Visible Then
                        btnCloudDownloadManager.Visible = True
                        Application.DoEvents()
                    End If
                    If Not mFrmDownloadManager.Visible Then
                        btnCloudDownloadManager.PerformClick()
                    End If
                End If

                lblStatus.Text = $"Processing MediaItem #{iItemCount + 1} ..."

                Application.DoEvents()

                Dim bSkip As Boolean = False
                ' Same one-based to zero-based conversion as in DownloadLatestItems, so "1" means
                ' insert at index 0.
                Dim insertPos As Integer = CInt(CDbl(item.SubItems(1).Text) - 1)
                If oItem.MediaTypeID = JalnoTra.MediaType.Play Then
                    If insertPos < oTargetPlaylist.MediaItems.Count Then
                        ' The same PlayID ordering and duplicate rules apply, limited to indexes 0
                        ' through the requested slot.
                        For i = 0 To insertPos
                            Dim oCurItem As JalnoTra.MediaItem = oTargetPlaylist.MediaItems(i)
                            If oCurItem.GetType.ToString = "JalnoTra.Play" Then
                                Dim oCurPlay As JalnoTra.Play = CType(oCurItem, JalnoTra.Play)
                                If oCurPlay.GameKey = oItem.GameKey And oCurPlay.PlayID > oItem.PlayID Then
                                    insertPos = i
                                    Exit For
                                End If
                                If oCurPlay.GameKey = oItem.GameKey And oCurPlay.PlayID = oItem.PlayID And oCurPlay.RelativePath = oItem.RelativePath Then
                                    bSkip = True
                                    If iItemCount = 0 Then
                                        mCloudDownloadedMediaItemID = oCurPlay.MediaItemID
                                    End If
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If Not bSkip Then
                        Dim oPlay As New JalnoTra.Play
                        oPlay.League = GetLeague(oItem.League.LeagueName)
                        oPlay.GameKey = oItem.GameKey
                        oPlay.PlayID = oItem.PlayID
                        oPlay.Name = oItem.Name
                        oPlay.Description = oItem.Description
                        oPlay.VideoSource = oItem.VideoSource
                        oPlay.MarkIn = oItem.MarkIn
                        oPlay.MarkOut = oItem.MarkOut
                        oPlay.RelativePath = oItem.RelativePath
                        If insertPos < oTargetPlaylist.MediaItems.Count Then
                            oTargetPlaylist.MediaItems.Insert(oPlay, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            oTargetPlaylist.MediaItems.Add(oPlay)
                        End If
                        For Each anno As WSUserAnnotation In oItem.UserAnnotations.Annotations
                            Dim oUserAnnotation As New JalnoTra.UserAnnotation
                            oUserAnnotation.AnnotationName = anno.AnnotationName
                            oUserAnnotation.Value = anno.AnnotationValue
                            oPlay.UserAnnotations.Annotations.ContainsKey(0)
                            oPlay.UserAnnotations.Add(oUserAnnotation)
                        Next
                        If iItemCount = 0 Then
                            mCloudDownloadedMediaItemID = oPlay.MediaItemID
                        End If
                    End If
                ElseIf oItem.MediaTypeID = JalnoTra.MediaType.VideoClip Then
                    For i = 0 To oTargetPlaylist.MediaItems.Count - 1
                        Dim oCurItem As JalnoTra.MediaItem = oTargetPlaylist.MediaItems(i)
                        If oCurItem.GetType.ToString = "JalnoTra.VideoClip" Then
                            Dim oCurVC As JalnoTra.VideoClip = CType(oCurItem, JalnoTra.VideoClip)
                            If oCurVC.RelativePath = oItem.RelativePath And oCurVC.MarkIn = oItem.MarkIn And oCurVC.MarkOut = oItem.MarkOut Then
                                ' Same move rule for an existing clip: it stays put when insertPos
                                ' equals its index plus one and otherwise moves before the entry
                                ' at insertPos if that index exists.
                                If insertPos <> i + 1 Then
                                    If insertPos < oTargetPlaylist.MediaItems.Count Then
                                        oTargetPlaylist.MoveHere(oCurItem, oTargetPlaylist, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                                    End If
                                End If
                                bSkip = True
                                If iItemCount = 0 Then
                                    mCloudDownloadedMediaItemID = oCurVC.MediaItemID
                                End If
                                Exit For
                            End If
                        End If
                    Next
                    If Not bSkip Then
                        Dim oNFLMediaVideoClip As New JalnoTra.VideoClip
                        oNFLMediaVideoClip.Name = oItem.Name
                        oNFLMediaVideoClip.Description = oItem.Description
                        oNFLMediaVideoClip.MarkIn = oItem.MarkIn
                        oNFLMediaVideoClip.MarkOut = oItem.MarkOut
                        oNFLMediaVideoClip.RelativePath = oItem.RelativePath
                        If insertPos < oTargetPlaylist.MediaItems.Count Then
                            oTargetPlaylist.MediaItems.Insert(oNFLMediaVideoClip, oTargetPlaylist.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            oTargetPlaylist.MediaItems.Add(oNFLMediaVideoClip)
                        End If
                        For Each anno As WSUserAnnotation In oItem.UserAnnotations.Annotations
                            Dim oUserAnnotation As New JalnoTra.UserAnnotation
                            oUserAnnotation.AnnotationName = anno.AnnotationName
                            oUserAnnotation.Value = anno.AnnotationValue
                            oNFLMediaVideoClip.UserAnnotations.Annotations.ContainsKey(0)
                            oNFLMediaVideoClip.UserAnnotations.Add(oUserAnnotation)
                        Next
                        If iItemCount = 0 Then
                            mCloudDownloadedMediaItemID = oNFLMediaVideoClip.MediaItemID
                        End If
                    End If
                End If

                ' Cleared once the last item is filed, only when itemCount matches the number of
                ' items that passed the path check.
                If iItemCount = itemCount - 1 Then
                    mQueueingCloudDownloads = False
                    ' Reached only on the last counted item, and only when the caller's itemCount
                    ' matches the number of items that passed the path check.
                    If mFrmDownloadManager.ListViewEx.mNumQueued = 0 Then
                        DownloadComplete(0, Nothing)
                    End If
                End If

                iItemCount += 1
            Next

            lblStatus.Text = ""

        Catch ex As Exception
            Throw ex
        Finally
            ' Restores the flag, label and cursor on every exit, including the early Returns.
            mQueueingCloudDownloads = False
            lblStatus.Visible = False
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Both paths go through GetFullPath, so ".." segments and relative parts are resolved before
    ''' comparing. For example, the folder "E:\Media" and the file "E:\Media\..\x.mp4" resolve to
    ''' "E:\Media\" and "E:\x.mp4", and the check fails.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(folder As String, filePath As String) As Boolean
        Dim strBase As String = Path.GetFullPath(folder)
        ' The trailing separator stops a sibling folder from passing as a prefix:
        ' "E:\Media2\a.mp4" does not start with "E:\Media\".
        If Not strBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            strBase &= Path.DirectorySeparatorChar
        End If
        ' The prefix test ignores case, so "e:\media\A.mp4" counts as inside "E:\Media".
        Return Path.GetFullPath(filePath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
