' Runs the control's timer ticks and click handlers around video playback. The overlay timer
' watches the player position and, at each telestration frame, pauses playback, draws the overlay
' image and arms the telestration timer, whose tick clears the drawing and resumes playback.
' Camera-angle clicks and GetNextVideoClip choose a clip index in the current play, and
' PlayCurrentCameraAngle walks that clip's chunks to a media file, either playing it or queueing a
' cloud download when it is missing. A polling handler waits for a downloaded game XML and then
' queues every missing media file for the game. These paths share _currentPlay,
' currentVideoClipIndex, currentChunkIndex, currentCameraAngle and _currentPlayRate.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports AxCalroMex
Imports CloudDownloadService
Imports SYRITRA.Telestration
Imports NFLEncryption
Imports CalmeTia.Models
Imports CalmeTia.Ratings
Imports NLog
Imports Telerik.WinControls

Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements ISubscriber


    ''' <summary>
    ''' Guards the frame counter tick and the next and previous angle methods; the overlay tick
    ''' checks the global initialization flag instead.
    ''' </summary>
    Private calroMexInitialized As Boolean

    ''' <summary>
    ''' Clip whose chunks PlayCurrentCameraAngle walks; that method does nothing while this is
    ''' Nothing.
    ''' </summary>
    Private currentVideoClip As VideoClip

    ''' <summary>
    ''' Counts polls of CheckIfXMLDownloadedDownloadGame that found no game XML; reset to 0 when the
    ''' XML is found or when the count reaches 10.
    ''' </summary>
    Private mNumCheckIfXMLDownloadedDownloadGame As Short

#Region " Will be consolidated in the future "


#End Region

