' Turns mouse input on the CalroMex player and LorleNia remote-device input into zoom, on-screen
' drawing, playback-rate changes, play and camera-angle navigation, and full-screen toggling. In
' the Telestration and TrainingVideo states, mouse events pass their coordinates to
' presentationMode and telestration. The handlers then copy telestration.CurrentImage into the
' player overlay by locking its bits, calling SetOverlay and unlocking. Remote events first pass
' gates: Tagging state, an active "frmTrimVideo" form (which gets the event through notifier
' instead) and Enabled. They are then mapped to the Video* commands, which call
' presentationMode.Play and record _currentPlayRate. The handlers share the shoulder-modifier
' flag, two rearm latches for the stick and triggers, and the cursor timer state.
Imports System.Drawing.Imaging
Imports CalmeTia.Models

Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements ISubscriber

    ''' <summary>
    ''' Remote name passed as the first argument to PerformAction; Xbox 360, ShuttlePRO v2 and
    ''' ShuttleXpress devices are stored as "NFL Remote", other detected names as they are.
    ''' </summary>
    Dim remoteType As String

    ''' <summary>
    ''' Guards ShowCursor so Cursor.Show is called only while this flag says the cursor is hidden;
    ''' Windows counts Show/Hide calls, so unmatched calls would skew visibility.
    ''' </summary>
    Dim isCursorHidden As Boolean
    ''' <summary>
    ''' Screen cursor position captured each time timerCheckMouse is restarted.
    ''' </summary>
    Dim cursorPos As Point

    ''' <summary>
    ''' Set when either shoulder button goes down and cleared on its release; while set, stick
    ''' deflections pick slow-motion and frame rates instead of normal and fast rates.
    ''' </summary>
    Private xbox360LeftShoulderDown As Boolean
    ''' <summary>
    ''' Rearm latch for vertical stick moves: the stick must return to the dead zone (-5000 &lt; y
    ''' &lt;= 5000) before another full deflection changes angle, so holding the stick steps only
    ''' once.
    ''' </summary>
    Private yValueReset As Boolean
    ''' <summary>
    ''' Rearm latch for the triggers: a value below 10 arms it and the next value above 230 fires
    ''' once and disarms it.
    ''' </summary>
    Private resetTrigger As Boolean

    Friend WithEvents LorleNia As AxLorleNia.AxLorleNiaAx

    Public Event Xbox360BatteryCheck As EventHandler(Of String)
    Public Event RemoteCommand As EventHandler(Of String)
    Public Event RemoteStatus As EventHandler(Of String)
    Public Event NumberOfMonitorsUpdated As EventHandler(Of Integer)

    ''' <summary>
    ''' Zoom handler for states other than Telestration and TrainingVideo, and only when not in
    ''' tablet mode. The click point arrives in control pixels and is scaled to the video's
    ''' preferred display size, e.g. x=400 on an 800-wide control with a preferred width of 1920
    ''' gives zoomX=960. Exceptions are swallowed, and focus goes back to ucPlayList even when no
    ''' zoom happens.
    ''' </summary>
    Private Sub CalroMex_MouseButtonDown(sender As Object, e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        Try
            If Not ([Global].gAppState = [Global].eAppState.Telestration) And Not ([Global].gAppState = [Global].eAppState.TrainingVideo) And Not [Global].gTabletMode Then
                If e.mkflags = Global.CalroMex.MouseKeys.MK_LBUTTON Then
                    'Zoom in around the clicked point
                    Dim zoomX As Integer = CInt(e.x * CalroMex.VideoPreferredDisplayWidth / e.width)
                    Dim zoomY As Integer = CInt(e.y * CalroMex.VideoPreferredDisplayHeight / e.height)
                    ' Level is capped at 5, but Zoom is still called at the cap, so clicking again
                    ' only re-centres on the new point.
                    If curZoomLevel < 5 Then
                        curZoomLevel += 1
                    End If
                    presentationMode.Zoom(curZoomLevel, zoomX, zoomY)
                ElseIf e.mkflags = Global.CalroMex.MouseKeys.MK_RBUTTON Then
                    'Zoom out around the clicked point
                    Dim zoomX As Integer = CInt(e.x * CalroMex.VideoPreferredDisplayWidth / e.width)
                    Dim zoomY As Integer = CInt(e.y * CalroMex.VideoPreferredDisplayHeight / e.height)
                    ' Level floor is 1; as with zooming in, Zoom still runs at the floor and
                    ' re-centres.
                    If curZoomLevel > 1 Then
                        curZoomLevel -= 1
                    End If
                    presentationMode.Zoom(curZoomLevel, zoomX, zoomY)
                End If
            End If
            ucPlayList.Focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Second handler for the same MouseButtonDown event, covering only the drawing states that
    ''' CalroMex_MouseButtonDown skips. If the overlay is off, the old drawing is cleared and the
    ''' overlay enabled before the new stroke starts.
    ''' </summary>
    Private Sub OnPlayerMouseButtonDown(sender As Object, e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
            If Not CalroMex.OverlayEnabled Then
                ClearTelestration()
                CalroMex.OverlayEnabled = True
            End If
            ' presentationMode gets the event before telestration, with the raw control
            ' coordinates and size so each can scale them itself.
            presentationMode.OnPlayerMouseButtonDown(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            telestration.MouseButtonDown(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            Dim unit As GraphicsUnit = GraphicsUnit.Point
            Dim bounds As Rectangle = Rectangle.Round(telestration.CurrentImage.GetBounds(unit))
            Dim data As BitmapData = telestration.CurrentImage.LockBits(bounds, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            telestration.CurrentImage.UnlockBits(data)
        End If
        ucPlayList.Focus()
    End Sub

    ''' <summary>
    ''' Restarting the timer while the cursor is visible resets its 500 ms countdown from this point
    ''' and snapshots the cursor position.
    ''' </summary>
    Private Sub OnPlayerMouseButtonUp(sender As Object, e As AxCalroMex._ICalroMexAxEvents_MouseButtonUpEvent) Handles CalroMex.MouseButtonUp
        If Not isCursorHidden Then
            timerCheckMouse.Stop()
            cursorPos = System.Windows.Forms.Cursor.Position
            timerCheckMouse.Interval = 500
            timerCheckMouse.Start()
        End If

        ' In drawing states this finishes the stroke and pushes the final image into the player
        ' overlay.
        If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
            presentationMode.OnPlayerMouseButtonUp(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            telestration.MouseButtonUp(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            Dim unit As GraphicsUnit = GraphicsUnit.Point
            Dim bounds As Rectangle = Rectangle.Round(telestration.CurrentImage.GetBounds(unit))
            ' Locked read-only as 32bpp ARGB so the width, height, stride and 32 bits per pixel
            ' passed to SetOverlay describe Scan0's memory; unlocking must come after SetOverlay
            ' because Scan0 is valid only while locked.
            Dim data As BitmapData = telestration.CurrentImage.LockBits(bounds, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)
            telestration.CurrentImage.UnlockBits(data)
        End If
        ucPlayList.Focus()
    End Sub

    ''' <summary>
    ''' Leaving the player stops the cursor timer and, in drawing states, ends any stroke with a
    ''' synthetic button-up (flags 1, zero coordinates) so a drag that leaves the control does not
    ''' keep drawing.
    ''' </summary>
    Private Sub OnPlayerMouseLeave(sender As Object, e As EventArgs) Handles CalroMex.MouseLeaveEvent
        timerCheckMouse.Stop()
        If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
            presentationMode.onPlayerMouseLeave()
            telestration.MouseButtonUp(1, 0, 0, 0, 0)
            Dim unit As GraphicsUnit = GraphicsUnit.Point
            Dim bounds As Rectangle = Rectangle.Round(telestration.CurrentImage.GetBounds(unit))
            Dim data As BitmapData = telestration.CurrentImage.LockBits(bounds, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)
            telestration.CurrentImage.UnlockBits(data)
        End If
    End Sub

    ''' <summary>
    ''' Any move makes the cursor visible again; drawing happens only while the left button is the
    ''' reported flag in a drawing state.
    ''' </summary>
    Private Sub OnPlayerMouseMove(sender As Object, e As AxCalroMex._ICalroMexAxEvents_MouseMoveEvent) Handles CalroMex.MouseMoveEvent
        ShowCursor()
        If ([Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo) AndAlso e.mkflags = Global.CalroMex.MouseKeys.MK_LBUTTON Then
            presentationMode.OnPlayerMouseButtonMove(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            telestration.MouseMove(CInt(e.mkflags), e.x, e.y, e.width, e.height)
            Dim unit As GraphicsUnit = GraphicsUnit.Point
            Dim bounds As Rectangle = Rectangle.Round(telestration.CurrentImage.GetBounds(unit))
            Dim data As BitmapData = telestration.CurrentImage.LockBits(bounds, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)
            telestration.CurrentImage.UnlockBits(data)
        End If

        ' The countdown restarts on moves without the left button; during a left-button drag the
        ' timer is left running as it was.
        If e.mkflags <> Global.CalroMex.MouseKeys.MK_LBUTTON Then
            timerCheckMouse.Stop()
            cursorPos = System.Windows.Forms.Cursor.Position
            timerCheckMouse.Interval = 500
            timerCheckMouse.Start()
        End If
    End Sub

    ''' <summary>
    ''' Undoes a hidden cursor once and clears the flag, so repeated calls do not stack Cursor.Show
    ''' calls.
    ''' </summary>
    Friend Sub ShowCursor()
        If isCursorHidden Then
            System.Windows.Forms.Cursor.Show()
            isCursorHidden = False
        End If
    End Sub

#Region " PlaySelector Replacement "
#Region "Public Commands (called externaly)"
    ''' <summary>
    ''' Each Video* command forwards its rate to presentationMode.Play and stores it in
    ''' _currentPlayRate, which the stick handler compares against to avoid reissuing the same rate;
    ''' reverse rates are negative.
    ''' </summary>
    Public Sub VideoReverse(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    Public Sub VideoRPlay(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    Public Sub VideoPlay(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate

        ' Starting normal play in a drawing state discards the current drawing; VideoFF does the
        ' same, while the slow-motion, still and frame commands keep it.
        If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
            ClearTelestration()
        End If

    End Sub

    Public Sub VideoFF(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate

        'Clears the telestration additions from current play
        If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
            ClearTelestration()
        End If
    End Sub

    Public Sub VideoSloMo(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    Public Sub VideoStill()
        ' A still frame is play at rate 0.0, which the stick and shoulder-release paths rely on to
        ' pause.
        presentationMode.Play(0.0)
        _currentPlayRate = 0.0
    End Sub

    Public Sub VideoFrame(playRate As Double)
        ' Steps Position forward one unit before playing at the given rate; VideoRevFrame steps
        ' back one unit the same way.
        CalroMex.Position += 1
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    Public Sub VideoRevFrame(playRate As Double)
        CalroMex.Position -= 1
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    Public Sub VideoSlowReverse(playRate As Double)
        presentationMode.Play(playRate)
        _currentPlayRate = playRate
    End Sub

    ''' <summary>
    ''' Toggles full screen unless gFullScreenOnly is set, in which case it does nothing. When the
    ''' monitor count has changed, it toggles FullScreen on and off before updating numMonitors and
    ''' raising NumberOfMonitorsUpdated. Errors in that step are swallowed.
    ''' </summary>
    Public Sub VideoFull()
        If [Global].gFullScreenOnly = False Then
            If Me.CalroMex.OverlayEnabled Then
                ucPlayList.Focus()
            End If

            Try
                'Determine if we have monitors added or removed
                If numMonitors <> Screen.AllScreens.Length Then
                    CalroMex.FullScreen = True
                    CalroMex.FullScreen = False
                    numMonitors = CShort(Screen.AllScreens.Length)

                    RaiseEvent NumberOfMonitorsUpdated(Me, numMonitors)
                End If
            Catch ex As Exception
            End Try

            'Put the screen back on the main monitor if less monitors than user full screen monitor
            If numMonitors < _userFullScreenMonitor Then
                CalroMex.FullScreenMonitor = 0
            ElseIf CalroMex.FullScreenMonitor <> _userFullScreenMonitor - 1 Then
                CalroMex.FullScreenMonitor = CUInt(_userFullScreenMonitor - 1)
            End If

            If CalroMex.FullScreen = True Then
                CalroMex.FullScreen = False
            Else
                ' Text size is set before entering full screen, not when leaving it.
                SetTopBottomTextSize()
                CalroMex.FullScreen = True
            End If

            ucPlayList.Focus()
        End If
    End Sub

    ''' <summary>
    ''' mJumpTimecode is read as ticks, and only hours, minutes and seconds are compared, so SMPTE
    ''' frame fields play no part. The key-frame number arrays are indexed in parallel with the
    ''' timecode array. The encoded numbers are used when non-empty and the index is in range,
    ''' otherwise the display numbers. Example: target 00:10:07 against 00:10:00, 00:10:05 and
    ''' 00:10:10 gives distances of 7, 2 and 3 seconds, so index 1 wins.
    ''' </summary>
    Friend Function CalculateFrame(mJumpTimecode As Long) As Integer
        'Uses the SmpteTimecodes to pick an actual frame number closet to what would actually have happened.

        Dim AbsoluteFrame As Double = -1
        Dim myTimecode As New TimeSpan(mJumpTimecode)
        Dim timecodes() As Global.CalroMex.SmpteTimecode = CalroMex.KeyFrameSmpteTimecode
        ' Before the search, the result defaults to the key-frame number at the last timecode
        ' index.
        Dim maxIndex As Integer = timecodes.Count - 1
        If (CalroMex.KeyFrameNumbersEncoded.Length <> 0 And maxIndex < CalroMex.KeyFrameNumbersEncoded.Length) Then
            AbsoluteFrame = CalroMex.KeyFrameNumbersEncoded(maxIndex)
        ElseIf (CalroMex.KeyFrameNumbersDisplay.Length <> 0 And maxIndex < CalroMex.KeyFrameNumbersDisplay.Length) Then
            AbsoluteFrame = CalroMex.KeyFrameNumbersDisplay(maxIndex)
        End If


        Dim smallestIndex As Integer = -1
        ' Starts at the largest possible span so the first timecode examined becomes the initial
        ' best.
        Dim smallestDiff As New TimeSpan(TimeSpan.MaxValue.Ticks)
        Dim tcAlted As New TimeSpan
        ' A copy of the target shifted by 24 hours (down when the first key-frame hour is above
        ' 12, up otherwise) is also tried, to match timecodes on the other side of midnight.
        If (timecodes.FirstOrDefault.hours > 12) Then
            tcAlted = New TimeSpan(myTimecode.Hours - 24, myTimecode.Minutes, myTimecode.Seconds)
        Else
            tcAlted = New TimeSpan(myTimecode.Hours + 24, myTimecode.Minutes, myTimecode.Seconds)
        End If

        For index As Integer = 0 To timecodes.Count - 1
            Dim tc As Global.CalroMex.SmpteTimecode = timecodes(index)
            Dim tcTimeSpan As New TimeSpan(CInt(tc.hours), CInt(tc.minutes), CInt(tc.seconds))
            ' The shifted copy is tried only when the direct distance does not improve on the best
            ' so far.
            If (myTimecode - tcTimeSpan).Duration() < smallestDiff Then
                smallestIndex = index
                smallestDiff = (myTimecode - tcTimeSpan).Duration()
            ElseIf (tcAlted - tcTimeSpan).Duration() < smallestDiff Then
                smallestIndex = index
                smallestDiff = (tcAlted - tcTimeSpan).Duration()
            End If
        Next
        If (smallestIndex > -1) Then
            If (CalroMex.KeyFrameNumbersEncoded.Length <> 0 And smallestIndex < CalroMex.KeyFrameNumbersEncoded.Length) Then
                AbsoluteFrame = CalroMex.KeyFrameNumbersEncoded(smallestIndex)
            ElseIf (CalroMex.KeyFrameNumbersDisplay.Length <> 0 And smallestIndex < CalroMex.KeyFrameNumbersDisplay.Length) Then
                AbsoluteFrame = CalroMex.KeyFrameNumbersDisplay(smallestIndex)
            End If

        Else
            AbsoluteFrame = -1
        End If

        Return Convert.ToInt32(AbsoluteFrame)
    End Function

    ''' <summary>
    ''' Moves the playlist selection and reports the action text through UpdateCommand; PrevItem
    ''' mirrors it.
    ''' </summary>
    Public Sub NextItem()
        ucPlayList.NextPlay()
        UpdateCommand("Next Play")
    End Sub

    Public Sub PrevItem()
        ucPlayList.PrevPlay()
        UpdateCommand("Prev Play")
    End Sub

    Public Sub ShowAddToPlaylistDialog()
        ' The dialog opens only when tagging is not disabled and the app config holds a
        ' "GamevideoUser" connection entry; the click handler is called with no sender or
        ' arguments.
        If Not ([Global].gDisableTagging Or [Global].gSqlConnsAppConfig.ContainsKey("GamevideoUser") = False) Then
            mnuAddToPlaylist_Click(Nothing, Nothing)
        End If
    End Sub

    'Returns XBOX 360 Remote Battery Level
    Private Sub UpdateXBOXBatteryLevel()
        ' Runs only when _remoteName contains "Xbox 360" (InStr returns a nonzero position).
        ' Levels 0 to 3 map to words, any other level leaves an empty word, and the event text is
        ' for example "Xbox 360 (Battery: Low)". Errors are swallowed.
        Dim level As Global.LorleNia.BatteryLevel
        Dim batLevel As String
        Try
            If InStr(_remoteName, "Xbox 360") Then
                batLevel = ""
                level = LorleNia.XBox360GetBatteryLevel(Nothing)
                If level = 0 Then
                    batLevel = "Empty"
                ElseIf level = 1 Then
                    batLevel = "Low"
                ElseIf level = 2 Then
                    batLevel = "Medium"
                ElseIf level = 3 Then
                    batLevel = "Full"
                End If
                RaiseEvent Xbox360BatteryCheck(Me, _remoteName & " (Battery: " & batLevel & ")")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the name; the mapping it controls is applied later by PerformAction calls.
    ''' </summary>
    Friend Sub LoadRemote(newRemoteName As String)
        Me.remoteType = newRemoteName
    End Sub

    ''' <summary>
    ''' Raises RemoteStatus, then sets remoteType to the detected name before deciding whether to
    ''' replace it. An "Unknown" device matches no branch and keeps "Unknown" as its type. The three
    ''' known devices switch to "NFL Remote" and set their presence flag.
    ''' </summary>
    Private Sub LorleNia_Detected(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent) Handles LorleNia.Detected
        _remoteName = [Global].GetRemoteName(e.remote.Remote)
        RaiseEvent RemoteStatus(Me, RemoteName)

        remoteType = _remoteName

        If _remoteName <> "Unknown" And _remoteName <> "Xbox 360" And _remoteName <> "ShuttlePRO v2" And _remoteName <> "ShuttleXpress" Then
            LoadRemote(_remoteName)
        ElseIf _remoteName = "Xbox 360" Then
            UpdateXBOXBatteryLevel()
            LoadRemote("NFL Remote")
            [Global].gXBOX360Present = True

            'This need to be last so software is set.
            notifier.Notify(Me, MessageType.XboxRemoteDetected, e)
        ElseIf _remoteName = "ShuttlePRO v2" Then
            LoadRemote("NFL Remote")
            [Global].gShuttlePROv2Present = True
        ElseIf _remoteName = "ShuttleXpress" Then
            LoadRemote("NFL Remote")
            [Global].gShuttleXpressPresent = True
        End If
    End Sub

    ''' <summary>
    ''' Any removal resets the type to "NFL Remote" and clears all three presence flags, whichever
    ''' device left, and reports "None" as the status.
    ''' </summary>
    Private Sub LorleNia_Removed(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent) Handles LorleNia.Removed
        RaiseEvent RemoteStatus(Me, "None")
        remoteType = ""

        remoteType = "NFL Remote"
        LoadRemote("NFL Remote")
        [Global].gXBOX360Present = False
        [Global].gShuttlePROv2Present = False
        [Global].gShuttleXpressPresent = False

        'This needs to be last
        notifier.Notify(Me, MessageType.XboxRemoteRemoved, e)
    End Sub

    ''' <summary>
    ''' Only double clicks are acted on, as a "DoubleClick" action; nothing happens in the Tagging
    ''' state.
    ''' </summary>
    Private Sub LorleNia_ClickEvent(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ClickEvent) Handles LorleNia.ClickEvent
        If [Global].gAppState <> [Global].eAppState.Tagging Then
            If e.nClicks = 2 Then
                PerformAction(remoteType, e.command, "DoubleClick")
            End If
        End If
    End Sub

    Private Sub LorleNia_ButtonDown(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ButtonDownEvent) Handles LorleNia.ButtonDown
        If [Global].gAppState <> [Global].eAppState.Tagging Then
            ' The command name is raised with RemoteCommand on button-down, and the ButtonUp
            ' handler raises an empty string to clear it.
            PerformAction(remoteType, e.command, "Down")
            RaiseEvent RemoteCommand(Me, e.command)
        End If
    End Sub

    Private Sub LorleNia_ButtonUp(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ButtonUpEvent) Handles LorleNia.ButtonUp
        If [Global].gAppState <> [Global].eAppState.Tagging Then
            PerformAction(remoteType, e.command, "Up")
            RaiseEvent RemoteCommand(Me, "")
        End If
    End Sub

    ''' <summary>
    ''' Checks run in this order: Tagging ignores the press, then an active "frmTrimVideo" form gets
    ''' it through notifier, then a disabled control ignores it. Because Enabled is checked after
    ''' the form test, the trim form still gets presses while this control is disabled.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonDown(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent) Handles LorleNia.XBox360ButtonDown
        Try
            If [Global].gAppState = [Global].eAppState.Tagging Then
                Exit Sub
            End If

            If Form.ActiveForm IsNot Nothing Then
                If Form.ActiveForm.Name = "frmTrimVideo" Then
                    notifier.Notify(Me, MessageType.XboxRemoteButtonDown, e)
                    Exit Sub
                End If
            End If

            If Not Me.Enabled Then Exit Sub

            ' Either shoulder button starts 0.3x slow motion and sets the modifier flag that
            ' changes the stick zones until release.
            If e.button = Global.LorleNia.XBox360Button.XBOX360_LEFT_SHOULDER Or e.button = Global.LorleNia.XBox360Button.XBOX360_RIGHT_SHOULDER Then
                xbox360LeftShoulderDown = True
                VideoPlay(0.3)

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_X Then
                ' X toggles full screen except while drawing.
                If ([Global].gAppState <> [Global].eAppState.Telestration) And ([Global].gAppState <> [Global].eAppState.TrainingVideo) Then
                    UpdateCommand("Full Screen")
                    VideoFull()
                End If

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_B Then
                UpdateCommand("Tag Play")
                TagCurrentPlay()

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_A Then
                'Set focus back to grid control
                If txtNotes.Focused Then
                    ucPlayList.Focus()
                Else
                    SendKeys.Send("{Enter}")
                End If

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_DOWN Or e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_DOWN_LEFT Or e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_DOWN_RIGHT Then
                ' Diagonal D-pad presses count as straight up or down for play navigation.
                ucPlayList.NextPlay()
                UpdateCommand("Next Play")

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_UP Or e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_UP_LEFT Or e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_UP_RIGHT Then
                ucPlayList.PrevPlay()
                UpdateCommand("Prev Play")

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_LEFT Then
                PlayPrevCameraAngle(True)
                UpdateCommand("Prev Clip")

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_DPAD_RIGHT Then
                PlayNextCameraAngle(True)
                UpdateCommand("Next Clip")

            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_START Then
                ' Start and Back repeat the last search text forward and backward through the
                ' playlist.
                ucPlayList.SearchPlaylist(lastSearchText, SearchStartPosition.Next)
            ElseIf e.button = Global.LorleNia.XBox360Button.XBOX360_BACK Then
                ucPlayList.SearchPlaylist(lastSearchText, SearchStartPosition.Prev)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike button-down, Enabled is checked first here. Releasing a shoulder clears the modifier
    ''' and pauses; any other button only clears the command text.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonUp(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonUpEvent) Handles LorleNia.XBox360ButtonUp
        Try
            If Me.Enabled = False Then Exit Sub

            If [Global].gAppState = [Global].eAppState.Tagging Then
                Exit Sub
            End If

            If Form.ActiveForm IsNot Nothing Then
                If Form.ActiveForm.Name = "frmTrimVideo" Then
                    notifier.Notify(Me, MessageType.XboxRemoteButtonUp, e)
                    Exit Sub
                End If
            End If

            If e.button = Global.LorleNia.XBox360Button.XBOX360_LEFT_SHOULDER Or e.button = Global.LorleNia.XBox360Button.XBOX360_RIGHT_SHOULDER Then
                xbox360LeftShoulderDown = False
                UpdateCommand("Pause")
                VideoStill()
            Else
                UpdateCommand("")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both thumbsticks behave the same over the axis range -32768 to 32767. A full vertical
    ''' deflection changes camera angle; otherwise x picks a rate zone. Without a shoulder held, the
    ''' extremes use the configured "Reverse" or "FF" rate, beyond ±20000 gives ∓2x/2x, small left
    ''' gives -1x and centre or small right gives 1x. With a shoulder held, the extremes give ±0.3,
    ''' beyond ±20000 gives ±0.05, and small offsets leave the rate alone. Example: x = -25000 with
    ''' no shoulder gives "Rev -2x" and VideoPlay(-2.0).
    ''' </summary>
    Private Sub LorleNia_XBox360Stick(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360StickEvent) Handles LorleNia.XBox360Stick
        Try
            If Me.Enabled = False Then Exit Sub

            If [Global].gAppState = [Global].eAppState.Tagging Then
                Exit Sub
            End If

            If Form.ActiveForm IsNot Nothing Then
                If Form.ActiveForm.Name = "frmTrimVideo" Then
                    notifier.Notify(Me, MessageType.XboxRemoteStick, e)
                    Exit Sub
                End If
            End If

            If e.stick = Global.LorleNia.ThumbStick.XBOX360_left Or e.stick = Global.LorleNia.ThumbStick.XBOX360_right Then
                ' The dead zone rearms the vertical latch on every event, including events that
                ' also carry a horizontal deflection.
                If e.y > -5000 And e.y <= 5000 Then
                    yValueReset = True
                End If

                ' Vertical checks come before horizontal ones, so an armed full up or down move
                ' wins over any x value in the same event.
                If e.y >= 30000 And yValueReset = True Then
                    'up pressed
                    yValueReset = False
                    PlayPrevCameraAngle(True)
                    UpdateCommand("Prev Clip")
                ElseIf e.y <= -30000 And yValueReset = True Then
                    'down pressed
                    yValueReset = False
                    PlayNextCameraAngle(True)
                    UpdateCommand("Next Clip")

                ElseIf e.x = -32768 Then
                    'most left position
                    If xbox360LeftShoulderDown = True Then
                        ' Play is reissued only when the rate actually changes, since the stick
                        ' sends many events at the same position; reverse rates go through
                        ' VideoPlay too, so they also clear drawings.
                        If _currentPlayRate <> -0.3 Then
                            UpdateCommand("Rev Slow-Mo")
                            VideoPlay(-0.3)
                        End If
                    Else
                        ' FuncParam from the configured "Reverse" action is both shown in the text
                        ' and used as the rate.
                        UpdateCommand("Rev " & [Global].gGetAction("Reverse").FuncParam & "x")
                        If _currentPlayRate <> [Global].gGetAction("Reverse").FuncParam Then VideoPlay([Global].gGetAction("Reverse").FuncParam)
                    End If

                ElseIf e.x < -20000 Then
                    If xbox360LeftShoulderDown = False Then
                        UpdateCommand("Rev -2x")
                        If _currentPlayRate <> -2.0 Then VideoPlay(-2.0)
                    Else
                        If _currentPlayRate <> -0.05 Then
                            UpdateCommand("Rev Frame")
                            VideoPlay(-0.05)
                        End If
                    End If

                ElseIf e.x < 0 Then
                    If xbox360LeftShoulderDown = False Then
                        UpdateCommand("Rev")
                        If _currentPlayRate <> -1.0 Then VideoPlay(-1.0)
                    End If

                ElseIf e.x = 32767 Then
                    If xbox360LeftShoulderDown = True Then
                        If _currentPlayRate <> 0.3 Then
                            UpdateCommand("Slow-Mo")
                            VideoPlay(0.3)
                        End If
                    Else
                        UpdateCommand("FF " & [Global].gGetAction("FF").FuncParam & "x")
                        If _currentPlayRate <> [Global].gGetAction("FF").FuncParam Then VideoPlay([Global].gGetAction("FF").FuncParam)
                    End If

                ElseIf e.x > 20000 Then
                    If xbox360LeftShoulderDown = False Then
                        UpdateCommand("FF 2x")
                        If _currentPlayRate <> 2.0 Then VideoPlay(2.0)
                    Else
                        If _currentPlayRate <> 0.05 Then
                            UpdateCommand("Frame")
                            VideoPlay(0.05)
                        End If
                    End If

                Else
                    ' The else branch covers x from 0 to 20000, so a stick resting near centre
                    ' returns to 1x unless a shoulder is held.
                    If xbox360LeftShoulderDown = False Then
                        UpdateCommand("")
                        If _currentPlayRate <> 1.0 Then VideoPlay(1.0)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same Enabled, Tagging and trim-form gates as the stick. A trigger fires once per press: e.g.
    ''' values 0, 120, 240 fire at 240, and holding at 240 does nothing more until the value drops
    ''' below 10. In drawing states either trigger clears the drawing. Otherwise the right trigger
    ''' jumps forward and the left backward by gSpeedJumpingSeconds, then playback resumes at 1x.
    ''' </summary>
    Private Sub LorleNia_XBox360Triggers(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360TriggerEvent) Handles LorleNia.XBox360Trigger
        Try
            If Me.Enabled = False Then Exit Sub
            If [Global].gAppState = [Global].eAppState.Tagging Then Exit Sub
            If Form.ActiveForm Is Nothing = False Then
                If Form.ActiveForm.Name = "frmTrimVideo" Then
                    notifier.Notify(Me, MessageType.XboxRemoteTrigger, e)
                    Exit Sub
                End If
            End If

            If e.value < 10 Then
                resetTrigger = True
            End If
            ' Values between 10 and 230, or any value while disarmed, end the handler here.
            If e.value > 230 And resetTrigger = True Then
                resetTrigger = False
            Else
                Exit Sub
            End If

            'Clears the telestration additions from current play
            If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
                ClearTelestration()
            Else
                If e.trigger = Global.LorleNia.XBox360Trigger.XBOX360_shoulder_right Then
                    Try
                        Dim pos As Double = CalroMex.PositionSeconds
                        ' A jump past the end is clamped to one Position unit before Duration; a
                        ' backward jump below zero goes to Position 0. Seek errors are swallowed
                        ' by the inner Try, which also skips the resume.
                        If pos + [Global].gSpeedJumpingSeconds > CalroMex.DurationSeconds Then
                            CalroMex.Position = CalroMex.Duration - 1
                        Else
                            CalroMex.PositionSeconds = pos + [Global].gSpeedJumpingSeconds
                        End If
                        VideoPlay(1.0)
                    Catch ex As Exception
                    End Try
                ElseIf e.trigger = Global.LorleNia.XBox360Trigger.XBOX360_shoulder_left Then
                    Try
                        Dim pos As Double = CalroMex.PositionSeconds
                        If pos - [Global].gSpeedJumpingSeconds < 0 Then
                            CalroMex.Position = 0
                        Else
                            CalroMex.PositionSeconds = pos - [Global].gSpeedJumpingSeconds
                        End If
                        VideoPlay(1.0)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
#End Region

End Class
End Namespace
