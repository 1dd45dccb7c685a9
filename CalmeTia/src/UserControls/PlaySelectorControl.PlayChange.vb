' Loads and starts the selected play's video. ChangeSelectedIndex picks the clip and chunk to
' start from, runs the video finder, and builds the caption text. It then either hands the file to
' a format-specific loader, queues a cloud download or reports it missing, or sets the media and
' plays it. The PlayFileMediaAtStart routines serve negative play rates: they load media at
' position -1, step back one unit and play at _currentPlayRate. Shared state includes
' _currentPlay, currentVideoClipIndex, currentChunkIndex and the two-slot gLoadedMediaFiles array,
' which keeps broadcast/network and All29 files loaded across plays.
Imports System.IO
Imports System.Collections.Generic
Imports CloudDownloadService
Imports CloudDownloadService.Controls
Imports CalmeTia.UserControls
Imports CalmeTia.PlayShotAngles
Imports Newtonsoft.Json
Imports SYRITRAEncryption
Imports SYRITRA.PowerPoint
Imports CalmeTia.Models
Imports SYRITRA.Xchange.Client
Imports CalmeTia.Telestration
Imports Telerik.WinControls

Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements ISubscriber

    'Make sure it contained on this form (don't use Global variable, this is blowing away something!)
    Dim currentChunkIndexOverride As Integer

    ''' <summary>
    ''' Raised near the end of ChangeSelectedIndex, only when the chosen clip has chunks. It carries
    ''' the clip's full path and a one-based "n / total" label; for example, currentChunkIndex 2 of
    ''' 5 chunks gives "3 / 5".
    ''' </summary>
    Friend Event MediaFileChanged As EventHandler(Of MediaFileChangedEventArgs)

    ''' <summary>
    ''' Runs the whole load path for _currentPlay. It exits early for special file formats, missing
    ''' video or a failed locator lookup, and the Finally block restores the cursor on every exit.
    ''' </summary>
    Private Sub ChangeSelectedIndex()
        Dim curVideoClip As VideoClip
        Dim topText As String = ""
        Dim bottomText As String = ""
        Dim doScrubberPlay As Boolean
        Dim firstVidClip As VideoClip = Nothing
        Dim firstMediaFile As Chunk.MediaFile = Nothing

        Try
            ' Read before VideoStill is called so this same rate can restart playback at the end.
            ' A negative value routes to PlayFileMediaAtStart, and zero falls back to the "Play"
            ' action's parameter.
            Dim curRate As Double = CurrentPlayRate

            VideoStill()

            'turn off zooming/panning - this needs to be done before the .Play call is executed
            ' so it takes effect before the item starts playing...this will definitely cause problems using it in
            'Presentation mode
            ResetZoomLevel()


            ' A nonzero override asks for a specific clip (and the chunk in
            ' currentChunkIndexOverride) and takes the backward-navigation branch below. Both
            ' overrides are reset to 0 once consumed, so a clip index of 0 can never be requested
            ' this way.
            If [Global].gCurVideoClipIndexOverride <> 0 Then
                doScrubberPlay = False

                currentVideoClipIndex = [Global].gCurVideoClipIndexOverride
                [Global].gCurVideoClipIndexOverride = 0

                currentChunkIndex = currentChunkIndexOverride
                currentChunkIndexOverride = 0
            Else
                doScrubberPlay = True
                currentVideoClipIndex = 0
                currentChunkIndex = 0
            End If

            Dim playIdString As String = Format(_currentPlay.PlayId, "000000")
            Dim gameKey As String = _currentPlay.Gamekey

            ' The search runs when no video is known yet outside vendor-disk and MXF modes, or on
            ' every selection of a real play when cloud video is on. IsVideoFound is cleared first
            ' so only the finder's result counts, and any finder exception is swallowed.
            If (_currentPlay.IsVideoFound = False And isPlayingVendorDisk = False And isPlayingMXFFile = False) Or (gCloudVideoEnabled = True And _currentPlay.PlayId <> 0) Then
                'setup flags to find videos for this play
                'Find video for play
                Try
                    Me.Cursor = Cursors.WaitCursor
                    _currentPlay.IsVideoFound = False
                    If gCloudVideoEnabled = True Then
                        videoFinder.abortFindVideo = False
                    End If

                    videoFinder.FindVideoForPlay(_currentPlay, "")
                Catch ex As Exception
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

            ' A PREGAME play with id 0 is given id 1 so the PlayId <> 0 checks below treat it as a
            ' real play; the cloud branch sets it back to 0 before queuing a download.
            If _currentPlay.PlayId = 0 And _currentPlay.PlayDescription = "PREGAME" Then
                _currentPlay.PlayId = 1
            End If

            ToggleCameraAngleThumbnails()

            ' We cant play video yet so set flag to play when video loaded event is fired.
            _isPlaying = False
            ' Hides the status left over from the previous play; ShowVideoNotFound or
            ' ShowVideoDownloadingControl may show them again below.
            rlblVideoNotFound.Visible = False
            rlblVideoNotFoundPath.Visible = False
            ctrlCloudDownloadStatus.Visible = False

            'Set topText string
            If isPlayingVendorDisk = True Then
                topText = _currentPlay.PlayDescription
                lblPlayDesc.Text = topText
            Else
                ' Without MXF mode, a game key or play id of 0 or -1 means there is no game data,
                ' so the clip's relative path becomes the caption. Otherwise parts are appended as
                ' present: PlayId 57, Q2, clock "12:34", team "ABC", 3rd and 7, yard line "OPP 25"
                ' gives "(57) - Q2 12:34  ABC 3-7 OPP 25".
                If (isPlayingMXFFile = False) And (_currentPlay.Gamekey = 0 Or _currentPlay.PlayId = 0 Or _currentPlay.Gamekey = -1 Or _currentPlay.PlayId = -1) Then
                    topText = _currentPlay.VideoClips(currentVideoClipIndex).RelativePath
                Else
                    If _currentPlay.PlayId <> 0 Then
                        topText = "(" & _currentPlay.PlayId & ") - "
                    End If
                    If _currentPlay.Quarter <> 0 Then
                        topText = topText & "Q" & CInt(_currentPlay.Quarter) & " " & _currentPlay.ClockTime & "  " & _currentPlay.PossessionTeam & " "
                    End If
                    ' Both down and distance must be nonzero, and a purely numeric yard line is
                    ' left out of the caption.
                    If _currentPlay.Down <> 0 And _currentPlay.YardsToGo <> 0 Then
                        topText = topText & CInt(_currentPlay.Down) & "-" & CInt(_currentPlay.YardsToGo)
                    End If
                    If _currentPlay.YardLine <> "" And Not IsNumeric(_currentPlay.YardLine) Then
                        topText = topText & " " & _currentPlay.YardLine
                    End If
                End If

                ' The play description always follows, separated from any built prefix by three
                ' spaces.
                If topText <> "" Then
                    lblPlayDesc.Text = topText & "   " & _currentPlay.PlayDescription
                Else
                    lblPlayDesc.Text = _currentPlay.PlayDescription
                End If

            End If
            ' Indexing can throw, for example when VideoClips is empty, in which case the bottom
            ' text simply stays empty.
            Try
                curVideoClip = _currentPlay.VideoClips(currentVideoClipIndex)
                If (Not curVideoClip Is Nothing) Then
                    bottomText = curVideoClip.Annotations
                End If
            Catch ex As Exception

            End Try

            rlblBottomText.Text = bottomText

            'channge text here
            presentationMode.SetTopText(lblPlayDesc.Text)
            ' Presentation mode receives the same two caption strings just set on the labels.
            presentationMode.SetBottomText(rlblBottomText.Text)

            'Now set video clip to play
            If isPlayingVendorDisk = True Then
                curVideoClip = _currentPlay.VideoClips(0)
                firstVidClip = curVideoClip
            ElseIf (_currentPlay.PlayId <> 0 And Not _currentPlay.PlayId = -1) Or isPlayingMXFFile = True Then

                ' A fresh selection has both indices at 0, so navigation starts at the beginning
                ' of the play.
                If doScrubberPlay = True Then
                    firstVidClip = GetNextVideoClip(_currentPlay)
                Else
                    ' With an override and a chunked clip whose chunks are shown, playback starts
                    ' at that clip's last chunk. If that clip yields no previous media file, the
                    ' index steps back one clip and the search repeats from that clip's last
                    ' chunk.
                    If (_currentPlay.VideoClips(currentVideoClipIndex).collChunks.Count > 0) And ShowChunksForAngle(_currentPlay.VideoClips(currentVideoClipIndex)) Then
                        firstVidClip = GetPrevVideoClip(_currentPlay)
                        currentChunkIndex = (_currentPlay.VideoClips(currentVideoClipIndex).collChunks.Count - 1)
                        If Not firstVidClip Is Nothing Then
                            firstMediaFile = GetPrevMediaFile(_currentPlay.VideoClips(currentVideoClipIndex))
                            If Not firstMediaFile Is Nothing Then
                                firstVidClip = _currentPlay.VideoClips(currentVideoClipIndex)
                            Else

                                currentVideoClipIndex -= 1
                                'we are going to the previous video clip get the last chunk
                                currentChunkIndex = (_currentPlay.VideoClips(currentVideoClipIndex).collChunks.Count - 1)
                                firstMediaFile = GetPrevMediaFile(_currentPlay.VideoClips(currentVideoClipIndex))
                                If Not firstMediaFile Is Nothing Then
                                    firstVidClip = _currentPlay.VideoClips(currentVideoClipIndex)
                                Else
                                    firstVidClip = GetPrevVideoClip(_currentPlay)
                                End If
                            End If
                        End If
                    Else
                        firstVidClip = GetPrevVideoClip(_currentPlay)
                    End If
                End If

                ' An empty placeholder keeps the property reads below from failing on Nothing;
                ' such a clip ends up on the not-found path unless its path exists.
                If (firstVidClip Is Nothing) Then
                    firstVidClip = New VideoClip()
                End If
            Else
                'Do not need to load the file if it is already loaded into the VideoClips collection
                'Otherwise play up first because preload was not enabled 
                If _currentPlay.VideoClips(currentVideoClipIndex).FullPath = "" Then
                    firstVidClip = GetVideoClipDetails(_currentPlay)
                    If firstVidClip Is Nothing Then
                        firstVidClip = _currentPlay.VideoClips(currentVideoClipIndex)
                    End If
                Else
                    firstVidClip = _currentPlay.VideoClips(currentVideoClipIndex)
                End If

                ' Extensions are compared in upper case, so ".mxf" and ".MXF" both match. Each
                ' special loader takes over completely, and Exit Sub skips the rest of the method.
                If UCase(Path.GetExtension(firstVidClip.FullPath)) = ".MXF" Then
                    LoadMXFFile(firstVidClip.FullPath)
                    Exit Sub
                ElseIf UCase(Path.GetExtension(firstVidClip.FullPath)) = ".MP4" And firstVidClip.Source <> "None" Then
                    ' An MP4 goes to the Xchange loader only when a sidecar with the same name
                    ' exists; for example, "C:\v\a.mp4" is checked as "C:\v\a.xchange". Without a
                    ' sidecar it continues down the normal path.
                    If File.Exists(firstVidClip.FullPath.Replace(Path.GetExtension(firstVidClip.FullPath), ".xchange")) Then
                        LoadMP4FileWithXchange(firstVidClip.FullPath, firstVidClip.FullPath.Replace(Path.GetExtension(firstVidClip.FullPath), ".xchange"), firstVidClip.RelativePath)
                        Exit Sub
                    End If
                ElseIf UCase(Path.GetExtension(firstVidClip.FullPath)) = ".VISIONPLAYLIST" Then
                    LoadVisionPlaylist(firstVidClip.FullPath)
                    Exit Sub
                End If

            End If
            ' The locator lookup runs only for chunked clips of plays whose id is not 1. If it
            ' throws, the method returns before any media is loaded.
            If _currentPlay.PlayId <> 1 Then
                Try
                    If Not firstVidClip Is Nothing AndAlso firstVidClip.collChunks.Count > 0 Then
                        If Not [Global].gLocatorGames Is Nothing AndAlso Not _currentPlay Is Nothing Then
                            [Global].gLocatorGames.GetGame(_currentPlay.Gamekey).LocatorCameraSources.GetCameraSource(firstVidClip.LocationCameraSourceID)
                        End If
                    End If
                Catch ex As Exception
                    'what could go wrong???
                    Return
                End Try
            End If

            ' Prunes missing angles to those in the priority list. An entry is kept only when its
            ' first five characters equal "_" plus a priority angle, so only four-character angles
            ' can match; for example, angle "ABCD" keeps "_ABCD_x".
            Dim anglePriority() As String = GetAnglePriority()

            ' Looping over a copy lets Remove change the original list without breaking the
            ' enumeration; isCamAngleFnd is reset after each kept entry.
            Dim miAngles() As String = _currentPlay.VideoMissingAngles.ToArray.Clone
            Dim curCameraAngle As String
            Dim isCamAngleFnd As Boolean = False
            For Each curCameraAngle In miAngles
                For Each angle In anglePriority
                    If Strings.Left(curCameraAngle, 5) = "_" & angle Then
                        isCamAngleFnd = True
                        Exit For
                    End If
                Next
                If Not isCamAngleFnd Then
                    _currentPlay.VideoMissingAngles.Remove(curCameraAngle)
                Else
                    isCamAngleFnd = False
                End If

            Next

            ' Five underscore-separated tokens mark the newer naming. Token 0 is the game key and
            ' token 1 the play id, and the relative path folders give league, season, season type
            ' and week. For example, "123_45_a_b_c.mp4" under "L1\9\R\3\x" yields Gamekey 123,
            ' PlayId 45, Season 9, SeasonType "R" and Week "3".
            If (_currentPlay.VideoMissingAngles.Count > 0 And firstVidClip.FileName <> "" AndAlso Path.GetFileName(firstVidClip.FileName).Split("_"c).Count = 5) Then 'New video file type
                Try
                    Dim fileNameTokens() As String = firstVidClip.FileName.Split("_"c)
                    Dim relativePath() As String = firstVidClip.RelativePath.Split("\"c)
                    _currentPlay.League = relativePath(0)
                    _currentPlay.Gamekey = CInt(fileNameTokens(0))
                    _currentPlay.PlayId = CInt(fileNameTokens(1))
                    _currentPlay.Season = CInt(relativePath(1))
                    _currentPlay.SeasonType = relativePath(2)
                    _currentPlay.Week = relativePath(3)
                Catch ex As Exception
                    ' A parse failure is only traced; fields assigned before the failing token
                    ' keep their new values.
                    Trace.WriteLine("Error in parsing out play data from playist video clip to download file. Error: " & ex.Message)
                End Try
            End If

            ' A missing file or any remaining missing angle ends the method here without playing.
            ' The video is downloaded, reported missing, or left alone if a download is already
            ' pending.
            If Not File.Exists(firstVidClip.FullPath) Or _currentPlay.VideoMissingAngles.Count > 0 Then
                ' The cloud path needs cloud video enabled, one specific league value and
                ' _isPlaying False, which it always is here because it was cleared above.
                If gCloudVideoEnabled = True And _currentPlay.League = "SYRITRA" AndAlso Not _isPlaying Then 'Allows playing week clips
                    If _currentPlay.PlayId = 1 And _currentPlay.PlayDescription = "PREGAME" Then
                        _currentPlay.PlayId = 0
                    End If
                    ' Avoids duplicate requests: if the play is already queued or downloading,
                    ' neither the download control nor the not-found message is shown.
                    If CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(_currentPlay.PlayId) = False And videoFinder.IsPlayDownloading(_currentPlay.PlayId) = False Then
                        If _currentPlay.VideoMissingAngles.Count > 0 Then
                            Dim connectToCloudToDownload As Boolean = True
                            ' The user is asked only when there is no cloud login result; a
                            ' logged-in user downloads without a prompt.
                            If CloudDownloadServiceAPI.GetLoginResult() Is Nothing Then
                                If RadMessageBox.Show("Video not found in any of your media paths. Do you want to connect to the Cloud to download?", "Connect to Cloud?", MessageBoxButtons.YesNo, RadMessageIcon.Question) = DialogResult.No Then
                                    connectToCloudToDownload = False
                                End If
                            End If

                            If connectToCloudToDownload Then
                                ' Only the missing angles are requested, into a "Cloud" folder
                                ' under the full download path; the downloading control is told
                                ' how many angles to expect.
                                CloudDownloadService.CloudDownloadServiceAPI.QueueDownload(gLeague,
                            CStr(_currentPlay.Season), _currentPlay.SeasonType, _currentPlay.Week, _currentPlay.Gamekey, _currentPlay.PlayId,
                            Path.Combine(Path.GetFullPath(gCloudVideoDownloadPath), "Cloud"), _currentPlay.VideoMissingAngles.ToArray)
                                ShowVideoDownloadingControl(firstVidClip.FullPath, GetSelectedPlayShots(), CShort(_currentPlay.VideoMissingAngles.Count))
                            Else
                                ShowVideoNotFound(firstVidClip.FullPath, GetSelectedPlayShots)
                            End If
                        Else 'File not found anywhere locally or in Cloud

                            ShowVideoNotFound(firstVidClip.FullPath, GetSelectedPlayShots)
                        End If
                    End If

                    ' Cleared on every cloud-branch exit so the next selection rebuilds the
                    ' missing-angle list from scratch.
                    _currentPlay.VideoMissingAngles.Clear()

                Else 'Cloud not enabled

                    ShowVideoNotFound(firstVidClip.FullPath, GetSelectedPlayShots)

                End If

                ' Keeps currentPlayIndex aligned with the list even though this path returns
                ' early.
                If ucPlayList.SelectedPlays.Count > 0 Then
                    currentPlayIndex = ucPlayList.SelectedPlayIndex
                End If

                ' Clears the player so the previous play's video is not left showing.
                CalroMex.ClearMedia()

                Return 'File not found on machine
            End If

            'is file pointing to its own index or does it have its own index?
            Dim indexForm As Form = Nothing

            ' A media file is set only by backward chunk navigation; otherwise the whole clip's
            ' file is loaded.
            If (Not firstMediaFile Is Nothing) Then
                CheckForIndexFile(firstMediaFile.FullPath, indexForm)
                ' A negative rate hands off to PlayFileMediaAtStart, which loads at position -1,
                ' steps back one unit and plays.
                If curRate < 0 Then
                    PlayFileMediaAtStart(CalroMex.CurrentMedia, firstMediaFile)
                Else
                    ' The previous media is unloaded only after the new one is set, and only when
                    ' it differs and is not empty.
                    Dim lastMediaFile As String = CalroMex.CurrentMedia
                    Me.Cursor = Cursors.WaitCursor
                    If presentationMode.SetCurrentMedia(firstMediaFile) = False Then
                        DisplayMediaNotLoadedMessage()
                    End If

                    If lastMediaFile <> firstMediaFile.FullPath And lastMediaFile <> "" Then
                        presentationMode.UnloadMedia(lastMediaFile)
                    End If
                End If

            Else
                CheckForIndexFile(firstVidClip.FullPath, indexForm)
                If curRate < 0 Then
                    PlayFileMediaAtStart(CalroMex.CurrentMedia, firstVidClip)
                Else
                    Dim lastMediaFile As String = CalroMex.CurrentMedia
                    Me.Cursor = Cursors.WaitCursor

                    ' A broadcast or network file not already in slot 0 replaces that slot's file,
                    ' and All29 does the same with slot 1. A file already in its slot falls
                    ' through to the Else branch, so it is set again but the slot is untouched.
                    If (InStr(firstVidClip.FullPath, "_TVBroadcast") <> 0 OrElse InStr(firstVidClip.FullPath, "_Network") <> 0) And gLoadedMediaFiles(0) <> firstVidClip.FullPath Then
                        If presentationMode.SetCurrentMedia(firstVidClip) = False Then
                            DisplayMediaNotLoadedMessage()
                        End If

                        If gLoadedMediaFiles(0) <> "" Then
                            presentationMode.UnloadMedia(gLoadedMediaFiles(0))
                        End If
                        gLoadedMediaFiles(0) = firstVidClip.FullPath

                    ElseIf (InStr(firstVidClip.FullPath, "_All29") <> 0 And gLoadedMediaFiles(1) <> firstVidClip.FullPath) Then
                        If presentationMode.SetCurrentMedia(firstVidClip) = False Then
                            DisplayMediaNotLoadedMessage()
                        End If

                        If gLoadedMediaFiles(1) <> "" Then
                            presentationMode.UnloadMedia(gLoadedMediaFiles(1))
                        End If
                        gLoadedMediaFiles(1) = firstVidClip.FullPath
                    Else
                        If presentationMode.SetCurrentMedia(firstVidClip) = False Then
                            DisplayMediaNotLoadedMessage()
                        End If
                    End If

                    ' Slot files are never unloaded here. Moving from "x_All29.mp4" to "y.mp4"
                    ' leaves x loaded in slot 1 until another All29 file replaces it.
                    If lastMediaFile <> firstVidClip.FullPath And (InStr(lastMediaFile, "_TVBroadcast") = 0 And InStr(lastMediaFile, "_Network") = 0) And InStr(lastMediaFile, "_All29") = 0 And lastMediaFile <> "" Then
                        presentationMode.UnloadMedia(lastMediaFile)
                    End If
                End If
            End If

            ' Once this point of code is hit we an play video when loaded is fired.

            If (Not firstVidClip Is Nothing AndAlso firstVidClip.collChunks.Count > 0) Then
                [Global].gLocatorGames.GetGame(_currentPlay.Gamekey).LocatorCameraSources.GetCameraSource(firstVidClip.LocationCameraSourceID)
                RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs(firstVidClip.FullPath, String.Format("{0} / {1}", currentChunkIndex + 1, firstVidClip.collChunks.Count)))
            End If

            ' The index form is closed only after the media is set, and any error while closing it
            ' is ignored.
            Try
                If Not indexForm Is Nothing Then
                    indexForm.Close()
                End If
            Catch ex As Exception

            End Try

            ' Caption sizes are recomputed only when the video's aspect-ratio width changes;
            ' prevAspectRatioWidth caches the last width seen.
            If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                Call SetTopBottomTextSize()
                prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If

            ' A captured rate of 0 means nothing was playing, so the default "Play" action's
            ' parameter is used instead.
            If curRate <> 0 Then
                VideoPlay(curRate)
            Else
                VideoPlay(gGetAction("Play").FuncParam)
            End If

            currentPlayIndex = ucPlayList.SelectedPlayIndex
            UpdatePlay(_currentPlay, currentPlayIndex, ucPlayList.FilteredPlayCount)
            Dim curPlaylistIndex As Integer = curVideoClip.PlaylistIndex

            'Clear telestration data so adorners don't show up
            Try
                ' Resets mTelestrationShown on every overlay of the current clip so the new play
                ' starts with no drawings visible.
                If _currentPlay.VideoClips.Count > 0 Then
                    Dim curVC As VideoClip = _currentPlay.VideoClips(currentVideoClipIndex)
                    If curVC.telestrationOverlays IsNot Nothing Then
                        For Each curOverlay In curVC.telestrationOverlays
                            curOverlay.mTelestrationShown = False
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try

            'preload the next play in the playlist.
            If gCloudVideoEnabled Then
                ' Looks ahead at the next two playlist items; for example, currentPlayIndex 4
                ' peeks at items 5 and 6.
                PeekPlayListItemAndQueue(currentPlayIndex + 1)
                PeekPlayListItemAndQueue(currentPlayIndex + 2)
            End If
        Catch nullref As System.AccessViolationException
            RadMessageBox.Show("Error playing video." & vbLf & vbLf & "Your video driver is most likely out of date and causing this issue. Please go to your computer manufacturer's support site and download the latest video drivers for your machine.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Catch ex As Exception
            RadMessageBox.Show("Error playing video." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' First disables every thumbnail, then enables only those whose camera source matches one of
    ''' the play's clips. Angles with no clip stay disabled, and clips whose source maps to no
    ''' thumbnail are skipped.
    ''' </summary>
    Private Sub ToggleCameraAngleThumbnails()
        For Each curCameraAngle As CameraAngleThumbnail In cameraAngleThumbs
            curCameraAngle.CameraSourceControl.Enabled = False
        Next

        For Each curVideoClip As VideoClip In _currentPlay.VideoClips
            Dim curCameraAngleThumb As CameraAngleThumbnail = cameraAngleThumbs.GetCameraAngle(CameraSourceHelpers.GetCameraSource(curVideoClip.Source))
            If Not curCameraAngleThumb Is Nothing Then
                curCameraAngleThumb.CameraSourceControl.Enabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Used for a chunk's media file at a negative rate. If the file is missing it shows the
    ''' not-found message. Otherwise it loads the file at position -1, steps back one unit and plays
    ''' at _currentPlayRate, not the caller's captured rate. The previous media is unloaded
    ''' afterwards with no slot handling.
    ''' </summary>
    Private Overloads Sub PlayFileMediaAtStart(curMedia As String, oMediaFile As Chunk.MediaFile)
        Dim indexForm As Form = Nothing

        If System.IO.File.Exists(oMediaFile.FullPath) Then
            'is file pointing to its own index or does it have its own index?
            CheckForIndexFile(oMediaFile.FullPath, indexForm)
            Me.Cursor = Cursors.WaitCursor
            If presentationMode.SetCurrentMediaAndPosition(oMediaFile, -1) = False Then
                DisplayMediaNotLoadedMessage()
            End If

            Try
                If Not indexForm Is Nothing Then
                    indexForm.Close()
                End If
            Catch ex As Exception

            End Try

            If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                Call SetTopBottomTextSize()
                prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If
            ' Steps back one position after the load, before playback starts.
            CalroMex.Position -= 1
            VideoPlay(_currentPlayRate)
            Me.Cursor = Cursors.Arrow

            If curMedia <> oMediaFile.FullPath And curMedia <> "" Then
                presentationMode.UnloadMedia(curMedia)
            End If

        Else
            ShowVideoNotFound(oMediaFile.FullPath, GetSelectedPlayShots)
        End If
    End Sub

    ''' <summary>
    ''' The clip version of the negative-rate start. It follows the same slot rules as
    ''' ChangeSelectedIndex: a broadcast, network or All29 file stays loaded in its
    ''' gLoadedMediaFiles slot until another file of that kind replaces it.
    ''' </summary>
    Private Overloads Sub PlayFileMediaAtStart(curMedia As String, oVideoClip As VideoClip)
        Dim indexForm As Form = Nothing

        If System.IO.File.Exists(oVideoClip.FullPath) Then
            'is file pointing to its own index or does it have its own index?
            CheckForIndexFile(oVideoClip.FullPath, indexForm)
            Me.Cursor = Cursors.WaitCursor

            ' TV broadcast and network files are kept in slot 0 and All29 files in slot 1.
            If (InStr(oVideoClip.FullPath, "_TVBroadcast") <> 0 OrElse InStr(oVideoClip.FullPath, "_Network") <> 0) And gLoadedMediaFiles(0) <> oVideoClip.FullPath Then
                If presentationMode.SetCurrentMediaAndPosition(oVideoClip, -1) = False Then
                    DisplayMediaNotLoadedMessage()
                End If

                If gLoadedMediaFiles(0) <> "" Then
                    presentationMode.UnloadMedia(gLoadedMediaFiles(0))
                End If
                gLoadedMediaFiles(0) = oVideoClip.FullPath

            ElseIf (InStr(oVideoClip.FullPath, "_All29") <> 0) And gLoadedMediaFiles(1) <> oVideoClip.FullPath Then
                If presentationMode.SetCurrentMediaAndPosition(oVideoClip, -1) = False Then
                    DisplayMediaNotLoadedMessage()
                End If

                If gLoadedMediaFiles(1) <> "" Then
                    presentationMode.UnloadMedia(gLoadedMediaFiles(1))
                End If
                gLoadedMediaFiles(1) = oVideoClip.FullPath
            Else
                If presentationMode.SetCurrentMediaAndPosition(oVideoClip, -1) = False Then
                    DisplayMediaNotLoadedMessage()
                End If
            End If

            Try
                If Not indexForm Is Nothing Then
                    indexForm.Close()
                End If
            Catch ex As Exception

            End Try

            If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                Call SetTopBottomTextSize()
                prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If
            ' Same one-unit step back from the loaded position as in the media-file version.
            CalroMex.Position -= 1
            VideoPlay(_currentPlayRate)
            Me.Cursor = Cursors.Arrow

            ' The outgoing media is unloaded only when it is non-empty, differs from the new file
            ' and is not a slot file, so broadcast, network and All29 files survive.
            If curMedia <> oVideoClip.FullPath And (InStr(curMedia, "_TVBroadcast") = 0 And InStr(curMedia, "_Network") = 0) And InStr(curMedia, "_All29") = 0 And curMedia <> "" Then
                presentationMode.UnloadMedia(curMedia)
            End If

        Else
            ShowVideoNotFound(oVideoClip.FullPath, GetSelectedPlayShots)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the media-file version of PlayFileMediaAtStart. The file is checked, loaded at
    ''' position -1, stepped back one unit and played at _currentPlayRate, and the previous
    ''' non-matching media is unloaded afterwards.
    ''' </summary>
    Private Overloads Sub PlayFileMediaAtStartChunks(curMedia As String, oMediaFile As Chunk.MediaFile)
        Dim indexForm As Form = Nothing

        If System.IO.File.Exists(oMediaFile.FullPath) Then
            'is file pointing to its own index or does it have its own index?
            CheckForIndexFile(oMediaFile.FullPath, indexForm)
            Me.Cursor = Cursors.WaitCursor
            If presentationMode.SetCurrentMediaAndPosition(oMediaFile, -1) = False Then
                DisplayMediaNotLoadedMessage()
            End If

            Try
                If Not indexForm Is Nothing Then
                    indexForm.Close()
                End If
            Catch ex As Exception

            End Try

            If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                Call SetTopBottomTextSize()
                prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If
            ' As in the other start routines, the step back follows the load and comes before
            ' VideoPlay.
            CalroMex.Position -= 1
            VideoPlay(_currentPlayRate)
            Me.Cursor = Cursors.Arrow

            If curMedia <> oMediaFile.FullPath And curMedia <> "" Then
                presentationMode.UnloadMedia(curMedia)
            End If

        Else
            ShowVideoNotFound(oMediaFile.FullPath, GetSelectedPlayShots)
        End If
    End Sub

End Class

End Namespace
