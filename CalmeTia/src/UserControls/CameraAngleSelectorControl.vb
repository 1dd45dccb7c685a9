' Hosts a video review panel that places one selector per game camera on a field-shaped grid and
' plays each camera's media file for the current play through the CalroMex player and a
' MediaPlayerController wrapper. Initialize rebuilds the camera layout only when the game changes,
' then SetupPlay selects the play and enables only cameras whose media file exists on disk.
' Playback either runs a single clicked clip, or in PlayNext mode walks the pinned cameras in pin
' order and rolls into the next play when they run out, driven by the MediaAtEnd event. A 33 ms
' timer refreshes the timecode label and trackbar. Controller buttons, sticks and triggers map to
' rate changes, seeks and navigation. SetupControls runs on Load and creates
' mediaPlayerController, so every playback method depends on Load having happened first.
Imports CalroMex
Imports CalmeTia.Models
Imports Telerik.WinControls.UI

Namespace UserControls
Public Class CameraAngleSelectorControl

#Region "Constants"
    ''' <summary>
    ''' Key of the trackbar range that marks the selected moment; ToggleMomentIndicator looks it up
    ''' by this name to decide between adding and removing the marker.
    ''' </summary>
    Private Const SelectedMomentRangeName = "SelectedMoment"
    ReadOnly SelectedMomentThumbColor As Color = Color.DarkGreen
    ''' <summary>
    ''' Alpha 0 makes the grid-cell panels fully transparent, so the table behind them shows
    ''' through.
    ''' </summary>
    ReadOnly PanelColor As Color = Color.FromArgb(0, Color.White)

    ''' <summary>
    ''' Sentinel rate: PlayMediaFile compares against it and calls VideoPlay with no argument,
    ''' leaving the controller's own PlayRate in effect.
    ''' </summary>
    Private Const RetainCurrentPlayRate As Double = -999.0
#End Region

