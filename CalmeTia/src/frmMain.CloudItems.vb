' Runs several parts of the main form's behaviour. In attendee mode, a one-shot 1-second timer
' checks whether the mode took hold. For the microphone, recorded audio is pushed into audioFifo
' by DataArrived and pulled back out for playback by Filler, while level samples pass through
' audioLevels under a mutex. On close, the form shuts its services down in a fixed order. Selected
' cloud items are queued for download and mirrored into the user's "My Playlists" tree as Play or
' VideoClip entries. Published messages are routed to the status bar and key handlers, and search
' and panel-drag events are passed to helper methods.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Threading
Imports Newtonsoft.Json
Imports CalroMex
Imports CalmeTia.Common
Imports CalmeTia.MediaOrganizerService
Imports CalmeTia.Models
Imports CalmeTia.LorleNia
Imports CalmeTia.UserControls
Imports NLog
Imports Telerik.WinControls.UI

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ISubscriber
#Region "Global Vars"

    ''' <summary>
    ''' Download manager whose ListViewEx receives every queued cloud file, with a two-element state
    ''' array of the WSMediaItem and its destination playlist; it must be assigned before
    ''' DownloadLatestItems runs.
    ''' </summary>
    Private WithEvents mFrmDownloadManager As frmCloudDownloadManager

    ' Used to store MediaItemIDs when downloaded from Lucene Search

    Private WithEvents mCloudWorker As BackgroundWorker

    Private WithEvents mCloudPing As System.Windows.Forms.Timer
#End Region
#Region "Public Methods"

    ''' <summary>
    ''' Can be raised from any thread. Off the UI thread it re-invokes itself through Invoke, so the
    ''' timer is always started on the UI thread, and any exception is swallowed.
    ''' </summary>
    Private Sub StartAttendeeTimer() Handles presentationMode.startAttendeeTimer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(Sub() StartAttendeeTimer())
            Else
                ' The wait cursor stays until the first tick resets it, about one second later.
                Me.Cursor = Cursors.WaitCursor
                timerAttendee.Interval = 1000
                timerAttendee.Start()
            End If

        Catch ex As Exception
            'Do nothing with exceptions at this level 
        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer on its first tick, so each StartAttendeeTimer call results in exactly one
    ''' check of whether attendee mode became active.
    ''' </summary>
    Private Sub timerAttendee_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerAttendee.Tick
        Me.Cursor = Cursors.Arrow
        Me.timerAttendee.Stop()
        If presentationMode.IsAttendee Then
            Me.rmnuTelestration.Enabled = False
            'The timerAttendee will only start when Attendee Mode is started by the user clicking Attendee Mode from the Broadcast menu
            'If the PresentationModel is successfully in Attendee Mode, the Telestration menu item needs to be disabled This is also done 
            'to false if the frmRoster is closed with Attendee Mode on. This code overrides any true enabled settings done by intervening workflows.
        Else
            'The Timer has fired and the attendee is NOT in Attendee Mode. This means that communication with the Presenter has broken down
            'For whatever reason. The Attendee will be forced through the ExitAttendeeMode workflow.
            presentationMode.ExitAttendeeMode(presenterIPAddress)
            ' Attendee mode has just been left, so telestration is offered again.
            Me.rmnuTelestration.Enabled = True
            RadMessageBox.Show("Unable to communicate with Presenter. Exiting Attendee Mode.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Me.ucStatusBar.Status = ""
            ' Resets the status bar to RGB 26,26,26; the nested CType calls only turn each 26 into
            ' an Integer.
            Me.ucStatusBar.StatusBackColor = Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        End If
    End Sub

    ''' <summary>
    ''' Stops the level timer first so its tick stops draining levels during teardown. Each device
    ''' field is set to Nothing in a Finally, so it is cleared even when Dispose throws and a later
    ''' call skips it. Flushing the FIFO drops any audio that was recorded but not played. Can be
    ''' called when nothing is running.
    ''' </summary>
    Private Sub StopListenToMicrophone()
        Try
            timerListenToMicrophone.Enabled = False
            If Not audioPlayer Is Nothing Then
                Try
                    audioPlayer.Dispose()
                Finally
                    audioPlayer = Nothing
                End Try
            End If
            If Not audioRecorder Is Nothing Then
                Try
                    audioRecorder.Dispose()
                Finally
                    audioRecorder = Nothing
                End Try
            End If
            audioFifo.Flush()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Calls Stop first, so calling Start twice doesn't leave the earlier player and recorder open.
    ''' If any setup step fails, the partly built devices are torn down before the exception is
    ''' rethrown to the caller.
    ''' </summary>
    Private Sub StartListenToMicrophone()
        Try
            StopListenToMicrophone()
            Try
                Dim format As New WaveLib.WaveFormat(sampleRate, bitsPerSample, channels)
                ' Player and recorder share one WaveFormat and the same buffer arguments, so the
                ' bytes that DataArrived writes can be read back unchanged by Filler.
                audioPlayer = New WaveLib.WaveOutPlayer(-1, format, 4096, 3, AddressOf Filler)
                audioRecorder = New WaveLib.WaveInRecorder(-1, format, 4096, 3, AddressOf DataArrived)
                timerListenToMicrophone.Enabled = True
                ' The mutex is needed because Filler can add levels from the playback callback
                ' while the list is being cleared.
                mutex.WaitOne()
                audioLevels.Clear()
                mutex.ReleaseMutex()
            Catch
                StopListenToMicrophone()
                Throw
            End Try

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Playback callback that must fill exactly size bytes at data. The managed buffer only grows,
    ''' never shrinks. A full block is read only when the FIFO holds at least size bytes; otherwise
    ''' silence is played, so recorded audio builds up until a whole block is ready.
    ''' </summary>
    Private Sub Filler(ByVal data As IntPtr, ByVal size As Integer)
        Try
            If audioPlayBuffer Is Nothing OrElse audioPlayBuffer.Length < size Then
                audioPlayBuffer = New Byte((size) - 1) {}
            End If
            If audioFifo.Length >= size Then
                audioFifo.Read(audioPlayBuffer, 0, size)
            Else
                ' Zeroing the buffer gives a silent block instead of stale audio from the previous
                ' call.
                Array.Clear(audioPlayBuffer, 0, audioPlayBuffer.Length)
            End If
            System.Runtime.InteropServices.Marshal.Copy(audioPlayBuffer, 0, data, size)
            ' Only every third call samples a level: calls 3, 6, 9 and so on. The level is the
            ' first two bytes read as an Int16; on a little-endian machine, bytes 16 and 0 give
            ' 16.
            fillerUpdateCounter += 1
            If fillerUpdateCounter Mod 3 = 0 Then
                Dim level As Integer = BitConverter.ToInt16(audioPlayBuffer, 0)
                mutex.WaitOne()
                audioLevels.Add(level)
                mutex.ReleaseMutex()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recording callback that copies the unmanaged block into a reusable managed buffer, grown
    ''' only when too small, and appends it to the FIFO for Filler to consume. Errors are dropped so
    ''' nothing reaches the audio callback.
    ''' </summary>
    Private Sub DataArrived(ByVal data As IntPtr, ByVal size As Integer)
        Try
            If audioRecBuffer Is Nothing OrElse audioRecBuffer.Length < size Then
                audioRecBuffer = New Byte((size) - 1) {}
            End If
            System.Runtime.InteropServices.Marshal.Copy(data, audioRecBuffer, 0, size)
            audioFifo.Write(audioRecBuffer, 0, size)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes at most one level per tick, oldest first, as an absolute value; -1 means none was
    ''' waiting. Reading and removing both happen inside the mutex so Filler can't add between them.
    ''' </summary>
    Private Sub timerListenToMicrophone_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerListenToMicrophone.Tick
        Try
            Dim level As Integer = -1
            mutex.WaitOne()
            If audioLevels.Count > 0 Then
                level = Math.Abs(audioLevels(0))
                audioLevels.RemoveAt(0)
            End If
            mutex.ReleaseMutex()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Detaches all four handlers that tie rosterForm to this form and ucPlaySelector before
    ''' disposing it, so the PlayChanged event stops calling into the disposed roster. RemoveHandler
    ''' with a new delegate matches on the same target and method.
    ''' </summary>
    Private Sub RosterFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Try
            RemoveHandler rosterForm.FormClosed, New FormClosedEventHandler(AddressOf RosterFormClosed)
            RemoveHandler ucPlaySelector.PlayChanged, New EventHandler(Of PlayChangedEventArgs)(AddressOf rosterForm.Play_SelectedIndexChanged)
            RemoveHandler rosterForm.KeyDown, New KeyEventHandler(AddressOf frmMain_KeyDown)
            RemoveHandler rosterForm.KeyUp, New KeyEventHandler(AddressOf frmMain_KeyUp)
            rosterForm.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shutdown order: leave attendee mode, telling the presenter's address; clear presenter mode;
    ''' flag the presentation and telestration forms to shut down; abort the video search; stop the
    ''' microphone only in the TrainingVideo state; stop the HTTP listener; end the cloud
    ''' connection; kill the download service; close the splash screen. Any exception ends the
    ''' process at once.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Shut down telestration if true
            If presentationMode.IsAttendee = True Then
                presentationMode.ExitAttendeeMode(presenterIPAddress)
                Me.rmnuTelestration.Enabled = True
            End If

            If presentationMode.IsPresenter = True Then
                presentationMode.IsPresenter = False ' Shut down telestration if true
            End If

            If Not Me.presentationForm Is Nothing Then Me.presentationForm.ShutDown = True

            If Not Me.telestrationToolsForm Is Nothing Then Me.telestrationToolsForm.ShutDown = True

            AbortFindVideo()

            'stop recording and playing microphone
            If gAppState = eAppState.TrainingVideo Then StopListenToMicrophone()

            'stop HTTP listener 
            gHTTPListener.StopListener()

            EndCloudConnection()

            CloudDownloadService.CloudDownloadServiceAPI.KillService()

            If Not SplashScreen Is Nothing Then
                SplashScreen.Close()
            End If

        Catch ex As Exception
            End
        End Try

    End Sub

#End Region

#Region "Cloud Functionality"

    ''' <summary>
    ''' colItems holds ListViewItems whose Tag is a WSMediaItem and whose second sub-item holds a
    ''' 1-based position. itemCount lets the last item clear mQueueingCloudDownloads. For each item,
    ''' the method finds or creates the folder path under "My Playlists", probes the cloud URLs,
    ''' queues the download, and then adds or repositions the matching Play or VideoClip in the leaf
    ''' playlist.
    ''' </summary>
    Private Sub DownloadLatestItems(colItems As IEnumerable, lblStatus As Label, itemCount As Integer)
        Try
            Dim vSourcePath As String = ""
            Dim vDestPath As String = ""
            Dim vFinalDestPath As String = ""
            Dim extension As String = ".mp4"
            Me.Cursor = Cursors.WaitCursor

            ' Stays True while items are being queued; cleared just before the last item is
            ' queued, and again in Finally.
            mQueueingCloudDownloads = True

            ' -1 means no item id yet; only the first item (itemNumber 0) sets it.
            mCloudDownloadedMediaItemID = -1
            Dim userPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim userRoot As JalnoTra.MediaPlayList = Nothing
            Dim myPlaylistsLoaded As Boolean = False

            ' Get the root node for the user
            Try
                lblStatus.Text = "Connecting to local Playlists..."
                lblStatus.Visible = True
                ' DoEvents lets the label repaint before the playlist lookup blocks the UI thread.
                Application.DoEvents()
                userRoot = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)

                ' The loop variable is userPlaylist itself, so after Exit For it still holds the
                ' "My Playlists" node used as the parent for every item below.
                For Each userPlaylist In userRoot.MediaItems
                    If userPlaylist.Name = "My Playlists" Then
                        myPlaylistsLoaded = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' Error loading playlists
                RadMessageBox.Show("Error trying to find 'My Playlists' playlist for user '" & System.Security.Principal.WindowsIdentity.GetCurrent.Name & "'." &
                                   vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End Try
            If Not myPlaylistsLoaded Then
                RadMessageBox.Show("'My Playlists' playlist could not be found for '" & System.Security.Principal.WindowsIdentity.GetCurrent.Name & "'.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            Else
                ' If we get here, we successfully loaded the 'My Playlists' parent and can safely use userPlaylist
            End If


            ' Try to find the Media Folder path to save to.
            ' Check the list of drives, looking for one named "SYRITRA MEDIA"
            For Each d In My.Computer.FileSystem.Drives
                Try
                    ' Reading VolumeLabel can throw for a drive that is not ready, so each drive
                    ' is tried on its own and failures are skipped.
                    If d.VolumeLabel = "SYRITRA MEDIA" Then
                        ' A drive named "E:\" gives "E:\Media".
                        vDestPath = Path.Combine(d.Name, "Media")
                        Exit For
                    End If
                Catch ex As Exception
                    ' Couldn't read variable causing exception, ignoring 
                End Try
            Next
            ' With no drive labelled "SYRITRA MEDIA", files go under C:\Media\.
            If vDestPath = "" Then vDestPath = "C:\Media\" ' Default Destination if not found -- C Drive.

            Dim itemNumber As Integer = 0
            Dim parentPlaylist As JalnoTra.MediaPlayList = userPlaylist
            For Each item As ListViewItem In colItems

                ' PathToRoot is split on backslashes and walked one level at a time. For example,
                ' "Games\Week1\Offense" finds or creates Games, then Week1 inside it, then Offense
                ' inside that, starting again from "My Playlists" for each item.
                Dim PathToRoot As String = CType(item.Tag, WSMediaItem).PathToRoot

                ' Initialize userPlaylist to top level playlist of user
                userPlaylist = parentPlaylist

                ' Go through each playlist in the tree walk, being sure each folder/playlist is created below at the appropriate location
                Dim fileFound As Boolean = False
                Dim PlaylistDepth As Integer = 1
                For Each playListPath In PathToRoot.Split("\")
                    fileFound = False
                    For Each currentItem As JalnoTra.MediaItem In userPlaylist.MediaItems
                        ' Only children whose runtime type name is exactly JalnoTra.MediaPlayList
                        ' and whose name matches count as the folder; clips and plays with the
                        ' same name are ignored.
                        If currentItem.GetType().ToString = "JalnoTra.MediaPlayList" And currentItem.Name = playListPath Then
                            userPlaylist = currentItem
                            fileFound = True
                            Exit For
                        End If
                    Next
                    If fileFound = False Then
                        ' Create a blank playlist
                        Dim newPlaylist = New JalnoTra.MediaPlayList()
                        newPlaylist.Name = playListPath
                        newPlaylist.Description = ""

                        'take care of playlist permissions
                        newPlaylist.InheritPermissions = True

                        ' Add to user playlist
                        userPlaylist.MediaItems.Add(newPlaylist)
                        ' Descends into the new playlist, so later path segments are created
                        ' beneath it.
                        userPlaylist = newPlaylist
                    End If
                    PlaylistDepth += 1
                Next

                Dim userPlaylistFinal = userPlaylist
                ' Overwritten for each item, so after the loop it holds the leaf playlist of the
                ' last item.
                mCloudDownloadedPlaylistID = userPlaylist.MediaItemID

                Dim objDcfMedia As WSMediaItem = CType(item.Tag, WSMediaItem)

                ' Try various types until we find an appropriate file and set the destination file to it
                For Each baseURL As String In gCloudMediaBaseURLCollection
                    extension = ".mp4" ' This is the cloud extension, and different for each file as we look
                    vSourcePath = baseURL & objDcfMedia.RelativePath & extension
                    If UrlIsValid(vSourcePath) = True Then Exit For
                    extension = ".mpg"
                    ' Replace swaps every occurrence of the current extension text, turning
                    ' ".../clip.mp4" into ".../clip.mpg".
                    vSourcePath = vSourcePath.Replace(Path.GetExtension(vSourcePath), extension)
                    If UrlIsValid(vSourcePath) = True Then Exit For
                    extension = ".m2t"
                    vSourcePath = vSourcePath.Replace(Path.GetExtension(vSourcePath), extension)
                    If UrlIsValid(vSourcePath) = True Then Exit For
                    extension = ".mov"
                    vSourcePath = vSourcePath.Replace(Path.GetExtension(vSourcePath), extension)
                    If UrlIsValid(vSourcePath) = True Then Exit For
                    extension = ".wmv"
                    vSourcePath = vSourcePath.Replace(Path.GetExtension(vSourcePath), extension)
                    If UrlIsValid(vSourcePath) = True Then Exit For
                Next


                ' The local file keeps the cloud relative path plus the extension that was found;
                ' RelativePath "Team\clip01" with ".mov" becomes "<dest>\Team\clip01.mov".
                vFinalDestPath = Path.Combine(vDestPath, (CType(item.Tag, WSMediaItem).RelativePath & extension))

                ' Rejects relative paths that resolve outside the media folder, through ".." or a
                ' rooted path. The throw leaves the items queued so far in place, and Finally
                ' still resets the form state.
                If Not IsPathUnderFolder(vDestPath, vFinalDestPath) Then
                    Throw New InvalidOperationException("Media item path '" & CType(item.Tag, WSMediaItem).RelativePath & "' is outside the media folder.")
                End If

                If Not Directory.Exists(Path.GetDirectoryName(vFinalDestPath)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(vFinalDestPath))
                End If

                ' itemNumber is 0-based, so the item with itemNumber itemCount - 1 is the last
                ' one.
                If (itemNumber = itemCount - 1) Then
                    mQueueingCloudDownloads = False
                End If


                'adding media item to download list
                mFrmDownloadManager.ListViewEx.StartDownload(vSourcePath, vFinalDestPath, New Object() {objDcfMedia, userPlaylistFinal})

                ' Update Loading Form
                lblStatus.Text = "Processing MediaItem #" & itemNumber + 1 & " ..."

                ' Must do events so window gets updated.
                Application.DoEvents()

                ' Create the database MediaItem 
                Dim playFound As Boolean = False
                ' Turns the 1-based position text into a 0-based index: "3" becomes 2.
                Dim insertPos As Integer = CInt(CDbl(item.SubItems(1).Text) - 1)

                ' Only indexes 0 to insertPos are scanned. A play from the same game with a higher
                ' PlayID pulls insertPos back to its index, keeping plays in PlayID order. For
                ' example, with insertPos 4 and a same-game play at index 2 with PlayID 12, a new
                ' PlayID 10 is inserted at 2. A match on GameKey, PlayID and RelativePath means
                ' the play already exists.
                If (objDcfMedia.MediaTypeID = JalnoTra.MediaType.Play) Then
                    'V2.0
                    If (insertPos < userPlaylistFinal.MediaItems.Count) Then
                        For i As Integer = 0 To insertPos
                            Dim mediaItem As JalnoTra.MediaItem
                            mediaItem = userPlaylistFinal.MediaItems(i)
                            If (mediaItem.GetType().ToString = "JalnoTra.Play") Then
                                Dim play As JalnoTra.Play = DirectCast(mediaItem, JalnoTra.Play)
                                If play.GameKey = objDcfMedia.GameKey And play.PlayID > objDcfMedia.PlayID Then
                                    'This will be the play where we will insert all our media items
                                    insertPos = i
                                    Exit For
                                ElseIf play.GameKey = objDcfMedia.GameKey And play.PlayID = objDcfMedia.PlayID And play.RelativePath = objDcfMedia.RelativePath Then
                                    playFound = True
                                    'Listed Version 'DO NOTHING.'
                                    If (Not itemNumber = 0) Then
                                        Exit For
                                    Else
                                        'This is the listed (initial) so we reassign the saved mediaitemid
                                        mCloudDownloadedMediaItemID = play.MediaItemID
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    If (Not playFound) Then


                        Dim play As New JalnoTra.Play
                        ' The league is matched by name and is Nothing when no league has that
                        ' name.
                        play.League = GetLeague(objDcfMedia.League.LeagueName)
                        play.GameKey = objDcfMedia.GameKey
                        play.PlayID = objDcfMedia.PlayID
                        play.Name = objDcfMedia.Name
                        play.Description = objDcfMedia.Description
                        play.VideoSource = objDcfMedia.VideoSource
                        play.MarkIn = objDcfMedia.MarkIn
                        play.MarkOut = objDcfMedia.MarkOut
                        play.RelativePath = objDcfMedia.RelativePath

                        ' Inserts before the item at insertPos, or appends when the position is
                        ' past the end of the playlist.
                        If (insertPos < userPlaylistFinal.MediaItems.Count) Then
                            userPlaylistFinal.MediaItems.Insert(play, userPlaylistFinal.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            userPlaylistFinal.MediaItems.Add(play)
                        End If

                        Dim annotationsArray As WSUserAnnotation() = objDcfMedia.UserAnnotations.Annotations

                        ' Each cloud annotation is copied by name and value onto the new play.
                        For Each annotation As WSUserAnnotation In annotationsArray
                            Dim userAnnot As New JalnoTra.UserAnnotation
                            userAnnot.AnnotationName = annotation.AnnotationName
                            userAnnot.Value = annotation.AnnotationValue

                            If play.UserAnnotations.Annotations.ContainsKey(0) Then
                            End If
                            play.UserAnnotations.Add(userAnnot)
                        Next

                        'The play was not added to the playlist earlier add it now
                        If (itemNumber = 0) Then
                            mCloudDownloadedMediaItemID = play.MediaItemID
                        End If
                    End If
                ElseIf (objDcfMedia.MediaTypeID = JalnoTra.MediaType.VideoClip) Then
                    'NOT a playID MAYBE Game/Production Distributions

                    For i As Integer = 0 To (userPlaylistFinal.MediaItems.Count - 1)
                        Dim mediaItem As JalnoTra.MediaItem
                        mediaItem = userPlaylistFinal.MediaItems(i)

                        ' A clip counts as a duplicate when it has the same RelativePath, MarkIn
                        ' and MarkOut. It is moved before index insertPos unless it already sits
                        ' just before that index. For example, a clip at index 5 with insertPos 2
                        ' is moved, while a clip at index 1 with insertPos 2 stays.
                        If (mediaItem.GetType().ToString = "JalnoTra.VideoClip") Then
                            Dim vc As JalnoTra.VideoClip = DirectCast(mediaItem, JalnoTra.VideoClip)
                            If vc.RelativePath = objDcfMedia.RelativePath And vc.MarkIn = objDcfMedia.MarkIn And vc.MarkOut = objDcfMedia.MarkOut Then
                                'this is the duplicate
                                If (Not insertPos = (i + 1)) Then
                                    If (insertPos < userPlaylistFinal.MediaItems.Count) Then
                                        userPlaylistFinal.MoveHere(mediaItem, userPlaylistFinal, userPlaylistFinal.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                                    End If
                                End If

                                playFound = True
                                'Listed Version 'DO NOTHING.'
                                If (Not itemNumber = 0) Then
                                    Exit For
                                Else
                                    'This is the listed (initial) so we reassign the saved mediaitemid
                                    mCloudDownloadedMediaItemID = vc.MediaItemID
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    ' A new clip copies only the name, description, marks and relative path; it
                    ' has no game, play or league fields.
                    If (Not playFound) Then
                        Dim videoClip As New JalnoTra.VideoClip
                        videoClip.Name = objDcfMedia.Name
                        videoClip.Description = objDcfMedia.Description

                        videoClip.MarkIn = objDcfMedia.MarkIn
                        videoClip.MarkOut = objDcfMedia.MarkOut
                        videoClip.RelativePath = objDcfMedia.RelativePath

                        If (insertPos < userPlaylistFinal.MediaItems.Count) Then
                            userPlaylistFinal.MediaItems.Insert(videoClip, userPlaylistFinal.MediaItems(insertPos), JalnoTra.NewItemLocation.Before)
                        Else
                            userPlaylistFinal.MediaItems.Add(videoClip)
                        End If

                        Dim annotationsArray As WSUserAnnotation() = objDcfMedia.UserAnnotations.Annotations

                        For Each annotation As WSUserAnnotation In annotationsArray
                            Dim userAnnot As New JalnoTra.UserAnnotation
                            userAnnot.AnnotationName = annotation.AnnotationName
                            userAnnot.Value = annotation.AnnotationValue

                            If videoClip.UserAnnotations.Annotations.ContainsKey(0) Then
                            End If
                            videoClip.UserAnnotations.Add(userAnnot)
                        Next

                        'The clip was not added to the playlist earlier add it now
                        If (itemNumber = 0) Then
                            mCloudDownloadedMediaItemID = videoClip.MediaItemID
                        End If
                    End If
                End If

                itemNumber = itemNumber + 1
            Next

            ' Cleared only when every item was processed without an exception.
            lblStatus.Text = ""

        Catch ex As Exception
            Throw ex
        Finally
            ' Also runs after the early Exit Sub returns in the playlist checks, so the flag, the
            ' label and the cursor are always restored.
            mQueueingCloudDownloads = False
            lblStatus.Visible = False
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Both paths are normalised with GetFullPath, which resolves "..". One separator is added to
    ''' the base so "C:\Media" doesn't match "C:\MediaOld\x". The comparison ignores case. For
    ''' example, "C:\Media\..\Windows\a.mp4" becomes "C:\Windows\a.mp4" and fails.
    ''' </summary>
    Private Function IsPathUnderFolder(baseFolder As String, candidatePath As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(candidatePath)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Linear search with an exact, case-sensitive name match; returns the first match, or Nothing.
    ''' </summary>
    Private Function GetLeague(LeagueName As String) As JalnoTra.League
        For i As Integer = 0 To gMPLManager.Leagues.Count - 1
            Dim item As JalnoTra.League = gMPLManager.Leagues.Item(i)
            If item.LeagueName = LeagueName Then
                Return item
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "DCF Updates"

    ''' <summary>
    ''' frmMain subscribes only to messages that carry a value (see the typed overload).
    ''' </summary>
    Public Sub ReceiveMessage(messageType As CalmeTia.Models.MessageType) Implements CalmeTia.Models.ISubscriber.ReceiveMessage
    End Sub

    ''' <summary>
    ''' Each payload goes through Convert.ChangeType before the cast, so a string "42" for
    ''' ProgressValue becomes 42. A KeyEventArgs payload isn't convertible and must already be that
    ''' type. Message types that aren't listed are ignored.
    ''' </summary>
    Public Sub ReceiveMessage(Of TMessage)(messageType As CalmeTia.Models.MessageType, message As TMessage) Implements CalmeTia.Models.ISubscriber.ReceiveMessage
        Select Case messageType
            Case CalmeTia.Models.MessageType.VideoPlaybackKeyUp
                HandleKeyUp(DirectCast(Convert.ChangeType(message, GetType(KeyEventArgs)), KeyEventArgs))
            Case CalmeTia.Models.MessageType.VideoPlaybackKeyDown
                HandleKeyDown(DirectCast(Convert.ChangeType(message, GetType(KeyEventArgs)), KeyEventArgs))
            Case CalmeTia.Models.MessageType.ProgressHeader
                ucStatusBar.ProgressHeader = CStr(Convert.ChangeType(message, GetType(String)))
            Case CalmeTia.Models.MessageType.ProgressMaximum
                ucStatusBar.ProgressMaximum = CInt(Convert.ChangeType(message, GetType(Integer)))
            Case CalmeTia.Models.MessageType.ProgressValue
                ucStatusBar.ProgressValue = CInt(Convert.ChangeType(message, GetType(Integer)))
            Case CalmeTia.Models.MessageType.StatusUpdate
                StatusBarUpdateStatus(CStr(Convert.ChangeType(message, GetType(String))))
            Case CalmeTia.Models.MessageType.GamesRefresh
                ' DO NOTHING
        End Select
    End Sub

#End Region

#Region "Search Handlers"
    ''' <summary>
    ''' Search stepping is handled by SearchNext and SearchPrev; these buttons only forward to them.
    ''' </summary>
    Private Sub btnSearchNext_Click(sender As Object, e As EventArgs) Handles btnSearchNext.Click
        SearchNext()
    End Sub

    Private Sub btnSearchPrev_Click(sender As Object, e As EventArgs) Handles btnSearchPrev.Click
        SearchPrev()
    End Sub

    ''' <summary>
    ''' Emptying the search box clears the result status; any other text leaves it unchanged.
    ''' </summary>
    Private Sub rtxtSearch_TextChanged(sender As Object, e As EventArgs) Handles rtxtSearch.TextChanged
        If rtxtSearch.Text = "" Then
            lblSearchStatus.Text = ""
        End If
    End Sub

#End Region

#Region "Logo Drag Handlers"
    Private Sub frmMain_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub

    ' THESE ALLOW DRAGGING THE FORM BY LOGO AND MENU, ONLY.
    Private Sub flPnlLogo_MouseDown(sender As Object, e As MouseEventArgs) Handles flPnlLogo.MouseDown
        ' The logo, menu and search panels share one MouseDown and one MouseMove helper, so a drag
        ' can start from any of them.
        CustomMouseDown(e)
    End Sub

    Private Sub flPnlMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles flPnlMenu.MouseDown
        CustomMouseDown(e)
    End Sub
    ''' <summary>
    ''' The search panel is wired the same way as the logo and menu panels.
    ''' </summary>
    Private Sub flPnlSearch_MouseDown(sender As Object, e As MouseEventArgs) Handles flPnlSearch.MouseDown
        CustomMouseDown(e)
    End Sub
    ''' <summary>
    ''' The MouseMove handlers pair with the MouseDown handlers above and go through the same
    ''' helper.
    ''' </summary>
    Private Sub flPnlLogo_MouseMove(sender As Object, e As MouseEventArgs) Handles flPnlLogo.MouseMove
        CustomMouseMove(e)
    End Sub

    Private Sub flPnlMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles flPnlMenu.MouseMove
        CustomMouseMove(e)
    End Sub

    Private Sub flPnlSearch_MouseMove(sender As Object, e As MouseEventArgs) Handles flPnlSearch.MouseMove
        CustomMouseMove(e)
    End Sub

    Private Sub rpbxSearch_ImageLoaded(sender As Object, e As EventArgs) Handles rpbxSearch.ImageLoaded

    End Sub

#End Region

End Class
