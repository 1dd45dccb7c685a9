' Keeps the main window in step with an embedded video player and handles its timers and mouse
' input. A status timer updates the mode label, trackbar and clock labels from the player's
' duration and position. It also repeats held d-pad presses and, in live mode, shows either a
' blank video with an unavailable overlay or a not-live overlay, depending on how close playback
' is to the end. Other timers expire overlays, check disk space, resume playback after an internal
' pause, and switch to a capture file once it grows large enough. Mouse clicks step a zoom level
' between 1 and 5, and a one-shot timer hides the cursor once the pointer stays still for a delay.
Imports System.IO
Imports System.Threading
Imports LorleNia
Imports SelveTec
Imports VideoTagAPI

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each constructor sets exactly one of the three fields and leaves the others Nothing, so the
    ''' kind of request is told by which field is non-Nothing.
    ''' </summary>
    Private Class PendingRequest
        Friend ReadOnly Channel As ChannelsClass.Channel
        Friend ReadOnly Recording As RecordingsClass.Recording
        Friend ReadOnly MediaPath As String

        Friend Sub New(ByVal _Channel As ChannelsClass.Channel)
            Channel = _Channel
        End Sub

        Friend Sub New(ByVal _Recording As RecordingsClass.Recording)
            Recording = _Recording
        End Sub

        Friend Sub New(ByVal _MediaPath As String)
            MediaPath = _MediaPath
        End Sub
    End Class

    Private Enum ChannelDirection
        Up = 0
        Down = 1
    End Enum

    ''' <summary>
    ''' Identifies which overlay SetOverlay shows; Timer1_Tick passes Unavailable and NotLive.
    ''' </summary>
    Private Enum OverlayID
        Unavailable = 1
        NotLive = 2
        Channels = 3
        Fullscreen = 4
        DiskSpace = 5
        TagName = 6
    End Enum

    ''' <summary>
    ''' Mirrors the Win32 ICONINFO layout that GetIconInfo fills and CreateIconIndirect reads in
    ''' CreateCursor.
    ''' </summary>
    Public Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

    Private Delegate Sub DisposeDelegate()

    ''EVENTS
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim CurrentPositionDate As DateTime
        Dim DurationDate As DateTime
        ' The blank placeholder video is recognised by its file name appearing in the current
        ' media path, and is treated below like having no media at all.
        Dim BlankVideoLoaded As Boolean = CalroMex.CurrentMedia.Contains(mBlankVideoFileName)

        If mLiveMode Then
            ' Comparing before assigning avoids re-setting the label on every tick.
            If Me.txtMode.Text <> "Watching Live TV" Then
                Me.txtMode.Text = "Watching Live TV"
                Me.txtMode.ForeColor = Color.LimeGreen
            End If
        Else
            If Me.txtMode.Text <> "Watching DVR Recording" Then
                Me.txtMode.Text = "Watching DVR Recording"
                Me.txtMode.ForeColor = Color.Red
            End If
        End If

        ' With no media or only the blank video, everything resets to zero and mLastViewedFrame
        ' goes to -1, so the live high-water mark starts fresh when real media loads.
        If Me.CalroMex.CurrentMedia = "" Or BlankVideoLoaded Then
            TrackBar1.Maximum = 0
            TrackBar1.Value = 0
            Me.lblStartTime.Text = "00:00:00"
            Me.lblEndTime.Text = "00:00:00 / 00:00:00"

            If Me.CalroMex.FullScreen Then Me.CalroMex.BottomText = "  00:00:00"

            mLastViewedFrame = -1
        Else
            ' Only runs when duration or position changed. Maximum is assigned before Value
            ' because Value must stay within 0..Maximum, and a position past the old maximum would
            ' otherwise throw.
            If (TrackBar1.Maximum <> Me.CalroMex.Duration) Or (TrackBar1.Value <> Me.CalroMex.Position) Then
                Try
                    TrackBar1.SuspendLayout()
                    TrackBar1.Maximum = Me.CalroMex.Duration
                    TrackBar1.Value = Me.CalroMex.Position

                    ' mLastViewedFrame keeps the furthest position reached in live mode; this line
                    ' only ever raises it.
                    If mLiveMode And TrackBar1.Value > mLastViewedFrame Then mLastViewedFrame = TrackBar1.Value
                    ' Clock times are the SMPTE seconds added to the time shown in lblStartTime,
                    ' e.g. a start of 07:00:00 PM and a position of 90 seconds gives 07:01:30 PM.
                    ' If the label text can't be parsed as a date, the exception lands in the
                    ' Catch below.
                    CurrentPositionDate = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(Me.CalroMex.PositionSMPTEDrop), CDate(Me.lblStartTime.Text))
                    DurationDate = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(Me.CalroMex.DurationSMPTEDrop), CDate(Me.lblStartTime.Text))

                    lblEndTime.SuspendLayout()
                    lblEndTime.Text = String.Format("{0} / {1}", CurrentPositionDate.ToString("hh:mm:ss tt"), DurationDate.ToString("hh:mm:ss tt"))

                    If Me.CalroMex.FullScreen Then
                        ' A position of 07:01:30 PM against a duration of 07:05:00 PM shows
                        ' "(-00:03:30)".
                        Dim RemainingTime As TimeSpan = DurationDate.Subtract(CurrentPositionDate)
                        Me.CalroMex.BottomText = CurrentPositionDate.ToString("hh:mm:ss tt") & "     (-" & RemainingTime.ToString("hh\:mm\:ss") & ")"
                    End If
                Catch ex As Exception
                    ' Errors are shown only in debug mode; otherwise they are swallowed so the
                    ' timer keeps ticking.
                    If gDebugMode Then MessageBox(ex.Message, MsgBoxStyle.Critical, "Timer1.Tick1", True)
                Finally
                    TrackBar1.ResumeLayout()
                    lblEndTime.ResumeLayout()
                End Try
            End If
        End If

        Try
            ' Each tick adds the timer interval while a d-pad button is held. Once 500 ms have
            ' built up, Up or Down fires on every tick, because the counter is not cleared until
            ' release. With a 100 ms interval, repeats begin on the fifth tick.
            If mDpadButtonDown <> 0 Then
                mDpadRepeatMS += Timer1.Interval

                If mDpadRepeatMS >= 500 Then
                    Select Case mDpadButtonDown
                        Case XBox360Button.DPAD_UP
                            GamePad_Up()
                        Case XBox360Button.DPAD_DOWN
                            GamePad_Down()
                    End Select
                End If
            Else
                mDpadRepeatMS = 0
            End If
        Catch ex As Exception
            If gDebugMode Then MessageBox(ex.Message, MsgBoxStyle.Critical, "Timer1.Tick2", True)
        End Try

        Try
            If mLiveMode Then
                ' Waits 10 seconds after a channel change so a newly tuned feed has time to start.
                ' After that, a feed within 1 second of its end with no active recordings, or a
                ' blank video, counts as unavailable.
                If DateDiff(DateInterval.Second, mLastChannelChangeTime, Now) >= 10 Then
                    If (MediaNearEnd(1) AndAlso mSelveTec.ActiveRecordings.Length = 0) Or BlankVideoLoaded Then
                        ' The blank video and unavailable overlay are set only for IPTV, only when
                        ' no timed overlay is running and only while the feed monitor is on; in
                        ' every case the GoTo then skips the not-live handling.
                        If gConfiguration.InputSource.ToLower = InputSource.IPTV.ToString.ToLower And
                            Not timerOverlay.Enabled And mFeedMonitorEnabled Then
                            SetBlankVideo()
                            SetOverlay(OverlayID.Unavailable, String.Format(mChannelUnavailable, mChannels.LastChannelViewed.Position, mChannelUnavailableError), New Font("Calibri", 20.0F, FontStyle.Bold), "White", 400.0F, 300.0F, My.Resources.unavailable, 0, False)
                        End If
                        GoTo EndSub
                    End If
                End If

                ' Being further than NotLiveSeconds from the end shows the NotLive overlay with
                ' yellow bottom text, unless a timed overlay is active. Once playback is near the
                ' end again, an overlay not owned by timerOverlay is hidden and the tag index is
                ' reset.
                Dim Near As Boolean = MediaNearEnd(gConfiguration.NotLiveSeconds)
                If Not Near Then
                    If Not timerOverlay.Enabled Then
                        SetOverlay(OverlayID.NotLive, "", Nothing, "", 0.0F, 0.0F, My.Resources.NotLive3, 0, False)
                        Me.CalroMex.BottomForeColor = Color.Yellow
                    End If
                ElseIf Not timerOverlay.Enabled AndAlso Me.CalroMex.OverlayEnabled Then
                    Me.CalroMex.OverlayEnabled = False
                    Me.CalroMex.BottomForeColor = Color.White
                End If
                If Near Then
                    resetCurrentTag()
                End If
            Else
                ' When watching a recording, any leftover overlay not owned by timerOverlay is
                ' cleared.
                If Not timerOverlay.Enabled AndAlso Me.CalroMex.OverlayEnabled Then
                    Me.CalroMex.OverlayEnabled = False
                    Me.CalroMex.BottomForeColor = Color.White
                End If
            End If
        Catch ex As Exception
            If gDebugMode Then MessageBox(ex.Message, MsgBoxStyle.Critical, "Timer1.Tick3", True)
        End Try
EndSub:
        ' The debug title shows duration and position in three forms, the seconds between the
        ' duration's clock time and now, and how many internal pauses occurred.
        If gDebugMode Then
            Me.Text = String.Format("Dur={0} DurSec={1} DurSMPTEDrop={2} | Pos={3} PosSec={4} PosSMPTEDrop={5} | TimeDiscrepancy={6} | MediaPausedInternallyCount={7}",
                                    Me.CalroMex.Duration, Me.CalroMex.DurationSeconds.ToString("0.00"), Me.CalroMex.DurationSMPTEDrop,
                                    Me.CalroMex.Position, Me.CalroMex.PositionSeconds.ToString("0.00"), Me.CalroMex.PositionSMPTEDrop,
                                    DateDiff(DateInterval.Second, TimeValue(DurationDate.ToString), TimeValue(Now.ToString)), mMediaPausedInternallyCount)
        End If
    End Sub

    ''' <summary>
    ''' Retries capture when no recordings are active and the feed has ended or is blank. Attempts
    ''' are limited to one per 30 seconds, and lastCaptureAttempt is set before the call so a failed
    ''' StartCapture still waits. The input source decides which channel list supplies the last
    ''' viewed channel.
    ''' </summary>
    Private Sub MonitorFeed()
        If mFeedMonitorEnabled Then
            Try
                If mSelveTec Is Nothing OrElse mSelveTec.ActiveRecordings.Length = 0 Then
                    If (MediaNearEnd(1) Or Me.CalroMex.CurrentMedia.Contains(mBlankVideoFileName)) AndAlso DateDiff(DateInterval.Second, lastCaptureAttempt, Now) > 30 Then
                        lastCaptureAttempt = Now
                        If gConfiguration.InputSource.ToLower = InputSource.TVTuner.ToString.ToLower Then
                            StartCapture(Nothing, mChannelsTuner.LastChannelViewed)
                        Else
                            StartCapture(mChannels.LastChannelViewed, Nothing)
                        End If
                    End If
                End If
            Catch ex As Exception
                If gDebugMode Then MessageBox(ex.Message, MsgBoxStyle.Critical, "MonitorFeed", True)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Layout stays suspended for the whole drag-resize and resumes in ResizeEnd, which also stores
    ''' the final bounds in the configuration.
    ''' </summary>
    Private Sub Main_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Me.SuspendLayout()
    End Sub


    Private Sub Main_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.ResumeLayout()
        gConfiguration.WindowBounds = Me.Bounds
    End Sub


    ''' <summary>
    ''' The first PlayMedia argument is used as a play rate here. Pressing play at normal speed
    ''' pauses with 0; from pause, fast forward (3) or rewind (-3) it resumes at 1.
    ''' </summary>
    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        If Me.CalroMex.PlayRate = 1 Then
            PlayMedia(0, "", 0, 0)
        Else
            PlayMedia(1, "", 0, 0)
        End If
    End Sub

    Private Sub btnFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFF.Click
        PlayMedia(3, "", 0, 0)
    End Sub

    Private Sub btnRew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRew.Click
        PlayMedia(-3, "", 0, 0)
    End Sub

    Private Sub btnBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBegin.Click
        Me.CalroMex.Position = 0
        TrackBar1.Value = 0
        PlayMedia(1, "", 0, 0)
    End Sub

    ''' <summary>
    ''' Pauses, seeks near the end, syncs the trackbar, then resumes. With LiveOffset at 5 seconds
    ''' and a 600-second duration it seeks to 595 seconds; otherwise it goes 15 Position units
    ''' before Duration.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        PlayMedia(0, "", 0, 0)
        If gConfiguration.LiveOffset > 0 Then
            Me.CalroMex.PositionSeconds = Me.CalroMex.DurationSeconds - gConfiguration.LiveOffset
        Else
            Me.CalroMex.Position = Me.CalroMex.Duration - 15
        End If
        TrackBar1.Maximum = Me.CalroMex.Duration
        TrackBar1.Value = Me.CalroMex.Position
        PlayMedia(1, "", 0, 0)
    End Sub

    Private Sub resetCurrentTag()
        mCurrentTagIndex = -1
    End Sub

    ''' <summary>
    ''' Counts elapsed milliseconds until the timeout, then hides the overlay, stops itself and
    ''' clears the counter and mOverlayChannel. With a 250 ms interval and a 3000 ms timeout, the
    ''' counter reaches 3000 on the twelfth tick and hiding happens on the thirteenth. While this
    ''' timer runs, Timer1_Tick leaves the overlay alone.
    ''' </summary>
    Private Sub timerOverlay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerOverlay.Tick
        Try
            ' Check if overlay timed out.
            If mOverlayCounterMS >= mOverlayTimeoutMS Then
                If Me.CalroMex.OverlayEnabled Then Me.CalroMex.OverlayEnabled = False
                timerOverlay.Enabled = False
                mOverlayCounterMS = 0
                mOverlayChannel = Nothing
            Else
                mOverlayCounterMS += timerOverlay.Interval
            End If
        Catch ex As Exception
            If gDebugMode Then MessageBox(ex.Message, MsgBoxStyle.Critical, "timerOverlay.Tick", True)
        End Try
    End Sub

    Private Sub timerDiskSpace_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerDiskSpace.Tick
        If mLiveMode Then CheckAvailableStorage(False)
    End Sub

    Private Sub lvSettings_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSettings.MouseClick
        MenuAction()
    End Sub

    ''' <summary>
    ''' Pauses explicitly, then arms mTimerPlay to try resuming after 500 ms.
    ''' </summary>
    Private Sub CalroMex_MediaPausedInternally(sender As Object, e As EventArgs) Handles CalroMex.MediaPausedInternally
        If gDebugMode Then mMediaPausedInternallyCount += 1
        PlayMedia(0, "", 0, 0)
        mTimerPlay.Interval = 500
        mTimerPlay.Start()
    End Sub

    ''' <summary>
    ''' Stops itself, tries normal-speed play, and restarts if the player's rate is still 0, so
    ''' resumes are retried every 500 ms until playback moves.
    ''' </summary>
    Private Sub mTimerPlay_Tick(sender As Object, e As EventArgs) Handles mTimerPlay.Tick
        mTimerPlay.Stop()
        PlayMedia(1, "", 0, 0)
        If Me.CalroMex.PlayRate = 0 Then mTimerPlay.Start()
    End Sub

    ''' <summary>
    ''' Polls the capture file of mCurrentRecording. Any exception, including the deliberate IPTV
    ''' abort and FileInfo.Length failing on a file that doesn't exist yet, ends in
    ''' StopCapture(False).
    ''' </summary>
    Private Sub mTimerCapture_Tick(sender As Object, e As EventArgs) Handles mTimerCapture.Tick
        If Not mCurrentRecording Is Nothing Then
            Dim CaptureFilePath As String = mCurrentRecording.CaptureFilePath

            Try
                If gConfiguration.InputSource.ToLower = InputSource.IPTV.ToString.ToLower And
                    (Not mFeedMonitorEnabled Or (mSelveTec Is Nothing OrElse mSelveTec.ActiveRecordings.Length = 0)) Then
                    Throw New Exception("Capture attempt aborted")
                Else
                    Dim fi As New FileInfo(CaptureFilePath)
                    Dim minCaptureFileLength As Integer

                    If gConfiguration.InputSource.ToLower = InputSource.TVTuner.ToString.ToLower Then
                        minCaptureFileLength = 3000000
                    Else
                        minCaptureFileLength = 3000000
                    End If

                    ' Past 3,000,000 bytes the capture is playable. Polling and the feed monitor
                    ' stop, the recording is removed and then added back after its frame rate is
                    ' read from the player, and live mode is switched on.
                    If fi.Length > minCaptureFileLength Then
                        mTimerCapture.Stop()

                        mFeedMonitorEnabled = False
                        DirectCast(mRecordings.Recordings, RecordingsClass.RecordingArray).Remove(mCurrentRecording)

                        Me.CalroMex.OverlayEnabled = False
                        UpdateCaption()

                        PlayMedia(1, CaptureFilePath, 0, 0)
                        ' The frame rate is rounded to two decimals through a string, e.g.
                        ' 29.97002997 becomes 29.97; a rate of 0 falls back to 29.97.
                        mCurrentRecording.FrameRate = Convert.ToDouble(Me.CalroMex.FrameRate.ToString("0.00"))
                        If mCurrentRecording.FrameRate = 0 Then mCurrentRecording.FrameRate = 29.97
                        mRecordings.AddRecording(mCurrentRecording)
                        ToggleLiveMode(True)
                        Me.Cursor = Cursors.Arrow

                        If mCurrentRecording.Game Is Nothing Then ShowGameSelect()
                    End If
                End If
            Catch ex As Exception
                StopCapture(False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a cursor with a custom hotspot from a bitmap. GetIconInfo fills IconInfo from the
    ''' bitmap's icon handle, the hotspot is overwritten, fIcon False marks it as a cursor, and
    ''' CreateIconIndirect makes the new handle. Returns Nothing on any failure, so callers must
    ''' allow for it.
    ''' </summary>
    Public Shared Function CreateCursor(ByVal bmp As Bitmap, ByVal xHotSpot As Integer, ByVal yHotSpot As Integer) As Cursor
        Try
            Dim tmp As New IconInfo
            GetIconInfo(bmp.GetHicon(), tmp)
            tmp.xHotspot = xHotSpot
            tmp.yHotspot = yHotSpot
            tmp.fIcon = False
            Return New Cursor(CreateIconIndirect(tmp))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns to zoom 1 centred at 320,240, with any player error ignored.
    ''' </summary>
    Private Sub ResetZoomLevel()
        Try
            If curZoomLevel <> 1 Then
                curZoomLevel = 1
                Me.CalroMex.Zoom(1, 320, 240)
                Me.Cursor = Cursors.Arrow
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Left click zooms in up to level 5 and right click zooms out down to 1, centred where the
    ''' click fell. Click coordinates are scaled from control size to the video's preferred size,
    ''' e.g. x=400 on an 800-wide control with 640-wide video gives 320. mkflags is compared for
    ''' equality, so a click with extra keys held matches neither branch.
    ''' </summary>
    Private Sub CalroMex_MouseButtonDown(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        Try
            If e.mkflags = Global.CalroMex.MouseKeys.MK_LBUTTON Then
                Dim X As Integer = CInt(e.x * CalroMex.VideoPreferredDisplayWidth / e.width)
                Dim Y As Integer = CInt(e.y * CalroMex.VideoPreferredDisplayHeight / e.height)
                If curZoomLevel < 5 Then curZoomLevel += 1

                Me.CalroMex.Zoom(curZoomLevel, X, Y)
            ElseIf e.mkflags = Global.CalroMex.MouseKeys.MK_RBUTTON Then
                Dim X As Integer = CInt(e.x * CalroMex.VideoPreferredDisplayWidth / e.width)
                Dim Y As Integer = CInt(e.y * CalroMex.VideoPreferredDisplayHeight / e.height)
                If curZoomLevel > 1 Then curZoomLevel -= 1
                Me.CalroMex.Zoom(curZoomLevel, X, Y)
            End If
        Catch
        End Try
    End Sub

    Private WithEvents mTimerCheckMouse As System.Windows.Forms.Timer

    Private Delegate Sub DelegateStartTimerCheckMouse(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' One-shot: it stops itself first. Off the UI thread it waits 500 ms and re-invokes itself on
    ''' the UI thread. On the UI thread it hides the cursor only if the pointer is still at
    ''' gCursorPos and it isn't hidden yet. gCursorHidden stops Cursor.Hide calls from stacking,
    ''' since Windows counts hide and show calls.
    ''' </summary>
    Private Sub checkIfMouseStill(ByVal sender As Object, ByVal e As EventArgs) Handles mTimerCheckMouse.Tick
        Try
            mTimerCheckMouse.Stop()

            If Me.InvokeRequired Then
                Thread.Sleep(500)
                Dim del As New DelegateStartTimerCheckMouse(AddressOf checkIfMouseStill)
                Me.Invoke(del, New Object() {sender, e})
            ElseIf System.Windows.Forms.Cursor.Position = gCursorPos And gCursorHidden = False Then
                System.Windows.Forms.Cursor.Hide()
                gCursorHidden = True
            End If
        Catch
        End Try
    End Sub

    Private Sub Main_MouseMove(sender As Object, e As MouseEventArgs) Handles lvSettings.MouseMove
        ShowCursor()
    End Sub

    ''' <summary>
    ''' Restarts the hide delay from the current pointer position, then picks the cursor for the
    ''' zoom level: 2 to 5 map to mCursor25 through mCursor100.
    ''' </summary>
    Private Sub OnPlayerMouseButtonUp(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonUpEvent) Handles CalroMex.MouseButtonUp
        Try
            If gCursorHidden = False Then
                mTimerCheckMouse.Stop()
                gCursorPos = System.Windows.Forms.Cursor.Position
                mTimerCheckMouse.Interval = mHideCursorDelay
                mTimerCheckMouse.Start()
            End If

            If curZoomLevel <> 1 Then
                If curZoomLevel = 2 Then
                    Me.Cursor = mCursor25
                ElseIf curZoomLevel = 3 Then
                    Me.Cursor = mCursor50
                ElseIf curZoomLevel = 4 Then
                    Me.Cursor = mCursor75
                ElseIf curZoomLevel = 5 Then
                    Me.Cursor = mCursor100
                End If
            Else
                Me.Cursor = Cursors.Arrow
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stops the hide timer so the cursor isn't hidden after the pointer leaves the player.
    ''' </summary>
    Private Sub OnPlayerMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MouseLeaveEvent
        mTimerCheckMouse.Stop()
    End Sub

    ''' <summary>
    ''' Shows the cursor, then restarts the hide delay unless the flags are exactly the left button.
    ''' At zoom 1 a wait cursor is kept, so busy feedback survives mouse movement.
    ''' </summary>
    Private Sub OnPlayerMouseMove(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseMoveEvent) Handles CalroMex.MouseMoveEvent
        Try
            ShowCursor()

            If e.mkflags <> Global.CalroMex.MouseKeys.MK_LBUTTON Then
                mTimerCheckMouse.Stop()
                gCursorPos = System.Windows.Forms.Cursor.Position
                mTimerCheckMouse.Interval = mHideCursorDelay
                mTimerCheckMouse.Start()
            End If

            If curZoomLevel <> 1 Then
                If curZoomLevel = 2 Then
                    Me.Cursor = mCursor25
                ElseIf curZoomLevel = 3 Then
                    Me.Cursor = mCursor50
                ElseIf curZoomLevel = 4 Then
                    Me.Cursor = mCursor75
                ElseIf curZoomLevel = 5 Then
                    Me.Cursor = mCursor100
                End If
            Else
                If Me.Cursor <> Cursors.WaitCursor Then
                    Me.Cursor = Cursors.Arrow
                Else
                    Me.Cursor = Cursors.WaitCursor
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Pauses playback when focus is required, the player isn't full screen, no form of this
    ''' application is active, several instances are running and playback is not already stopped.
    ''' The play button is then synced.
    ''' </summary>
    Private Sub Main_Deactivate(sender As Object, e As EventArgs)
        If Not Me.Disposing Then
            Try
                If gConfiguration.PlayerFocusRequired AndAlso
                    Not Me.CalroMex.FullScreen AndAlso
                    Form.ActiveForm Is Nothing AndAlso
                    MultipleInstancesRunning() AndAlso
                    Not Me.CalroMex.PlayRate.Equals(0.0) Then
                    Me.CalroMex.Play(0)
                    TogglePlayButton()
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The displays refresh only after the blockchain sync finishes, since UpdateDisplays follows
    ''' the Await.
    ''' </summary>
    Private Async Sub TagAPI_TagBlockchainUpdated(ByVal sender As Object, ByVal e As EventArgs)
        Await TagAPI.SyncBlockchain()
        UpdateDisplays()
    End Sub

End Class