#Region "Private Fields"
    ''' <summary>
    ''' Holds GameCamera objects rather than controls, and ClearGameCameras does not clear it, so
    ''' favorites outlive a camera reload while pins do not.
    ''' </summary>
    Private favoritedCameras As New List(Of GameCamera)
    ''' <summary>
    ''' Order is the order in which pins were clicked; PlayNextAngle and PlayPrevAngle index into
    ''' this list with currentCameraAngleIndex.
    ''' </summary>
    Private pinnedCameras As New List(Of CameraAngleControl)
    ''' <summary>
    ''' Every selector built for the current game; used to enable or disable selectors per play and
    ''' to find a camera by MasterId in TransferMedia.
    ''' </summary>
    Private cameraAngleControls As New List(Of CameraAngleControl)

    Private game As Game
    Private currentPlayIndex As Integer
    Private currentPlay As Play
    Private currentPlayerMode As PlayerMode
    ''' <summary>
    ''' -1 means "before the first pinned camera": PlayNextAngle increments before indexing, so -1
    ''' leads to pinnedCameras(0).
    ''' </summary>
    Private currentCameraAngleIndex As Integer = -1
    ''' <summary>
    ''' Decides what btnPlay does: stop when True, start the pinned sequence when False.
    ''' </summary>
    Private isPlaying As Boolean = False
    ''' <summary>
    ''' Non-Nothing only while a clip is loaded; ClearPlayingCamera uses it as the signal that there
    ''' is something to pause and reset.
    ''' </summary>
    Private currentlyPlayingCameraCtl As CameraAngleControl
    Private mediaPlayerController As MediaPlayerController

    Private timeCodeDisplay As enumTimeCodeDisplay

    Private frameTimer As New Timer
    ''' <summary>
    ''' Start position handed to SetCurrentMedia for every clip loaded; set by TransferMedia and
    ''' ToggleMomentIndicator, reset to 0 by ClearMomentIndicator.
    ''' </summary>
    Private selectedMoment As Single = 0.0
#End Region

#Region "Events"
    Friend Event StatusChanged As EventHandler(Of CameraAngleSelectorStatusChangedEventArgs)
    Friend Event Closed()
    Friend Event MediaPlayerInitialized()
    Friend Event CommandStatusChanged As EventHandler(Of String)
    Friend Event PlayChanged As EventHandler(Of String)
#End Region

#Region "Constructor"
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Double buffering with all painting done in WM_PAINT cuts flicker while the many nested
        ' camera controls redraw.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' PlayId of the play now shown; SetupPlay sets it, and every media file name is built from it,
    ''' so it must be current before cameras are enabled or played.
    ''' </summary>
    Friend Property PlayId As Integer
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' When the same game arrives again the existing selectors and pins are kept.
    ''' GetPlayIndexFromPlayId then uses Single, so playId must appear exactly once in game.Plays or
    ''' an exception is thrown.
    ''' </summary>
    Public Sub Initialize(game As Game, playId As Integer)
        If ((Me.game Is Nothing OrElse Me.game.GameKey <> game.GameKey)) Then
            Me.game = game
            ucPlayList.ShowPlayList(game, "All", "Home")

            LoadGameCameras()
        End If

        currentPlayIndex = GetPlayIndexFromPlayId(playId)

        SetupPlay()
    End Sub

    ''' <summary>
    ''' Continues another view's clip here: position becomes the start moment and the camera is
    ''' matched by MasterId. If no selector matches, PlayCameraAngle returns at once and nothing
    ''' plays, though mode and start moment are already changed.
    ''' </summary>
    Public Sub TransferMedia(camera As GameCamera, position As Integer, playRate As Double)
        selectedMoment = position

        Dim newCameraCtl = (From cc In cameraAngleControls Where cc.GameCamera.MasterId = camera.MasterId).FirstOrDefault

        currentPlayerMode = PlayerMode.SingleClip
        PlayCameraAngle(newCameraCtl, playRate)
    End Sub

    ''' <summary>
    ''' Pauses, unloads and disposes the player; after this the CalroMex control cannot play again,
    ''' so Close belongs at the end of the control's life.
    ''' </summary>
    Public Sub Close()
        mediaPlayerController.VideoPause()
        CalroMex.ClearCurrentMedia()
        CalroMex.Dispose()
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Called once from Load. Interval 33 ms gives roughly 30 refreshes per second, about one per
    ''' video frame.
    ''' </summary>
    Private Sub SetupControls()
        AddHandler frameTimer.Tick, AddressOf FrameTimer_Tick
        frameTimer.Interval = 33

        frameTimer.Enabled = True

        CalroMex.FullScreenMonitor = 1

        mediaPlayerController = New MediaPlayerController(CalroMex)
    End Sub

    ''' <summary>
    ''' For each camera: build a selector, wire its pin, star and play events, and place it in the
    ''' grid cell CalculateCameraLayoutCell gives for its CameraLocation. Layout is suspended for
    ''' the whole loop so the table lays out once at the end.
    ''' </summary>
    Private Sub LoadGameCameras()
        tlpnlCameraAngles.SuspendLayout()

        ClearGameCameras()

        Dim cameras = GameCameraHelpers.GetGameCameras(game)

        For Each camera In cameras
            Dim cameraCtl As New CameraAngleControl With {.GameCamera = camera}
            AddHandler cameraCtl.PinClicked, AddressOf CameraPinnedHandler
            AddHandler cameraCtl.StarClicked, AddressOf CameraFavoritedHandler
            AddHandler cameraCtl.PlayClip, AddressOf PlayClipHandler

            cameraAngleControls.Add(cameraCtl)

            Dim layoutCell As CameraLayoutCell = CameraLayoutCellHelper.CalculateCameraLayoutCell(camera.CameraSource.CameraLocation)
            Dim pnlContainer As PanelDoubleBuffered
            ' A row or column of -1 means the location has no grid cell, so the selector goes to
            ' the off-field panel instead.
            If layoutCell.Row = -1 OrElse layoutCell.Column = -1 Then
                pnlContainer = pnlOffFieldCameras
            Else
                ' Cells hold one container panel each; it is created on the first camera for that
                ' cell, sized to the cell, and reused for later cameras in the same cell.
                pnlContainer = tlpnlCameraAngles.GetControlFromPosition(layoutCell.Column, layoutCell.Row)
                If pnlContainer Is Nothing Then
                    pnlContainer = New PanelDoubleBuffered With {
                        .BackColor = PanelColor,
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right,
                        .Top = 0,
                        .Left = 0,
                        .Width = tlpnlCameraAngles.GetColumnWidths()(layoutCell.Column),
                        .Height = tlpnlCameraAngles.GetRowHeights()(layoutCell.Row)}

                    'Add a panel to the table layout panel cell w/anchoring
                    tlpnlCameraAngles.Controls.Add(pnlContainer, layoutCell.Column, layoutCell.Row)
                End If
            End If

            ' Selectors stack 2 px apart: with height 30, the third one in a panel (Controls.Count
            ' = 2) gets Top 64.
            cameraCtl.Top = pnlContainer.Controls.Count * (cameraCtl.Height + 2)
            ' In rows 0 to 2 outside column 0 the stack grows upward from the bottom: in a 200 px
            ' panel the first selector gets Top 200 - 1*32 = 168 and the second 136. The Bottom
            ' anchor keeps them there on resize.
            If layoutCell.Row < 3 AndAlso layoutCell.Column > 0 Then
                cameraCtl.Top = pnlContainer.Height - (pnlContainer.Controls.Count + 1) * (cameraCtl.Height + 2)
                cameraCtl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Else
                cameraCtl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            End If

            'Add the angle selector to the panel
            pnlContainer.Controls.Add(cameraCtl)
        Next

        tlpnlCameraAngles.ResumeLayout()
    End Sub

    ''' <summary>
    ''' A selector is enabled only when its media file for the current PlayId exists on disk;
    ''' SetupPlay sets PlayId before calling this.
    ''' </summary>
    Private Sub EnableCamerasForCurrentPlay()
        For Each cc In cameraAngleControls
            Dim mediaFileName = GameCameraHelpers.GetMediaFileName(cc.GameCamera, game, PlayId)
            If IO.File.Exists(mediaFileName) = False Then
                cc.Enabled = False
            Else
                cc.Enabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes every grid cell control except the player control, the pnlMediaPlayerBorder panel
    ''' and whatever sits in the bottom-right cell, then clears the off-field selectors and resets
    ''' the pin state.
    ''' </summary>
    Private Sub ClearGameCameras()
        'Remove any existing cameras 
        For r = 0 To tlpnlCameraAngles.RowCount
            For c = 0 To tlpnlCameraAngles.ColumnCount
                If r <> tlpnlCameraAngles.RowCount - 1 Or c <> tlpnlCameraAngles.ColumnCount - 1 Then
                    Dim ctl = tlpnlCameraAngles.GetControlFromPosition(c, r)
                    If Not ctl Is Nothing AndAlso Not TypeOf (ctl) Is AxCalroMex.AxCalroMexAx AndAlso ctl.Name <> pnlMediaPlayerBorder.Name Then
                        tlpnlCameraAngles.Controls.Remove(ctl)
                    End If
                End If
            Next
        Next

        ' Walks backwards so removing an item does not shift the indexes still to be visited.
        For i = pnlOffFieldCameras.Controls.Count - 1 To 0 Step -1
            Dim ctl = pnlOffFieldCameras.Controls.Item(i)
            If TypeOf (ctl) Is CameraAngleControl Then
                pnlOffFieldCameras.Controls.Remove(ctl)
            End If
        Next
        cameraAngleControls.Clear()
        pinnedCameras.Clear()
        ' Pins pointed at the removed selectors, so the pin list and sequence index restart empty.
        currentCameraAngleIndex = -1

    End Sub

    Private Function GetPlayIndexFromPlayId(playId As Integer) As Integer
        Dim play = (From p In game.Plays Where p.PlayId = playId).Single
        Return game.Plays.IndexOf(play)
    End Function

    ''' <summary>
    ''' A pin appends to the end of the list and an unpin removes it, so the play order of pinned
    ''' angles follows click order.
    ''' </summary>
    Private Sub CameraPinnedHandler(sender As Object, e As CameraClickedEventArgs)
        Dim cameraCtl = CType(sender, CameraAngleControl)

        If e.IsSelected Then
            pinnedCameras.Add(cameraCtl)
        Else
            pinnedCameras.Remove(cameraCtl)
        End If
    End Sub

    Private Sub CameraFavoritedHandler(sender As Object, e As CameraClickedEventArgs)
        Dim cameraCtl = CType(sender, CameraAngleControl)

        If e.IsSelected Then
            favoritedCameras.Add(cameraCtl.GameCamera)
        Else
            favoritedCameras.Remove(cameraCtl.GameCamera)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no clip is loaded, so callers can call it before any new playback. Maximum
    ''' 0 empties the trackbar until PlayMediaFile sets the next duration.
    ''' </summary>
    Private Sub ClearPlayingCamera()
        If currentlyPlayingCameraCtl IsNot Nothing Then
            mediaPlayerController.VideoPause()
            CalroMex.ClearCurrentMedia()

            lblDuration.Text = "00:00:00.00"
            ctlTrackBar.Value = 0
            ctlTrackBar.Maximum = 0

            currentlyPlayingCameraCtl.IsPlaying = False
            currentlyPlayingCameraCtl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Plays the clicked camera on its own in SingleClip mode. PlayRate is set to 1.0 first because
    ''' the clip is then started with the retain sentinel, which uses the controller's rate.
    ''' </summary>
    Private Sub PlayClipHandler(sender As Object, e As EventArgs)
        Dim playPosition = CalroMex.Position

        ClearPlayingCamera()

        'Disable the current camera
        Dim cameraCtl = CType(sender, CameraAngleControl)

        Dim gameCamera = cameraCtl.GameCamera
        Dim mediaFileName = GameCameraHelpers.GetMediaFileName(gameCamera, game, PlayId)
        UpdateStatus("Playing " & gameCamera.CameraSource.CameraName)

        cameraCtl.IsPlaying = True
        currentlyPlayingCameraCtl = cameraCtl

        currentPlayerMode = PlayerMode.SingleClip
        mediaPlayerController.PlayRate = 1.0

        PlayMediaFile(mediaFileName, RetainCurrentPlayRate)
        ' Resets the pinned sequence so a later PlayNextAngle starts from the first pinned camera.
        currentCameraAngleIndex = -1

    End Sub

    ''' <summary>
    ''' Loads game.Plays(currentPlayIndex) as the current play. PlayId is assigned before
    ''' EnableCamerasForCurrentPlay because that method builds file names from it, and the player is
    ''' emptied so no clip from the previous play stays loaded.
    ''' </summary>
    Private Sub SetupPlay()
        currentPlay = game.Plays(currentPlayIndex)

        PlayId = currentPlay.PlayId
        ucPlayList.PlayId = PlayId

        EnableCamerasForCurrentPlay()

        CalroMex.ClearCurrentMedia()

        llPlayDescription.Text = currentPlay.PlayDescription & "  ▼"

        ' Index 2 in a game of 12 plays reports "3 of 12".
        RaiseEvent PlayChanged(Me, $"{currentPlayIndex + 1} of {game.Plays.Count}")
    End Sub

    ''' <summary>
    ''' Loads the file at selectedMoment, sizes the trackbar to the clip and starts playback.
    ''' </summary>
    Private Sub PlayMediaFile(mediaFileName As String, Optional playRate As Decimal = RetainCurrentPlayRate)
        CalroMex.SetCurrentMedia(mediaFileName, selectedMoment, -1)

        ctlTrackBar.Minimum = 0
        ctlTrackBar.Maximum = CalroMex.Duration
        lblDuration.Text = CalroMex.DurationSMPTEDrop.ToString

        ' Integer division: a duration of 800 gives small ticks every 100 and large ticks every
        ' 200; a duration under 8 gives 0.
        ctlTrackBar.SmallTickFrequency = CalroMex.Duration \ 8
        ctlTrackBar.LargeTickFrequency = ctlTrackBar.SmallTickFrequency * 2

        If playRate <> RetainCurrentPlayRate Then
            mediaPlayerController.VideoPlay(playRate)
        Else
            mediaPlayerController.VideoPlay()
        End If

        isPlaying = True
    End Sub

    ''' <summary>
    ''' Returns without effect for a Nothing selector or an empty media file name, leaving no camera
    ''' marked as playing.
    ''' </summary>
    Private Sub PlayCameraAngle(cameraCtl As CameraAngleControl, Optional playRate As Decimal = RetainCurrentPlayRate)
        If cameraCtl Is Nothing Then Exit Sub

        Dim gameCamera = cameraCtl.GameCamera
        Dim mediaFileName = GameCameraHelpers.GetMediaFileName(gameCamera, game, PlayId)

        If String.IsNullOrEmpty(mediaFileName) Then
            'No media file for this camera angle
        Else
            UpdateStatus("Playing " & gameCamera.CameraSource.CameraName)

            PlayMediaFile(mediaFileName, playRate)

            cameraCtl.IsPlaying = True
            currentlyPlayingCameraCtl = cameraCtl
        End If
    End Sub

    ''' <summary>
    ''' Advances through the pinned cameras: with 3 pins the index goes -1 to 0, 1, 2, and on
    ''' reaching 3 it moves to the next play and restarts at the first pin. With no pins it only
    ''' stops the current clip.
    ''' </summary>
    Private Sub PlayNextAngle()
        ClearPlayingCamera()

        If pinnedCameras.Count > 0 Then
            currentCameraAngleIndex += 1

            If currentCameraAngleIndex < pinnedCameras.Count Then
                'Play next angle
                Dim cameraCtl = pinnedCameras(currentCameraAngleIndex)
                PlayCameraAngle(cameraCtl)
            Else
                'All camera angles for the current play have been played. Go to next play.
                If GotoNextPlay() Then
                    currentCameraAngleIndex = 0
                    If currentCameraAngleIndex < pinnedCameras.Count Then
                        'Play next angle
                        Dim cameraCtl = pinnedCameras(currentCameraAngleIndex)
                        PlayCameraAngle(cameraCtl)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps back through the pinned cameras; stepping back from the first pin (index 0 to -1)
    ''' stops playback instead of wrapping round.
    ''' </summary>
    Private Sub PlayPrevAngle()
        ClearPlayingCamera()

        If pinnedCameras.Count > 0 Then
            currentCameraAngleIndex -= 1

            If currentCameraAngleIndex >= 0 Then
                'Play previous angle
                Dim cameraCtl = pinnedCameras(currentCameraAngleIndex)
                PlayCameraAngle(cameraCtl)
            Else
                'Reset the index so the next angle starts with the first pinned camera
                currentCameraAngleIndex = -1
                CalroMex.ClearCurrentMedia()
                isPlaying = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the moment marker so the next play's clips start at 0. On the last play the index is
    ''' restored, playback stops and False is returned; otherwise the new play is set up and the
    ''' pinned sequence starts from its first camera.
    ''' </summary>
    Private Function GotoNextPlay() As Boolean
        ClearMomentIndicator()

        currentPlayIndex += 1
        If currentPlayIndex < game.Plays.Count Then
            SetupPlay()
            currentCameraAngleIndex = -1
            PlayNextAngle()

            Return True
        Else
            currentPlayIndex -= 1
            CalroMex.ClearCurrentMedia()
            isPlaying = False

            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike GotoNextPlay this pauses and loads the earlier play without starting playback, and
    ''' returns False at the first play.
    ''' </summary>
    Private Function GotoPrevPlay() As Boolean
        ClearMomentIndicator()

        If currentPlayIndex > 0 Then
            currentPlayIndex -= 1

            mediaPlayerController.VideoPause()
            isPlaying = False
            SetupPlay()

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Does nothing until the player has raised Initialized. Any exception in a tick is swallowed,
    ''' so one bad read does not stop the timer.
    ''' </summary>
    Private Sub FrameTimer_Tick(sender As Object, e As EventArgs)
        Try
            If _isMediaPlayerInitialized Then
                Dim timecode As String
                If timeCodeDisplay = enumTimeCodeDisplay.Drop Then
                    timecode = CalroMex.PositionSMPTEDrop.ToString
                ElseIf timeCodeDisplay = enumTimeCodeDisplay.NonDrop Then
                    timecode = CalroMex.PositionSMPTE.ToString
                ElseIf timeCodeDisplay = enumTimeCodeDisplay.TimecodeLocal Then
                    Dim localTimeZone = TimeZoneInfo.FindSystemTimeZoneById(TimeZone.CurrentTimeZone.StandardName)
                    timecode = CalroMex.CurrentVideoFrameInformation.timecode.ToDisplayString
                ElseIf timeCodeDisplay = enumTimeCodeDisplay.TimecodeUTC Then
                    Dim vfi = CalroMex.CurrentVideoFrameInformation

                    ' The frame's own timecode is shown only when frame_type is non-zero and the
                    ' timecode is neither all zeros nor 255 for hours, minutes and seconds;
                    ' otherwise a zeroed timecode is displayed.
                    If CInt(vfi.frame_type) <> 0 And Not (vfi.timecode.hours = 0 And vfi.timecode.minutes = 0 _
                                                        And vfi.timecode.seconds = 0 And vfi.timecode.frames = 0) _
                                                    And Not (vfi.timecode.hours = 255 And vfi.timecode.minutes = 255 _
                                                        And vfi.timecode.seconds = 255) Then
                        timecode = vfi.timecode.ToDisplayString
                    Else
                        vfi.timecode.hours = 0
                        vfi.timecode.minutes = 0
                        vfi.timecode.seconds = 0
                        vfi.timecode.frames = 0
                        timecode = vfi.timecode.ToDisplayString
                    End If
                Else
                    ' FrameCount has no branch of its own and lands here: a raw position of 12345
                    ' shows as "12,345" in cultures that group with commas.
                    timecode = CalroMex.Position.ToString("N0")
                End If

                lblPosition.Text = timecode

                ' The thumb only follows playback while the rate and position are non-zero, so a
                ' paused player does not pull the thumb away from where the user dragged it.
                If CalroMex.PlayRate <> 0 _
                    AndAlso CalroMex.Position <> 0 Then
                    ctlTrackBar.Value = CalroMex.Position
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateStatus(message As String)
        RaiseEvent StatusChanged(Me, New CameraAngleSelectorStatusChangedEventArgs(message))
    End Sub

    Private Sub UpdateCommandStatus(message As String)
        RaiseEvent CommandStatusChanged(Me, message)
    End Sub

    ''' <summary>
    ''' Visibility is flipped first, and the show or hide helper then adjusts z-order to match.
    ''' </summary>
    Private Sub TogglePlayList()
        ucPlayList.Visible = Not ucPlayList.Visible

        If ucPlayList.Visible Then
            ShowPlayList()
        Else
            HidePlayList()
        End If
    End Sub

    ''' <summary>
    ''' Index 0 puts the play list at the front of the z-order so it floats over the camera grid.
    ''' </summary>
    Private Sub ShowPlayList()
        Controls.SetChildIndex(ucPlayList, 0)
        ucPlayList.BringToFront()
    End Sub

    ''' <summary>
    ''' Moves the list to the back of the z-order as well as hiding it.
    ''' </summary>
    Private Sub HidePlayList()
        Controls.SetChildIndex(ucPlayList, 255)
        ucPlayList.Visible = False
        ucPlayList.SendToBack()
    End Sub

    ''' <summary>
    ''' Freezes playback at the current position with rate 0 and records it as selectedMoment. Clips
    ''' loaded afterwards start there. A second call removes the marker and resets the moment to 0.
    ''' </summary>
    Private Sub ToggleMomentIndicator()
        selectedMoment = CalroMex.Position

        mediaPlayerController.VideoPlay(0.0)

        Dim selectedMomentRange = ctlTrackBar.Ranges.Item(SelectedMomentRangeName)
        If selectedMomentRange Is Nothing Then
            ' A zero-width range with start and end equal draws a single marker at the moment.
            selectedMomentRange = New TrackBarRange(selectedMoment, selectedMoment, SelectedMomentRangeName)
            ctlTrackBar.Ranges.Add(selectedMomentRange)

            ' Styles only the end thumb of the second indicator child, and only if that child
            ' exists, so the marker draws as solid dark green.
            If ctlTrackBar.TrackBarElement.BodyElement.IndicatorContainerElement.Children.Count > 1 Then
                Dim trackThumbElement = CType(ctlTrackBar.TrackBarElement.BodyElement.IndicatorContainerElement.Children.Item(1), TrackBarIndicatorElement).EndThumbElement
                trackThumbElement.GradientStyle = Telerik.WinControls.GradientStyles.Solid
                trackThumbElement.BackColor = SelectedMomentThumbColor
                trackThumbElement.ForeColor = SelectedMomentThumbColor
                trackThumbElement.BorderColor = SelectedMomentThumbColor
                trackThumbElement.DrawBorder = False
            End If
        Else
            ClearMomentIndicator()
        End If
    End Sub

    ''' <summary>
    ''' Ranges.Clear removes every trackbar range, not just the named one.
    ''' </summary>
    Private Sub ClearMomentIndicator()
        ctlTrackBar.Ranges.Clear()
        selectedMoment = 0.0
    End Sub

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' The timecode display starts in drop-frame mode; SetupControls starts the frame timer and
    ''' creates mediaPlayerController.
    ''' </summary>
    Private Sub CameraAngleSelectorControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        timeCodeDisplay = enumTimeCodeDisplay.Drop
        SetupControls()
    End Sub

    Private Sub btnPrevPlay_Click(sender As Object, e As EventArgs) Handles btnPrevPlay.Click
        GotoPrevPlay()
    End Sub

    Private Sub btnNextPlay_Click(sender As Object, e As EventArgs) Handles btnNextPlay.Click
        GotoNextPlay()
    End Sub

    ''' <summary>
    ''' At the end of a clip, PlayNext mode advances the pinned sequence; SingleClip mode unloads
    ''' the clip and resets the trackbar.
    ''' </summary>
    Private Sub CalroMex_MediaAtEnd(sender As Object, e As EventArgs) Handles CalroMex.MediaAtEnd
        isPlaying = False

        If currentPlayerMode = PlayerMode.PlayNext Then
            PlayNextAngle()
        Else
            ClearPlayingCamera()
        End If
    End Sub

    ''' <summary>
    ''' Becomes True on the first Initialized event and is never reset; the frame timer waits on it.
    ''' </summary>
    Private _isMediaPlayerInitialized As Boolean = False
    Friend ReadOnly Property IsMediaPlayerInitialized As Boolean
        Get
            Return _isMediaPlayerInitialized
        End Get
    End Property

    ''' <summary>
    ''' MediaPlayerInitialized is raised only the first time, but the overlay colors are reapplied
    ''' on every Initialized event.
    ''' </summary>
    Private Sub CalroMex_Initialized(sender As Object, e As EventArgs) Handles CalroMex.Initialized
        If _isMediaPlayerInitialized = False Then
            _isMediaPlayerInitialized = True
            RaiseEvent MediaPlayerInitialized()
        End If

        'Make the font white to overcome the floating timecode issue.
        CalroMex.TopForeColor = Color.White
        CalroMex.BottomForeColor = Color.White
    End Sub

    Private Sub llPlayDescription_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llPlayDescription.LinkClicked
        TogglePlayList()
    End Sub

    ''' <summary>
    ''' A selected play pauses playback and loads that play without starting it; no selection just
    ''' blanks the description. The list is hidden either way.
    ''' </summary>
    Private Sub ucPlayList_PlayChanged(sender As Object, e As PlayChangedEventArgs) Handles ucPlayList.PlayChanged
        If e.SelectedPlay IsNot Nothing Then
            mediaPlayerController.VideoPause()
            isPlaying = False

            PlayId = e.SelectedPlay.PlayId
            currentPlayIndex = GetPlayIndexFromPlayId(PlayId)
            SetupPlay()
        Else
            llPlayDescription.Text = ""
        End If

        HidePlayList()
    End Sub

    Private Sub btnReturn_Click(sender As Object, e As EventArgs) Handles btnReturn.Click
        mediaPlayerController.VideoPause()
        isPlaying = False

        RaiseEvent Closed()
    End Sub

    ''' <summary>
    ''' Seeks the player to the thumb; trackbar units match CalroMex.Position because PlayMediaFile
    ''' sets Maximum to Duration.
    ''' </summary>
    Private Sub ctlTrackBar_Scroll(sender As Object, e As ScrollEventArgs) Handles ctlTrackBar.Scroll
        CalroMex.Position = ctlTrackBar.Value
    End Sub

    Private Sub CameraAngleSelectorControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ucPlayList.Top = pnlPlayNavControls.Bottom + 1
        ' Centers the play list under the navigation bar: width 1000 and list width 400 give Left
        ' 300.
        ucPlayList.Left = (Me.Width - ucPlayList.Width) / 2
    End Sub

    ''' <summary>
    ''' When playing, the clip is unloaded, not paused. When stopped, playback starts from the first
    ''' pinned camera in PlayNext mode, so with no pins nothing plays.
    ''' </summary>
    Private Sub btnPlay_Click(sender As Object, e As EventArgs) Handles btnPlay.Click
        If isPlaying Then
            CalroMex.ClearCurrentMedia()
            isPlaying = False
        Else
            currentCameraAngleIndex = -1
            mediaPlayerController.PlayRate = 1.0

            currentPlayerMode = PlayerMode.PlayNext
            PlayNextAngle()
        End If
    End Sub