#Region " Events "
#Region " Timers "
    ''' <summary>
    ''' Drives telestration during playback with two flags per overlay: mTelestrationShown stops it
    ''' firing twice and mTelestrationPaused marks it as on screen. At rate 1 or below it pauses on
    ''' the overlay's frame and shows the image; the next tick with a nonzero rate hides it again.
    ''' Rewinding before the frame re-arms it.
    ''' </summary>
    Private Sub timerOverlays_Tick(sender As Object, e As EventArgs) Handles timerOverlays.Tick

        Try
            ' The player must be initialized before its Position, overlay and play calls are used.
            If (Not [Global].gCalroMexInitialized) Then Exit Sub

            If Plays IsNot Nothing AndAlso Plays.Count > 0 AndAlso currentPlayIndex < Plays.Count AndAlso _currentPlay IsNot Nothing Then
                Dim oPlay As Play
                Dim oVideoClip As VideoClip = Nothing

                oPlay = _currentPlay

                If (oPlay.VideoClips.Count = 0) Then Exit Sub

                ' An index past the end leaves oVideoClip as Nothing, so the tick does nothing.
                If currentVideoClipIndex <= (oPlay.VideoClips.Count - 1) Then
                    oVideoClip = oPlay.VideoClips(currentVideoClipIndex)
                End If

                If oVideoClip Is Nothing Then Exit Sub
                If oVideoClip.telestrationOverlays Is Nothing Then Exit Sub

                ' Uses the non-short-circuit And; a rate of 0 means paused, so an overlay already
                ' on screen stays untouched until playback resumes.
                If oVideoClip.telestrationOverlays.Count > 0 And _currentPlayRate <> 0 Then
                    ' Read once per tick so all overlays in the loop are compared against the same
                    ' position.
                    Dim currentPos As Integer = Me.CalroMex.Position

                    For Each [TO] As VideoClip.TelestrationOverlay In oVideoClip.telestrationOverlays
                        ' The window opens 3 frames early so a tick that lands slightly before the
                        ' frame still fires; for mFrame 300 it fires from position 297 onward.
                        ' Only forward playback triggers it.
                        If Not ([TO].mTelestrationShown) And Not ([TO].mTelestrationPaused) And currentPos >= ([TO].mFrame - 3) And _currentPlayRate > 0 Then
                            ' Above normal speed the overlay is marked shown without pausing, so
                            ' fast playback passes over it.
                            If _currentPlayRate > 1 Then
                                [TO].mTelestrationShown = True
                            Else
                                ' Pausing also sets the rate to 0, which keeps the outer rate
                                ' check false on later ticks so the overlay is not hidden at once.
                                Me.CalroMex.Play(0.0)
                                _currentPlayRate = 0

                                ' Seeks back to the exact frame because the trigger may have fired
                                ' up to 3 frames early.
                                Me.CalroMex.Position = [TO].mFrame

                                ' A duration of 0 arms no timer, so playback stays paused until
                                ' something else resumes it.
                                If [TO].mDuration > 0 Then

                                    ' Stopping first restarts the countdown with the new interval.
                                    timerTelestration.Stop()

                                    ' The duration is in seconds and the interval in milliseconds;
                                    ' 2.5 becomes 2500.
                                    timerTelestration.Interval = [TO].mDuration * 1000
                                    timerTelestration.Start()

                                End If

                                ' Only in these two app states is the overlay image also loaded
                                ' into the telestration drawing surface.
                                If [Global].gAppState = [Global].eAppState.Telestration Or
                                                [Global].gAppState = [Global].eAppState.TrainingVideo Then

                                    ' Carries the current pen settings together with the overlay
                                    ' image, so CopyTelestration can copy them all into the live
                                    ' object.
                                    Dim temp_telestration As New Telestration
                                    temp_telestration.Color = telestration.Color
                                    temp_telestration.PenWidth = telestration.PenWidth
                                    temp_telestration.Flag = telestration.Flag
                                    temp_telestration.CurrentImage = [TO].mImage

                                    'before assigning telestration.CurrentImage, clear telestration to avoid previous images appearing
                                    telestration.Clear()
                                    CopyTelestration(temp_telestration, telestration)

                                End If

                                Dim unit As GraphicsUnit = GraphicsUnit.Point
                                ' Locks a clone so the overlay's own image, which is reused when
                                ' the overlay fires again, is not locked or disposed.
                                Dim b As Bitmap = CType([TO].mImage.Clone(), Bitmap)
                                Dim r As Rectangle = Rectangle.Round(b.GetBounds(unit))

                                ' The 32bppArgb lock matches the 32 bits per pixel passed to
                                ' SetOverlay.
                                Dim bitmapData As BitmapData = b.LockBits(r, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

                                Me.CalroMex.SetOverlay(bitmapData.Width, bitmapData.Height, bitmapData.Stride,
                                                             32, bitmapData.Scan0)

                                ' Scan0 is only valid while the bits are locked, so unlocking must
                                ' come after SetOverlay.
                                b.UnlockBits(bitmapData)
                                b.Dispose()

                                If Me.CalroMex.OverlayEnabled = False Then
                                    Me.CalroMex.OverlayEnabled = True
                                End If
                                ' Shown blocks re-triggering; paused makes the next tick with a
                                ' nonzero rate take the hide branch below.
                                [TO].mTelestrationShown = True
                                [TO].mTelestrationPaused = True

                            End If

                        ElseIf [TO].mTelestrationPaused And _currentPlayRate <> 0 Then
                            'Time is out. Clear telestration image from screen now

                            timerTelestration.Stop()

                            ' Reached once playback runs again after an overlay pause, whether
                            ' resumed by the user or by the telestration timer. Stopping that
                            ' timer keeps it from resuming playback a second time.
                            If Me.CalroMex.OverlayEnabled Then Me.CalroMex.OverlayEnabled = False
                            [TO].mTelestrationPaused = False

                        ElseIf currentPos < [TO].mFrame Then
                            ' The position moved back before the overlay frame, so the overlay may
                            ' fire again on the next pass.
                            [TO].mTelestrationShown = False
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            ' Errors are only traced, and the next tick tries again.
            Trace.WriteLine("Error in function 'timerOverlays_Tick'. Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fires once after an overlay's duration. It clears the drawing and resumes at normal speed,
    ''' and the overlay tick then hides the overlay image once the rate is nonzero.
    ''' </summary>
    Private Sub pauseForTelestrationDuration(sender As Object, e As EventArgs) Handles timerTelestration.Tick
        timerTelestration.Stop()

        ClearTelestration()

        VideoPlay(1.0)
    End Sub

    ''' <summary>
    ''' Create valid copy of telestration instance
    ''' </summary>
    Private Sub CopyTelestration(ByVal CopyFrom As Telestration, ByVal CopyTo As Telestration)
        'Copy the format and properties to a permanent telestration object
        CopyTo.Alpha = CopyFrom.Alpha
        CopyTo.Color = CopyFrom.Color
        CopyTo.CurrentImage = CType(CopyFrom.CurrentImage.Clone, Bitmap)    'Has to be deep copy
        CopyTo.Flag = CopyFrom.Flag
        CopyTo.PenWidth = CopyFrom.PenWidth
    End Sub

    ''' <summary>
    ''' Covers the video player with the download status control by copying its size and location
    ''' and bringing it to the front.
    ''' </summary>
    Friend Sub ShowCloudDownloadStatus(Optional message As String = "")
        Me.ctrlCloudDownloadStatus.ResetProgress(5)
        Me.ctrlCloudDownloadStatus.Size = Me.CalroMex.Size
        Me.ctrlCloudDownloadStatus.Location = Me.CalroMex.Location
        Me.ctrlCloudDownloadStatus.BringToFront()
        Me.ctrlCloudDownloadStatus.SetLabelText(message)
        Me.ctrlCloudDownloadStatus.Show()
    End Sub

    ''' <summary>
    ''' Only hides the control; progress and text are reset by the next ShowCloudDownloadStatus.
    ''' </summary>
    Friend Sub HideCloudDownloadStatus()
        Me.ctrlCloudDownloadStatus.Hide()
    End Sub

#End Region
#Region " User Clicks "
    ''' <summary>
    ''' Handles a click on a camera-angle thumbnail. It switches to the clip for that angle only if
    ''' the thumbnail is selected and the play has a clip for it. Otherwise the previous angle, clip
    ''' index and highlight are restored.
    ''' </summary>
    Private Sub PlayClickedHandler(sender As Object, e As CameraSource)

        If _currentPlay IsNot Nothing Then
            ' A Scoreboard angle is looked up through the Sideline thumbnail, whose control is the
            ' one re-highlighted on restore.
            If Me.currentCameraAngle.CameraSourceId = CameraSourceId.Scoreboard Then
                Me.currentCameraAngle = Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).CameraSource
            End If

            Dim currentThumbCameraSourceControl As CameraSourceControl = Me.cameraAngleThumbs _
                .GetCameraAngle(Me.currentCameraAngle.CameraSourceId).CameraSourceControl
            ' The saved copies let both failure paths return to the state from before the click.
            Dim holdcurrentCameraAngle = currentCameraAngle.ShallowCopy()
            Dim holdcurrentVideoClipIndex = currentVideoClipIndex

            Me.ClearCurrentCameraAngleHighlight()

            currentCameraAngle = Me.cameraAngleThumbs.GetCameraAngle(e.CameraSourceId).CameraSource

            If Not Me.cameraAngleThumbs.GetCameraAngle(e.CameraSourceId).IsSelected Then
                currentThumbCameraSourceControl.Highlighted = True

                currentCameraAngle = holdcurrentCameraAngle
                currentVideoClipIndex = holdcurrentVideoClipIndex
            Else
                ' For angles not mapped below, the index stays 0 and the first clip of the play is
                ' loaded.
                currentVideoClipIndex = 0

                If Me.currentCameraAngle.CameraSourceId = CameraSourceId.Sideline Then
                    ' IndexOf gives -1 when the looked-up view is not in the play's clip list,
                    ' which triggers the restore path.
                    currentVideoClipIndex = _currentPlay.VideoClips _
                                                      .IndexOf(
                                                          Me.GetPlayViewDetails(_currentPlay, "CoachSideline", 1))

                ElseIf Me.currentCameraAngle.CameraSourceId = CameraSourceId.EndZone Then
                    currentVideoClipIndex = _currentPlay.VideoClips _
                                                      .IndexOf(
                                                          Me.GetPlayViewDetails(_currentPlay, "CoachEndzone", 1))

                ElseIf Me.currentCameraAngle.CameraSourceId = CameraSourceId.EndZone2 Then
                    currentVideoClipIndex = _currentPlay.VideoClips _
                                                      .IndexOf(
                                                          Me.GetPlayViewDetails(_currentPlay, "CoachEndzone2", 1))

                ElseIf Me.currentCameraAngle.CameraSourceId = CameraSourceId.Truck Then
                    currentVideoClipIndex = _currentPlay.VideoClips _
                                                      .IndexOf(
                                                          Me.GetPlayViewDetails(_currentPlay, "Network", 1))

                ElseIf Me.currentCameraAngle.CameraSourceId = CameraSourceId.All29 Then
                    currentVideoClipIndex = _currentPlay.VideoClips _
                                                      .IndexOf(
                                                          Me.GetPlayViewDetails(_currentPlay, "All29", 1))

                End If

                ' A new clip always starts from its first chunk.
                currentChunkIndex = 0

                If currentVideoClipIndex <> -1 Then
                    Me.ChangeVideoClip(0, True)
                    Me.SetCurrentCameraAngleHighlight()
                Else
                    currentThumbCameraSourceControl.Highlighted = True

                    currentCameraAngle = holdcurrentCameraAngle
                    currentVideoClipIndex = holdcurrentVideoClipIndex
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ignores isSelected and re-raises with the full current angle list, so listeners always get
    ''' the whole selection.
    ''' </summary>
    Private Sub StarClickedHandler(ByVal sender As Object, ByVal isSelected As Boolean)
        RaiseEvent SelectedCameraAnglesChanged(sender, New SelectedCameraAnglesChangedEventArgs(Me.cameraAngleThumbs _
            .GetCameraAnglesList()))
    End Sub

#End Region
#Region " Public Sub "

    ''' <summary>
    ''' Both overloads forward to the play list's refresh.
    ''' </summary>
    Public Sub RefreshPlayList(ByVal playId As Integer)
        ucPlayList.RefreshList(playId)
    End Sub

    Public Sub RefreshPlayList()
        ucPlayList.RefreshList()
    End Sub
#End Region

    ''' <summary>
    ''' Copies the video clips that were found for a play into the matching play of the play list.
    ''' </summary>
    Private Sub FindVideoCompletedHandler(sender As Object, e As FindVideoCompletedEventArgs)

        ' Aborted searches are ignored. The play is matched by PlayId; SingleOrDefault throws on
        ' duplicate ids, and the empty catch then leaves the list unchanged.
        Try
            If e.IsAborted Then
                Exit Sub
            End If

            Dim oPlay As Play = (From v In ucPlayList.Plays Where v.PlayId = e.Play.PlayId).SingleOrDefault()
            If oPlay IsNot Nothing Then
                oPlay.VideoClips = e.Play.VideoClips
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region " Battery Likes "

#Region " Timer Events "

    ''' <summary>
    ''' Each tick refreshes the controller battery display.
    ''' </summary>
    Private Sub xbox360BatteryCheckTimer_Tick(sender As Object, e As EventArgs) Handles xbox360BatteryCheckTimer.Tick
        UpdateXBOXBatteryLevel()
    End Sub

#End Region

#End Region

#Region " Timer.tick event to update the time counter "

    ''' <summary>
    ''' Formats the time counter according to _timeCodeDisplay: SMPTE drop or non-drop from the
    ''' player, the frame's embedded timecode shifted to local time or left as UTC, or otherwise the
    ''' raw frame position. Any error leaves the previous text on screen.
    ''' </summary>
    Private Sub timerFrame_Tick(sender As Object, e As EventArgs) Handles timerFrame.Tick

        Try

            If Not Me.calroMexInitialized Then Exit Sub

            Dim time_counter As String

            If Me._timeCodeDisplay = enumTimeCodeDisplay.Drop Then
                time_counter = Me.CalroMex.PositionSMPTEDrop.ToString()
            ElseIf Me._timeCodeDisplay = enumTimeCodeDisplay.NonDrop Then
                time_counter = Me.CalroMex.PositionSMPTE.ToString()
            ElseIf Me._timeCodeDisplay = enumTimeCodeDisplay.TimecodeLocal Then
                Dim local As TimeZoneInfo = TimeZoneInfo.Local
                Dim CurrentPlayGameStartTime As Date
                Dim clockFrame2 As Global.CalroMex.VideoFrameInformation = Me.CalroMex.CurrentVideoFrameInformation
                ' The embedded timecode counts as valid only when the frame type is nonzero, the
                ' fields are not all zero and hours, minutes and seconds are not all 255.
                ' Otherwise 00:00:00:00 is shown.
                If (Not CType(clockFrame2.frame_type, Integer) = 0 And Not (clockFrame2.timecode.hours = 0 And clockFrame2.timecode.minutes = 0 And clockFrame2.timecode.seconds = 0 And clockFrame2.timecode.frames = 0)) And
                    Not (clockFrame2.timecode.hours = 255 And clockFrame2.timecode.minutes = 255 And clockFrame2.timecode.seconds = 255) Then
                    ' With no current play the timecode is shown without the local offset.
                    If Me.ucPlayList.Plays.Count > 0 And _currentPlay IsNot Nothing Then
                        ' Falls back to now when the game date is empty or cannot be parsed. The
                        ' date plus start time is tried first, then the date alone.
                        CurrentPlayGameStartTime = Date.Now
                        If (_currentPlay.GameDate <> "") Then
                            If Not DateTime.TryParse(_currentPlay.GameDate & " " & CurrentPlay.GameStartTime, CurrentPlayGameStartTime) Then
                                If Not DateTime.TryParse(_currentPlay.GameDate, CurrentPlayGameStartTime) Then
                                    logger.Warn("Could not parse date from:'" & _currentPlay.GameDate & "' & '" & CurrentPlay.GameStartTime & "'")
                                End If
                            End If
                        End If

                        Dim i As Short
                        ' Applies the whole hours of the local UTC offset, adding for a positive
                        ' offset and subtracting for a negative one, wrapping across midnight.
                        ' Minutes of a half-hour offset are dropped. Example: with an offset of
                        ' -5 h and timecode hour 2, the hour steps 1, 0, 23, 22, 21.
                        Dim offsetHours As Integer = local.GetUtcOffset(CurrentPlayGameStartTime).Hours
                        For i = 1 To Math.Abs(offsetHours)
                            If offsetHours > 0 Then
                                clockFrame2.timecode.hours = (clockFrame2.timecode.hours + 1) Mod 24
                            Else
                                If clockFrame2.timecode.hours = 0 Then clockFrame2.timecode.hours = 24
                                clockFrame2.timecode.hours -= 1
                            End If
                        Next
                        time_counter = ExtensionMethods.ToDisplayString(clockFrame2.timecode)
                    Else
                        time_counter = ExtensionMethods.ToDisplayString(clockFrame2.timecode)
                    End If
                Else
                    clockFrame2.timecode.hours = 0
                    clockFrame2.timecode.minutes = 0
                    clockFrame2.timecode.seconds = 0
                    clockFrame2.timecode.frames = 0
                    time_counter = ExtensionMethods.ToDisplayString(clockFrame2.timecode)
                End If
            ElseIf Me._timeCodeDisplay = enumTimeCodeDisplay.TimecodeUTC Then
                Dim clockFrame2 As Global.CalroMex.VideoFrameInformation = Me.CalroMex.CurrentVideoFrameInformation
                If (Not CType(clockFrame2.frame_type, Integer) = 0 And Not (clockFrame2.timecode.hours = 0 And clockFrame2.timecode.minutes = 0 And clockFrame2.timecode.seconds = 0 And clockFrame2.timecode.frames = 0)) And
                    Not (clockFrame2.timecode.hours = 255 And clockFrame2.timecode.minutes = 255 And clockFrame2.timecode.seconds = 255) Then
                    time_counter = ExtensionMethods.ToDisplayString(clockFrame2.timecode)
                Else
                    clockFrame2.timecode.hours = 0
                    clockFrame2.timecode.minutes = 0
                    clockFrame2.timecode.seconds = 0
                    clockFrame2.timecode.frames = 0
                    time_counter = ExtensionMethods.ToDisplayString(clockFrame2.timecode)
                End If
            Else
                ' N0 adds group separators, so frame 12345 shows as 12,345 under an English
                ' culture.
                time_counter = Me.CalroMex.Position.ToString("N0")
            End If

            Me.rlblTimeCounter.SetTextThreadSafe(time_counter)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Play Clip Methods "
    ''' <summary>
    ''' Advances to the next angle only for a play with a real PlayId (not 0 or -1) or for an MXF
    ''' file. Otherwise it empties the player and tells listeners the media file is now empty.
    ''' </summary>
    Private Sub PlayNextCameraAngle(Optional ByVal autoPlay As Boolean = True)

        If Not Me.calroMexInitialized Then
            Exit Sub
        End If

        If (Me._currentPlay.PlayId <> 0 And Me._currentPlay.PlayId <> -1) Or Me.isPlayingMXFFile Then
            Me.ChangeVideoClip(1, autoPlay)
        Else
            Me.CalroMex.ClearCurrentMedia()
            RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs("", ""))
            _isPlaying = False
        End If

    End Sub

    ''' <summary>
    ''' Needs an initialized player and a current angle. Otherwise it clears media the same way as
    ''' PlayNextCameraAngle.
    ''' </summary>
    Private Sub PlayPrevCameraAngle(Optional ByVal autoPlay As Boolean = True)

        If Me.calroMexInitialized And Me.currentCameraAngle IsNot Nothing Then
            Me.ChangeVideoClip(-1, autoPlay)
        Else
            Me.CalroMex.ClearCurrentMedia()
            RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs("", ""))
            _isPlaying = False
        End If

    End Sub

#End Region

#Region " Video Clip Methods "

    Private Sub SetupPlay()
        Me.lblPlayDesc.SetTextThreadSafe(_currentPlay.PlayDescription)
        Me.PlayId = _currentPlay.PlayId
    End Sub

    ''' <summary>
    ''' Loads and plays the current clip's media when its file exists. If the file is missing, or
    ''' the play has angles marked missing, it shows a not-found or downloading state and may queue
    ''' a cloud download.
    ''' </summary>
    Private Sub PlayCurrentCameraAngle()

        If _currentPlay IsNot Nothing And Me.currentCameraAngle IsNot Nothing And Me.currentVideoClip IsNot Nothing Then
            Dim currentFilePath As String

            Dim oMediaFile As Chunk.MediaFile = Nothing

            Me.rlblVideoNotFound.Visible = False
            Me.rlblVideoNotFoundPath.Visible = False

            Me.ctrlCloudDownloadStatus.Visible = False

            Me.ClearCurrentCameraAngleHighlight()

            If Me.currentVideoClip IsNot Nothing Then

                ' A negative chunk index from a backward step is clamped to the first chunk.
                If currentChunkIndex < 0 Then
                    currentChunkIndex = 0
                End If
                ' Skips chunks that yield no media file. The loop ends when a file is found or
                ' when the last chunk has been tried.
                While (currentChunkIndex >= 0 AndAlso currentChunkIndex < Me.currentVideoClip.collChunks.Count)
                    Dim oChunk As Chunk = Me.currentVideoClip.collChunks(currentChunkIndex)
                    oMediaFile = Me.GetPlayViewAndChunkDetails(Me.currentVideoClip, CType(currentChunkIndex, Short))

                    If (oMediaFile IsNot Nothing) Then
                        Exit While
                    End If
                    currentChunkIndex += 1
                End While

                ' With no media file the path is empty; File.Exists then returns False and the
                ' missing-video branch runs.
                currentFilePath = If(oMediaFile IsNot Nothing, oMediaFile.FullPath, "")

                Me.SetTopAndBottomText()

                ' Missing angles force this branch even when the file itself exists.
                If (IO.File.Exists(currentFilePath) = False) Or _currentPlay.VideoMissingAngles.Count > 0 Then
                    ' Cloud download is offered only when cloud video is enabled, the league is
                    ' NFL and nothing is currently playing. Otherwise it shows not found.
                    If [Global].gCloudVideoEnabled And _currentPlay.League = "NFL" AndAlso Not _isPlaying Then
                        ' The PREGAME play's id is changed to 0 on the play object itself before
                        ' the queue check and the download request.
                        If _currentPlay.PlayId = 1 And _currentPlay.PlayDescription = "PREGAME" Then
                            _currentPlay.PlayId = 0
                        End If

                        ' If the play is already queued or downloading, neither message is shown;
                        ' only the missing angles are cleared and the player emptied.
                        If Not CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(_currentPlay.PlayId) _
                            And Not videoFinder.IsPlayDownloading(_currentPlay.PlayId) Then

                            If _currentPlay.VideoMissingAngles.Count > 0 Then
                                Dim doDownload As Boolean = True
                                ' The user is asked only when there is no cloud login result;
                                ' answering No shows not found.
                                If CloudDownloadService.CloudDownloadServiceAPI.GetLoginResult() Is Nothing AndAlso
                                    RadMessageBox.Show("Video not found in any of your media paths. Do you want to connect to the Cloud to download?",
                                                       "Connect to Cloud?",
                                                       Windows.Forms.MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = Windows.Forms.DialogResult.No Then
                                    doDownload = False
                                End If

                                If doDownload Then
                                    ' Files go under a Cloud folder inside the configured download
                                    ' path, the same root CheckIfXMLDownloadedDownloadGame
                                    ' searches.
                                    CloudDownloadService.CloudDownloadServiceAPI.QueueDownload([Global].gLeague, _currentPlay.Season,
                                                             _currentPlay.SeasonType, _currentPlay.Week,
                                                             _currentPlay.Gamekey, _currentPlay.PlayId,
                                                             Path.Combine(Path.GetFullPath([Global].gCloudVideoDownloadPath), "Cloud"),
                                                             _currentPlay.VideoMissingAngles.ToArray())

                                    Me.ShowVideoDownloadingControl(Me.currentVideoClip.FullPath, Me.GetSelectedPlayShots(), _currentPlay.VideoMissingAngles.Count)
                                Else
                                    Me.ShowVideoNotFound(Me.currentVideoClip.FullPath, Me.GetSelectedPlayShots())
                                End If
                            Else
                                Me.ShowVideoNotFound(Me.currentVideoClip.FullPath, Me.GetSelectedPlayShots())
                            End If
                        End If
                        ' Cleared on every pass through this branch, so the same angles are not
                        ' queued again on the next call.
                        _currentPlay.VideoMissingAngles.Clear()
                    Else
                        Me.ShowVideoNotFound(currentFilePath, Me.GetSelectedPlayShots())
                    End If

                    ' Empties the player so the previous clip is not left on screen beside the
                    ' not-found message.
                    Me.CalroMex.ClearMedia()

                Else
                    If Not String.IsNullOrEmpty(currentFilePath) Then
                        Me.SetCurrentCameraAngleHighlight()

                        Me.CalroMex.SetCurrentMedia(currentFilePath, 0, -1)
                        RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs(currentFilePath, ""))
                        Me.VideoPlay(1.0)
                        ' While True, later calls skip the cloud download prompt.
                        _isPlaying = True
                    End If
                End If


                ' Annotations are shown whether or not the video was found.
                presentationMode.SetBottomText(currentVideoClip.Annotations)

            End If
        End If

    End Sub


#End Region

#Region "Live Logging "

    ''' <summary>
    ''' Polls for the game XML in the download folder. Once it appears, it stops the polling timer
    ''' and queues, for each play with a nonzero PlayId, every media file at the user's bitrates
    ''' that is not yet on disk. After 10 polls without the XML, or when there are no plays, polling
    ''' stops.
    ''' </summary>
    Friend Sub CheckIfXMLDownloadedDownloadGame(sender As Object, e As EventArgs)
        Try
            Dim firstPlay As Play = Nothing
            If (Plays.Count > 0) Then
                firstPlay = Plays(0)
                ' The folder is <download path>\Cloud\League\Season\SeasonType\Week\<home> vs
                ' <visitor>, built from the first play.
                Dim gameFolder As String = Path.Combine(Path.GetFullPath([Global].gCloudVideoDownloadPath), "Cloud") & "\" & firstPlay.League & "\" & firstPlay.Season & "\" & firstPlay.SeasonType & "\" & firstPlay.Week & "\" & firstPlay.HomeClubName & " vs " & firstPlay.VisitClubName
                Dim gamexml As String = ""
                If (Directory.Exists(gameFolder)) Then
                    ' For Gamekey 123 the pattern is G123*_v3.xml; only the first match is used.
                    Dim files As String() = Directory.GetFiles(gameFolder, "G" + CType(firstPlay.Gamekey, String) + "*" + "_v3.xml")
                    If files.Length > 0 Then
                        gamexml = files(0)
                    End If
                End If
                If (Not gamexml = "") Then
                    mTimerXMLDownloadedDownloadGame.Stop()
                    mNumCheckIfXMLDownloadedDownloadGame = 0
                    For Each oPlay As Play In Plays
                        ' Plays with PlayId 0 are skipped.
                        If (Not oPlay.PlayId = 0) Then
                            Dim locatorGame As LocatorGame = [Global].gLocatorGames.GetGame(oPlay.Gamekey)
                            Dim downloadList As New List(Of String)()
                            For Each res As VideoClip In oPlay.VideoClips
                                ' Plays already queued or downloading add nothing to the list.
                                If Not CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(oPlay.PlayId) _
                                    And Not videoFinder.IsPlayDownloading(oPlay.PlayId) Then

                                    Dim locatorCamera As LocatorCameraSource = locatorGame.LocatorCameraSources.GetCameraSource(res.LocationCameraSourceID)
                                    For Each oChunk As Chunk In res.collChunks
                                        For Each oMediaFile As Chunk.MediaFile In oChunk.collMediaFiles
                                            ' Only files at one of the two bitrates chosen from
                                            ' the user's quality settings for this camera are
                                            ' considered.
                                            If (oMediaFile.Bitrate = Helpers.UserVideoQualityBitrate(locatorCamera) Or oMediaFile.Bitrate = Helpers.UserVideoQualityBitrateOption2(locatorCamera)) Then
                                                ' Rewrites FullPath on the shared media file so that
                                                ' later playback looks in the cloud folder.
                                                oMediaFile.FullPath = Path.Combine(Path.Combine(Path.GetFullPath([Global].gCloudVideoDownloadPath), "Cloud"), oMediaFile.RelativePath)
                                                ' In effect: the path is empty or no file exists
                                                ' there.
                                                If (Not oMediaFile.FullPath = "" AndAlso Not File.Exists(oMediaFile.FullPath)) Or oMediaFile.FullPath = "" Then
                                                    ' Builds tokens as _camera(4
                                                    ' digits)_chunk(3)_bitrate(5); camera 12, chunk 3,
                                                    ' bitrate 1500 give _0012_003_01500.
                                                    downloadList.Add("_" + Format(CInt(locatorCamera.ID), "0000") + "_" + Format(CInt(oChunk.ID), "000") + "_" + Format(CInt(oMediaFile.Bitrate), "00000"))
                                                End If
                                            End If
                                        Next
                                    Next
                                End If
                            Next
                            If downloadList.Count > 0 Then
                                CloudDownloadService.CloudDownloadServiceAPI.QueueDownload([Global].gLeague, oPlay.Season,
                                    oPlay.SeasonType, oPlay.Week,
                                    oPlay.Gamekey, oPlay.PlayId,
                                    Path.Combine(Path.GetFullPath([Global].gCloudVideoDownloadPath), "Cloud"),
                                    downloadList.ToArray())
                            End If
                            downloadList.Clear()
                        End If
                    Next
                    ' A queue count of 0 after all plays means nothing was missing, so the user is
                    ' told all video was found.
                    [Global].gDownloadingGameQueueCount = CloudDownloadService.CloudDownloadServiceAPI.DownloadQueueCount()
                    If ([Global].gDownloadingGameQueueCount > 0) Then
                        [Global].gDownloadingGame = True
                    Else
                        RadMessageBox.Show("All video for selected Game found.", [Global].gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
                    End If
                Else
                    ' Counts only polls where plays exist but the XML is still absent.
                    mNumCheckIfXMLDownloadedDownloadGame += 1
                End If
            End If
            ' Non-short-circuit Or; stops on an empty play list or on the 10th miss, then resets
            ' the counter.
            If firstPlay Is Nothing Or mNumCheckIfXMLDownloadedDownloadGame = 10 Then
                mTimerXMLDownloadedDownloadGame.Stop()
                mNumCheckIfXMLDownloadedDownloadGame = 0
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in function 'CheckIfXMLDownloadedDownloadGame'. Error: " & ex.Message)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Scans forward from currentVideoClipIndex for the first clip whose source maps to a selected
    ''' camera thumbnail. It moves the angle highlight as it goes. If nothing matches, the index
    ''' ends one below its starting value and Nothing is returned.
    ''' </summary>
    Private Function GetNextVideoClip(oPlay As Play) As VideoClip
        ' Recorded before clamping so the no-match result is based on the caller's index.
        Dim startIndex As Int16 = Me.currentVideoClipIndex
        Dim oVideoClip As VideoClip = Nothing

        ' Runs at most once; it just clamps a negative index to 0.
        While currentVideoClipIndex < 0
            currentVideoClipIndex = 0
        End While

        While currentVideoClipIndex <= oPlay.VideoClips.Count - 1

            Dim oGetVideoClip As VideoClip = oPlay.VideoClips(currentVideoClipIndex)

            ' Clips with no source, or NONE, are resolved by GetVideoClipDetails without checking
            ' any thumbnail.
            If oGetVideoClip.Source = "" Or oGetVideoClip.Source = "NONE" Then
                oVideoClip = Me.GetVideoClipDetails(oPlay)
            Else
                Dim oCameraAngle As CameraAngleThumbnail = Me.cameraAngleThumbs.GetCameraAngle(oGetVideoClip.Source)

                ' A scoreboard clip with no thumbnail still plays the CoachScoreboard view, with
                ' the Sideline thumbnail highlighted.
                If oCameraAngle Is Nothing And
                   (oGetVideoClip.Source = "CoachScoreboard" Or UCase(oGetVideoClip.Source) = "SCOREBOARD") Then
                    oVideoClip = Me.GetPlayViewDetails(oPlay, "CoachScoreboard", 1)

                    Me.ClearCurrentCameraAngleHighlight()
                    Me.currentCameraAngle = Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).CameraSource
                    Me.SetCurrentCameraAngleHighlight()


                ElseIf oCameraAngle IsNot Nothing AndAlso oCameraAngle.IsSelected Then
                    ' Each branch needs both the source text, given as a full view name or its
                    ' short upper-case form, and the thumbnail's own angle to agree.
                    If (oGetVideoClip.Source = "CoachScoreboard" Or UCase(oGetVideoClip.Source) = "SCOREBOARD") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.Scoreboard Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "CoachScoreboard", 1)

                    ElseIf (oGetVideoClip.Source = "CoachSideline" Or UCase(oGetVideoClip.Source) = "SIDELINE") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.Sideline Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "CoachSideline", 1)

                    ElseIf (oGetVideoClip.Source = "CoachEndzone" Or UCase(oGetVideoClip.Source) = "ENDZONE") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.EndZone Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "CoachEndzone", 1)
                    ElseIf (oGetVideoClip.Source = "CoachEndzone2" Or UCase(oGetVideoClip.Source) = "ENDZONE2") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.EndZone2 Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "CoachEndzone2", 1)

                    ElseIf (UCase(oGetVideoClip.Source) = "NETWORK") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.Truck Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "Network", 1)

                    ElseIf (UCase(oGetVideoClip.Source) = "ALL29") And oCameraAngle.CameraSource.CameraSourceId = CameraSourceId.All29 Then
                        oVideoClip = Me.GetPlayViewDetails(oPlay, "All29", 1)

                    ElseIf (UCase(oGetVideoClip.Source) = "NONE") Then
                        oVideoClip = Me.GetVideoClipDetails(oPlay)
                    End If

                    If Me.currentCameraAngle IsNot Nothing AndAlso
                        Me.currentCameraAngle.CameraSourceId = CameraSourceId.Scoreboard Then
                        Me.currentCameraAngle = Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).CameraSource
                    End If

                    Me.ClearCurrentCameraAngleHighlight()
                    ' The highlight moves to this angle even when no view matched; the loop then
                    ' goes on to the next clip.
                    Me.currentCameraAngle = oCameraAngle.CameraSource
                    Me.SetCurrentCameraAngleHighlight()
                End If
            End If

            If oVideoClip IsNot Nothing Then
                Exit While
            Else
                currentVideoClipIndex += 1
            End If
        End While

        ' With a start index of 2 and no match, the index is left at 1.
        If oVideoClip Is Nothing Then
            currentVideoClipIndex = startIndex - 1
        End If

        Return oVideoClip

    End Function


End Class


End Namespace