#End Region

#Region "Remote"
    ''' <summary>
    ''' Held left shoulder switches stick moves to slow or frame-step rates. The two reset flags
    ''' re-arm only after the stick or trigger returns near rest, so a held deflection fires once.
    ''' </summary>
    Private xbox360LeftShoulderDown As Boolean
    Private yValueReset As Boolean = True
    Private resetTrigger As Boolean = True
    ''' <summary>
    ''' Ignored while the control is disabled, and exceptions are swallowed. Full screen is blocked
    ''' in the Telestration and TrainingVideo app states.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonDown(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent) Handles LorleNia.XBox360ButtonDown
        Try
            If Me.Enabled Then

                If e.button = 256 Or e.button = 512 Then 'left shoulder button
                    xbox360LeftShoulderDown = True
                    mediaPlayerController.VideoPlay(0.3)
                ElseIf e.button = 16384 Then 'Y BUTTON
                    If gAppState <> eAppState.Telestration And gAppState <> eAppState.TrainingVideo Then
                        UpdateCommandStatus("Full Screen")
                        mediaPlayerController.VideoFull()
                    End If
                ElseIf e.button = 8192 Then 'X button
                    ToggleMomentIndicator()
                ElseIf e.button = 4096 Then 'B button
                    PlayNextAngle()
                ElseIf e.button = 2 Or e.button = 6 Or e.button = 10 Then
                    ' Stepping plays here stops at the first and last play and loads without
                    ' clearing the moment or starting playback, unlike the on-screen buttons.
                    If currentPlayIndex < game.Plays.Count - 1 Then
                        currentPlayIndex += 1
                        SetupPlay()
                    End If
                    UpdateCommandStatus("Next Play")
                ElseIf e.button = 4 Then
                    PlayPrevAngle()
                ElseIf e.button = 8 Then
                    PlayNextAngle()
                ElseIf e.button = 1 Or e.button = 5 Or e.button = 9 Then
                    If currentPlayIndex > 0 Then
                        currentPlayIndex -= 1
                        SetupPlay()
                    End If
                    UpdateCommandStatus("Prev Play")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Releasing the shoulder button clears the modifier and calls VideoStill.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonUp(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonUpEvent) Handles LorleNia.XBox360ButtonUp
        Try
            If Me.Enabled Then
                If e.button = 256 Or e.button = 512 Then 'left shoulder button
                    xbox360LeftShoulderDown = False
                    mediaPlayerController.VideoStill()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Vertical deflection past 30000 either way steps angles once, re-armed only when y returns to
    ''' between -5000 and 5000. Otherwise x sets the rate: exact full-left or full-right values are
    ''' checked before the 20000 thresholds. For example, x = -25000 gives -2x, or -0.05 with the
    ''' shoulder held. Between 0 and 20000 the rate returns to 1 unless the shoulder is held.
    ''' </summary>
    Private Sub LorleNia_XBox360Stick(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360StickEvent) Handles LorleNia.XBox360Stick
        Try
            If Me.Enabled Then
                If e.stick = 0 Or e.stick = 1 Then
                    If e.y > -5000 And e.y <= 5000 Then
                        yValueReset = True
                    End If
                    If e.y >= 30000 And yValueReset = True Then
                        yValueReset = False
                        PlayNextAngle()
                        UpdateCommandStatus("Prev Clip")
                    ElseIf e.y <= -30000 And yValueReset = True Then
                        yValueReset = False
                        PlayPrevAngle()
                        UpdateCommandStatus("Next Clip")
                    ElseIf e.x = -32768 Then 'PAN STICK FULL LEFT
                        If xbox360LeftShoulderDown Then
                            UpdateCommandStatus("Rev Slow-Mo")
                            mediaPlayerController.VideoPlay(-0.3)
                        Else
                            ' The full-deflection rate comes from the FuncParam of the configured
                            ' "Reverse" action, and is used both in the status text and as the
                            ' play rate.
                            UpdateCommandStatus("Rev " & gGetAction("Reverse").FuncParam & "x")
                            mediaPlayerController.VideoPlay(gGetAction("Reverse").FuncParam)
                        End If
                    ElseIf e.x < -20000 Then
                        If xbox360LeftShoulderDown = False Then
                            UpdateCommandStatus("Rev -2x")
                            mediaPlayerController.VideoPlay(-2)
                        Else
                            UpdateCommandStatus("Rev Frame")
                            mediaPlayerController.VideoPlay(-0.05)
                        End If
                    ElseIf e.x < 0 Then
                        If xbox360LeftShoulderDown = False Then
                            UpdateCommandStatus("Rev")
                            mediaPlayerController.VideoPlay(-1)
                        End If
                    ElseIf e.x = 32767 Then 'PAN STICK FULL RIGHT
                        If xbox360LeftShoulderDown Then
                            UpdateCommandStatus("Slow-Mo")
                            mediaPlayerController.VideoPlay(0.3)
                        Else
                            UpdateCommandStatus("FF " & gGetAction("FF").FuncParam & "x")
                            mediaPlayerController.VideoPlay(gGetAction("FF").FuncParam)
                        End If
                    ElseIf e.x > 20000 Then
                        If xbox360LeftShoulderDown = False Then
                            UpdateCommandStatus("FF 2x")
                            mediaPlayerController.VideoPlay(2)
                        Else
                            UpdateCommandStatus("Frame")
                            mediaPlayerController.VideoPlay(0.05)
                        End If
                    Else
                        'In the center
                        If xbox360LeftShoulderDown = False Then
                            UpdateCommandStatus("")
                            mediaPlayerController.VideoPlay(1)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A trigger fires once when pressed past 230 and re-arms only after dropping below 10; every
    ''' event that does not fire exits early.
    ''' </summary>
    Private Sub LorleNia_XBox360Triggers(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_XBox360TriggerEvent) Handles LorleNia.XBox360Trigger
        Try
            If Me.Enabled Then
                If e.value < 10 Then
                    resetTrigger = True
                End If
                If e.value > 230 And resetTrigger = True Then
                    resetTrigger = False
                Else
                    Exit Sub
                End If


                'Check global app state so we don't interfere with preroll settings on MP3 Connected Live
                If gAppState <> eAppState.Telestration And gAppState <> eAppState.TrainingVideo Then
                    ' The right trigger jumps forward gSpeedJumpingSeconds then plays at 1x: at 58
                    ' s with a 5 s jump in a 60 s clip, 63 exceeds the duration, so the position
                    ' is set to Duration - 1 in position units.
                    If e.trigger = 1 Then 'Right Trigger
                        Try
                            Dim pos As Double = CalroMex.PositionSeconds
                            If pos + gSpeedJumpingSeconds > CalroMex.DurationSeconds Then
                                CalroMex.Position = CalroMex.Duration - 1
                            Else
                                CalroMex.PositionSeconds = pos + gSpeedJumpingSeconds
                            End If
                            mediaPlayerController.VideoPlay(1)
                        Catch ex As Exception

                        End Try
                    ElseIf e.trigger = 0 Then 'Left Trigger
                        Try
                            Dim pos As Double = CalroMex.PositionSeconds
                            ' A backward jump past the start clamps to position 0 rather than
                            ' going negative.
                            If pos - gSpeedJumpingSeconds < 0 Then
                                CalroMex.Position = 0
                            Else
                                CalroMex.PositionSeconds = pos - gSpeedJumpingSeconds
                            End If
                            mediaPlayerController.VideoPlay(1)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Enums"
    ''' <summary>
    ''' SingleClip stops at clip end; PlayNext advances to the next pinned angle at clip end.
    ''' </summary>
    Private Enum PlayerMode
        SingleClip = 0
        PlayNext = 1
    End Enum

    ''' <summary>
    ''' Selects the format FrameTimer_Tick uses for the position label; FrameCount is handled by
    ''' that method's final fallback branch.
    ''' </summary>
    Private Enum enumTimeCodeDisplay
        Drop = 0
        NonDrop = 1
        FrameCount = 2
        TimecodeLocal = 3
        TimecodeUTC = 4
    End Enum
#End Region
End Class
End Namespace
