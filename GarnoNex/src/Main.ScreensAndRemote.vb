' Opens the form's modal screens (channel guide, recordings, settings), switches full screen,
' returns from a recording to live TV, draws overlay bitmaps, stops captures and maps
' remote-control buttons to playback rates. The methods share the form's state: mCurrentRecording,
' mLiveRecording, mLiveMode, mFeedMonitorEnabled and gConfiguration. Each dialog is shown between
' a SubscribeToActivate and an UnsubscribeToActivate call, so Main_Deactivate is wired only while
' that dialog is open. ShowSettings applies the new preferences and may then chain into
' BeginFullChannelScan and ShowChannelGuide. StopCapture is called from several places here and
' always leaves mFeedMonitorEnabled True on exit.
Imports SYRITRA.GSIS
Imports VideoTagAPI
Imports System.IO
Imports System.ComponentModel

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " GAME/PLAY SELECT "

    ''' <summary>
    ''' The input source is compared as lowercase text, so any casing of the tuner enum name selects
    ''' the tuner guide. Either guide form is created on first use and kept for later calls.
    ''' </summary>
    Private Sub ShowChannelGuide()
        If gConfiguration.InputSource.ToLower = InputSource.TVTuner.ToString.ToLower Then
            If mFrmChannelsTuner Is Nothing Then mFrmChannelsTuner = New ChannelGuideTuner(mChannelsTuner)

            mFrmChannelsTuner.Size = gConfiguration.ChannelGuideWindowSizeTuner

            ' The flag is cleared before each showing so that a scan requested during an earlier
            ' showing cannot start a new scan now.
            mFrmChannelsTuner.bStartChannelScan = False

            If Not mFrmChannelsTuner.Visible Then
                ' Both Subscribe and Unsubscribe calls wrap the blocking ShowDialog, so
                ' Main_Deactivate is attached only while the guide is modal.
                mFrmChannelsTuner.SubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
                mFrmChannelsTuner.ShowDialog(Me)
                mFrmChannelsTuner.UnsubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
            End If

            ' The flag is read only after ShowDialog returns, so a scan requested from the guide
            ' starts only once the guide has closed.
            If mFrmChannelsTuner.bStartChannelScan Then
                StartChannelScanFromChannelGuide()
            End If
        Else
            If mFrmChannels Is Nothing Then mFrmChannels = New ChannelGuide(mChannels)

            mFrmChannels.Size = gConfiguration.ChannelGuideWindowSize

            If Not mFrmChannels.Visible Then
                mFrmChannels.SubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
                mFrmChannels.ShowDialog(Me)
                mFrmChannels.UnsubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pressing this while the submenu is open just hides it. Otherwise, in live mode with neither
    ''' select form open, the submenu opens with item 1 preselected when a game is known and item 0
    ''' when none is. Outside live mode, or while a select form is open, it goes straight to play
    ''' selection, and only if a game is loaded.
    ''' </summary>
    Private Sub ToggleGameMenu()
        If lvSYRITRASubMenu.Visible Then
            lvSYRITRASubMenu.Visible = False
        Else
            If mLiveMode And Not mFrmGameSelect.Visible And Not mFrmPlaySelect.Visible Then
                lvSYRITRASubMenu.Visible = True
                lvSYRITRASubMenu.Focus()

                If Not mCurrentRecording.Game Is Nothing Then
                    lvSYRITRASubMenu.Items(1).Selected = True
                    lvSYRITRASubMenu.FocusedItem = lvSYRITRASubMenu.Items(1)
                Else
                    lvSYRITRASubMenu.Items(0).Selected = True
                    lvSYRITRASubMenu.FocusedItem = lvSYRITRASubMenu.Items(0)
                End If
            Else
                If Not mCurrentRecording.Game Is Nothing Then
                    ShowPlaySelect()
                End If
            End If
        End If
    End Sub

#End Region

#Region " SHOW RECORDINGS "

    ''' <summary>
    ''' Hands the recordings form the current list and recording by assignment just before showing
    ''' it, so the form sees the state as it is at that moment.
    ''' </summary>
    Private Sub ShowRecordings()
        If Not mFrmRecordings.Visible Then
            mFrmRecordings.mRecordings = mRecordings
            mFrmRecordings.mCurrentRecording = mCurrentRecording
            mFrmRecordings.SubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
            mFrmRecordings.ShowDialog(Me)
            mFrmRecordings.UnsubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
        End If
    End Sub

#End Region

#Region " SHOW SETTINGS "

    ''' <summary>
    ''' The new preferences are applied only after the dialog closes. If the source is now the tuner
    ''' and its channel list is empty, the user can agree to a full scan and the guide is then
    ''' shown.
    ''' </summary>
    Private Sub ShowSettings()
        If Not mFrmPrefs.Visible Then
            mFrmPrefs.mNumMonitors = CalroMex.NumberMonitors

            mFrmPrefs.SubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))
            mFrmPrefs.ShowDialog(Me)
            mFrmPrefs.UnsubscribeToActivate(New System.EventHandler(AddressOf Main_Deactivate))

            SetPreferenceSettings()

            If gConfiguration.InputSource.ToLower = InputSource.TVTuner.ToString.ToLower Then
                ' The tuner channel list may not exist yet when the source was just switched to
                ' the tuner, so it is created empty here.
                If mChannelsTuner Is Nothing Then mChannelsTuner = New ChannelsClassTuner

                If mChannelsTuner.Channels.Count = 0 Then
                    If MsgBox("The TV Tuner channel guide is empty." & vbCrLf & vbCrLf & "Do you want to start a channel scan and create a channel guide?", MsgBoxStyle.YesNo, "SYRITRA Vision DVR") = MsgBoxResult.Yes Then
                        ' Capture is stopped and the media cleared only when a recording is
                        ' active. Otherwise there is nothing to release before the scan.
                        If Not mCurrentRecording Is Nothing Then
                            StopCapture()

                            CalroMex.ClearMedia()
                        End If

                        ' Both timers are switched off before the scan, and nothing in this method
                        ' switches them back on.
                        mTimerCapture.Enabled = False
                        Timer1.Enabled = False

                        BeginFullChannelScan()

                        ShowChannelGuide()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the scan dialog on the current tuner list and then adopts the dialog's mChannels as the
    ''' new list.
    ''' </summary>
    Private Sub BeginFullChannelScan()
        Dim cs As ChannelScan = New ChannelScan(mChannelsTuner)

        cs.ShowDialog()

        mChannelsTuner = Nothing

        mChannelsTuner = cs.mChannels


        ' An existing tuner guide was built on the old list, so it is disposed and rebuilt on the
        ' new one. If none exists, ShowChannelGuide creates one lazily from the new list.
        If mFrmChannelsTuner IsNot Nothing Then
            mFrmChannelsTuner.Dispose()

            mFrmChannelsTuner = New ChannelGuideTuner(mChannelsTuner)
        End If

        ' The scan dialog is disposed only after its mChannels has been read.
        cs.Dispose()
    End Sub

    ''' <summary>
    ''' Item 0 (channel guide) is shown active, with image 6 and light cyan text, only for IPTV or
    ''' tuner sources. Any other source shows it grey with image 10.
    ''' </summary>
    Private Sub SetPreferenceSettings()
        If gConfiguration.InputSource.ToLower = InputSource.IPTV.ToString.ToLower Or gConfiguration.InputSource.ToLower = InputSource.TVTuner.ToString.ToLower Then
            lvSettings.Items(0).ImageIndex = 6
            lvSettings.Items(0).ForeColor = Color.LightCyan
        Else
            lvSettings.Items(0).ImageIndex = 10
            lvSettings.Items(0).ForeColor = Color.Gray
        End If

        CalroMex.AudioEnabled = gConfiguration.AudioEnabled
    End Sub

#End Region

#Region " KEYDOWN HANDLERS "

    ''' <summary>
    ''' A minimized window is maximized first so the video has a visible window. Calling this while
    ''' in full screen leaves full screen. Entering full screen happens only when Main is the
    ''' topmost window.
    ''' </summary>
    Private Sub ToggleFullScreen()
        Try
            If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Maximized

            If CalroMex.FullScreen Then

                CalroMex.FullScreen = False
            Else
                If Me Is TopMostWindow() Then
                    ' The setting counts monitors from 1 while CalroMex counts from 0. For
                    ' example, setting 2 with two screens gives index 1, and setting 3 with two
                    ' screens falls back to index 0.
                    If gConfiguration.FullScreenMonitor <= Screen.AllScreens.Length Then
                        CalroMex.FullScreenMonitor = CUInt(gConfiguration.FullScreenMonitor - 1)
                    Else
                        CalroMex.FullScreenMonitor = 0
                    End If

                    CalroMex.TopVisible = False
                    CalroMex.FullScreen = True

                    lvSettings.Focus()

                    ' Shows the full-screen image overlay, which the overlay timer clears after
                    ' mHideCursorDelay milliseconds.
                    SetOverlay(OverlayID.Fullscreen, "", Nothing, "", 0, 0, My.Resources.Full_Screen_Mode, mHideCursorDelay)
                End If
            End If

            Me.Focus()
        Catch ex As Exception
            ' Errors are reported only in debug mode. Otherwise the toggle fails silently.
            If gDebugMode Then util.MessageBox(ex.Message, MsgBoxStyle.Critical, "ToggleFullScreen", True)
        End Try
    End Sub

    ''' <summary>
    ''' When a recording or game is open, this switches back to the live recording, reloads its game
    ''' and plays its capture file. With nothing open, it just retunes to the last channel viewed.
    ''' The wait cursor is reset to the arrow on every exit path.
    ''' </summary>
    Private Sub BackToTV()
        Me.Cursor = Cursors.WaitCursor

        Dim liveRecording As RecordingsClass.Recording

        If Not mCurrentRecording Is Nothing Then
            'back from a game or playlist

            ToggleLiveMode(True)

            liveRecording = mLiveRecording

            ' A GameKey of 0 is treated the same as having no game. The game label is then
            ' cleared.
            If liveRecording IsNot Nothing AndAlso liveRecording.Game IsNot Nothing AndAlso liveRecording.Game.GameKey <> 0 Then
                ' The tag API and CurrentGame are updated only when tags are being sent and the
                ' live game differs from the one just left.
                If gSendTags AndAlso Not mCurrentRecording.Game Is Nothing AndAlso liveRecording.Game.GameKey <> mCurrentRecording.Game.GameKey Then
                    'TAG API
                    TagAPI.LoadGameKey(liveRecording.Game.GameKey)

                    CurrentGame = liveRecording.Game
                End If

                gGSIS.LoadPlays(liveRecording.Game)

                lblGame.Text = "Game: " & String.Format("{0} @ {1}", liveRecording.Game.VisitorClubCode, liveRecording.Game.HomeClubCode)

                lblGame.Tag = liveRecording.Game
            Else
                lblGame.Text = ""

                lblGame.Tag = Nothing
            End If

            mCurrentRecording = liveRecording
            ' The value -1 clears any tag selection that belonged to the recording being left.
            mCurrentTagIndex = -1

            UpdateCaption()

            ' If the live capture file is missing or empty, there is nothing to play, so the last
            ' channel is retuned instead of calling PlayMedia.
            If liveRecording IsNot Nothing AndAlso File.Exists(liveRecording.CaptureFilePath) Then
                Dim fi As New FileInfo(liveRecording.CaptureFilePath)

                If fi.Length = 0 Then
                    Me.Cursor = Cursors.Arrow

                    ChangeChannel(mChannels.LastChannelViewed)

                    Exit Sub
                End If
            Else
                Me.Cursor = Cursors.Arrow

                ChangeChannel(mChannels.LastChannelViewed)

                Exit Sub
            End If

            ' Plays the live capture at rate 1 and then calls LastViewedFrame.
            PlayMedia(1, liveRecording.CaptureFilePath)

            LastViewedFrame()
        Else
            ChangeChannel(mChannels.LastChannelViewed)
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

#Region " KEYUP HANDLERS "

    ''' <summary>
    ''' Draws optional text onto a bitmap and passes its raw 32-bit ARGB pixels to
    ''' CalroMex.SetOverlay. The bitmap is disposed on every path, including a bitmap supplied by
    ''' the caller. A TimeoutMS above zero starts the overlay timer.
    ''' </summary>
    Private Sub SetOverlay(OverlayID As OverlayID,
                           Optional text As String = "",
                           Optional font As Font = Nothing,
                           Optional fontColor As String = "",
                           Optional x As Single = 0, Optional y As Single = 0,
                           Optional bmp As Bitmap = Nothing,
                           Optional TimeoutMS As Integer = 0, Optional bTagName As Boolean = False)

        Try
            ' With no bitmap given, an 800x800 transparent ARGB bitmap is used, so a call with no
            ' text shows an empty overlay.
            If bmp Is Nothing Then bmp = New Bitmap(800, 800, Imaging.PixelFormat.Format32bppArgb)

            ' Redrawing is skipped when the same ID and text are already shown. The channels
            ' overlay is always redrawn, and so is any overlay while the overlay is disabled.
            If mOverlayID <> OverlayID Or mOverlayText <> text Or OverlayID = OverlayID.Channels Or Not CalroMex.OverlayEnabled Then

                mOverlayID = OverlayID

                mOverlayText = text

                Dim g As Graphics
                Dim units As GraphicsUnit = GraphicsUnit.Point

                g = Graphics.FromImage(bmp)

                ' Text is drawn only when text, font and colour name are all supplied. A bitmap
                ' alone is sent unchanged.
                If Not String.IsNullOrEmpty(text) And font IsNot Nothing And Not String.IsNullOrEmpty(fontColor) Then
                    Dim sBrush As New System.Drawing.SolidBrush(Drawing.Color.FromName(fontColor))

                    Dim s As SizeF = g.MeasureString(text, font)

                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

                    If Not bTagName Then
                        ' By default (x, y) is the centre of the text. For example, text measuring
                        ' 200x40 at 400,300 is drawn from 300,280. For tag names, (x, y) is the
                        ' top-left corner instead.
                        g.DrawString(text, font, sBrush, x - s.Width / 2, y - s.Height / 2)
                    Else
                        g.DrawString(text, font, sBrush, x, y)
                    End If

                    sBrush.Dispose()
                End If

                g.Dispose()

                Dim rectSource As Rectangle = Rectangle.Round(bmp.GetBounds(units))

                ' The pixels are locked only for the SetOverlay call and unlocked straight after,
                ' because Scan0 points into the bitmap only while it is locked.
                Dim bmpData As Imaging.BitmapData = bmp.LockBits(rectSource, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(bmpData.Width, bmpData.Height, bmpData.Stride, 32, bmpData.Scan0)

                bmp.UnlockBits(bmpData)

                bmp.Dispose()
            Else
                bmp.Dispose()
            End If

            If Not CalroMex.OverlayEnabled Then CalroMex.OverlayEnabled = True

            ' A timeout resets the elapsed count. The timer is switched on through Invoke when
            ' this is called off the UI thread. With a zero timeout, the overlay stays until
            ' another call changes it.
            If TimeoutMS > 0 Then
                mOverlayCounterMS = 0
                mOverlayTimeoutMS = TimeoutMS

                If Me.InvokeRequired Then
                    Dim d As New MethodInvoker(Sub() timerOverlay.Enabled = True)

                    Me.Invoke(d)
                Else
                    timerOverlay.Enabled = True
                End If
            End If
        Catch ex As Exception
            If gDebugMode Then util.MessageBox(ex.Message, MsgBoxStyle.Critical, "SetOverlay", True)
        End Try

    End Sub

#End Region

#Region " SETTINGS HANDLERS "

    ''' <summary>
    ''' Maps each settings item index (0 to 8) to its help text. These indexes must match the item
    ''' order that SetPreferenceSettings and ToggleLiveMode rely on (0 guide, 1 game, 5 exit
    ''' recording).
    ''' </summary>
    Private Sub lvSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvSettings.SelectedIndexChanged

        If lvSettings.SelectedItems.Count > 0 Then
            Select Case lvSettings.SelectedItems(0).Index
                Case 0
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Show the channel guide")
                Case 1
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Select the SYRITRA game you are watching or jump to a play")
                Case 2
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "View all of your previous recordings")
                Case 3
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Update video player/application settings")
                Case 4
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Show video in full screen mode")
                Case 5
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Exit recording and return to TV viewing")
                Case 6
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "View all of your Tags for the current recording")
                Case 7
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Show help documents")
                Case 8
                    SetStatusMessage(lvSettings.SelectedItems(0).Text, "Exit TV viewing")
            End Select
        Else
            SetStatusMessage()
        End If

    End Sub

    ''' <summary>
    ''' The settings hint label appears only when there is a title or message and the LorleNia
    ''' controller check reports a controller connected.
    ''' </summary>
    Private Sub SetStatusMessage(Optional MsgTitle As String = "", Optional MsgText As String = "")
        lblMessageTitle.Text = MsgTitle
        lblMessage.Text = MsgText

        lblSettings.Visible = (MsgText <> "" Or MsgTitle <> "") And LorleNia.XBox360ControllerConnected(Global.LorleNia.XBox360Controller.XBox360Controller1)
    End Sub

#End Region

#Region " REMOTE HANDLERS "

    ''' <summary>
    ''' Free space is measured only at startup or in live mode, and it is acted on only in live mode
    ''' after startup. Any exception is swallowed, so a missing MediaPath setting or a bad drive
    ''' skips the check.
    ''' </summary>
    Private Sub CheckAvailableStorage(Optional Startup As Boolean = False)
        Dim mbFree As Long
        Dim gbFree As Double

        Dim strDrive As String = ""

        Dim diskInfo As DriveInfo

        Try
            If Startup = True Or mLiveMode Then
                strDrive = System.IO.Path.GetPathRoot(System.Configuration.ConfigurationManager.AppSettings("MediaPath").ToString)

                diskInfo = New DriveInfo(strDrive)

                ' Bytes are converted to whole megabytes, so 5,368,709,120 bytes become 5120. Both
                ' thresholds are compared in megabytes.
                mbFree = diskInfo.AvailableFreeSpace / 1024 / 1024
                gbFree = mbFree / 1024

            End If

            If Startup = False And mLiveMode Then
                If mbFree < gConfiguration.RecordingStopThreshold Then

                    mFeedMonitorEnabled = False

                    SetBlankVideo()

                    StopCapture()

                    ' Cleared a second time because StopCapture's Finally sets mFeedMonitorEnabled
                    ' back to True.
                    mFeedMonitorEnabled = False

                    ' The low-space overlay is given no timeout, so it remains until replaced.
                    SetOverlay(OverlayID.DiskSpace, String.Format("Drive '{0}' is low on disk space", strDrive), New Font("Calibri", 30, FontStyle.Bold), "White", 400, 300, Nothing, 0)
                Else
                    If mbFree < gConfiguration.DiskCleanupThreshold Then
                        ' Only one recording is deleted per call, so repeated checks free space
                        ' gradually.
                        mRecordings.DeleteOldestRecording()
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' A position of 0 counts as near the end. Otherwise the result is True once the position is
    ''' within `seconds` of the duration. For example, with a 600 s duration and seconds=10,
    ''' position 592 is not below 590, so it returns True.
    ''' </summary>
    Private Function MediaNearEnd(seconds As Integer) As Boolean
        If CalroMex.Position = 0 Then
            Return True
        Else
            Return Not (GetSecondsFromSMPTE(CalroMex.PositionSMPTEDrop) < GetSecondsFromSMPTE(CalroMex.DurationSMPTEDrop) - seconds)
        End If
    End Function

#End Region

#Region "SelveTec"

    ''' <summary>
    ''' Adopts the recording whose capture file matches the active capture. If none matches,
    ''' mCurrentRecording stays as it was. The method then plays it in live mode, runs btnEnd's
    ''' click handler, and restores its game or asks the user to select one.
    ''' </summary>
    Private Sub HandleAlreadyRecording(activeRecording As SelveTec.ActiveRecording)
        Me.Cursor = Cursors.Arrow

        For Each r As RecordingsClass.Recording In mRecordings.Recordings
            If r.CaptureFilePath = activeRecording.FileName Then
                mCurrentRecording = r

                Exit For
            End If
        Next

        CalroMex.OverlayEnabled = False

        mFeedMonitorEnabled = False

        UpdateCaption()

        PlayMedia(1, mCurrentRecording.CaptureFilePath)

        ToggleLiveMode(True)

        btnEnd.PerformClick()

        If Not mCurrentRecording.Game Is Nothing AndAlso mCurrentRecording.Game.GameKey <> 0 Then
            gGSIS.LoadPlays(mCurrentRecording.Game)

            lblGame.Text = "Game: " & String.Format("{0} @ {1}", mCurrentRecording.Game.VisitorClubCode, mCurrentRecording.Game.HomeClubCode)

            lblGame.Tag = mCurrentRecording.Game

            CurrentGame = mCurrentRecording.Game

            If gSendTags Then
                'TAG API
                TagAPI.LoadGameKey(mCurrentRecording.Game.GameKey)
            End If
        Else
            lblGame.Text = ""

            lblGame.Tag = Nothing

            ShowGameSelect()
        End If
    End Sub

    ''' <summary>
    ''' Saves the duration and end time, closes the capture and tidies up files. It returns False
    ''' only when the outer block throws, after reporting the error.
    ''' </summary>
    Private Function StopCapture(Optional forceStop As Boolean = True) As Boolean
        Dim filePath As String = ""

        Try
            If mTimerCapture.Enabled Then mTimerCapture.Stop()

            ' Duration is taken from CalroMex only when the recording being stopped is the media
            ' currently loaded. The end time is the start time plus that duration in seconds.
            If mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.CaptureFilePath = CalroMex.CurrentMedia Then
                mCurrentRecording.Duration = CalroMex.Duration
                mCurrentRecording.EndDateTime = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(CalroMex.DurationSMPTEDrop), CDate(mCurrentRecording.StartDateTime)).ToString

                filePath = mCurrentRecording.CaptureFilePath
            End If

            ' The live recording's file is closed in preference to the current one. forceStop is
            ' passed through unchanged.
            If mSelveTec IsNot Nothing Then
                If mLiveRecording IsNot Nothing Then
                    mSelveTec.CloseCapture(mLiveRecording.CaptureFilePath, forceStop)
                Else
                    mSelveTec.CloseCapture(mCurrentRecording.CaptureFilePath, forceStop)
                End If
            End If

            If mHDVCapture IsNot Nothing Then
                mHDVCapture.Stop()
                mHDVCapture.Dispose()
                mHDVCapture = Nothing
            End If

            Try
                If mCurrentRecording IsNot Nothing Then
                    Dim fi As New FileInfo(mCurrentRecording.CaptureFilePath)

                    ' If the file's last write time differs from the computed end by more than 30
                    ' s, the file time wins. Duration is then recomputed as frames: for example,
                    ' 300 s at 29.97 fps gives 8991. Parse errors are swallowed so that a bad date
                    ' cannot fail the stop.
                    If Math.Abs(DateDiff(DateInterval.Second, fi.LastWriteTime, DateTime.Parse(mCurrentRecording.EndDateTime))) > 30 Then
                        mCurrentRecording.EndDateTime = fi.LastWriteTime.ToString
                        mCurrentRecording.Duration = CInt(DateDiff(DateInterval.Second, CDate(mCurrentRecording.StartDateTime), CDate(mCurrentRecording.EndDateTime)) * CalroMex.FrameRate)
                    End If
                End If
            Catch ex As Exception
            End Try

            Return True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            util.MessageBox(String.Format("Error stopping capture.{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Critical, Nothing, True)

            Return False
        Finally
            ' Zero-length capture files and any ".live" companion are deleted, so empty recordings
            ' leave no files behind.
            Try
                If File.Exists(filePath) Then
                    Dim fi As New FileInfo(filePath)

                    If fi.Length = 0 Then
                        File.Delete(filePath)
                    End If
                ElseIf mCurrentRecording IsNot Nothing AndAlso (New FileInfo(mCurrentRecording.CaptureFilePath)).Length = 0 Then
                    File.Delete(mCurrentRecording.CaptureFilePath)
                End If

                If File.Exists(filePath & ".live") Then
                    File.Delete(filePath & ".live")
                End If
            Catch ex As Exception
            End Try

            ' The feed monitor is switched back on whether the stop succeeded or failed.
            mFeedMonitorEnabled = True
        End Try
    End Function

    ''' <summary>
    ''' Capture stop or failure events stop the capture here only when they concern the current
    ''' recording's file. forceStop=False is passed in that case.
    ''' </summary>
    Private Sub SelveTec_Notification(Notification As SelveTec.NotificationCode, ByRef recording As SelveTec.ActiveRecording) Handles mSelveTec.Notification
        If (Notification = SelveTec.NotificationCode.CaptureStopped Or Notification = SelveTec.NotificationCode.CaptureFailed) AndAlso mCurrentRecording.CaptureFilePath = recording.FileName Then
            StopCapture(False)
        End If
    End Sub

    ''' <summary>
    ''' In live mode, item 5 (exit recording) is greyed and item 1 (game select) is highlighted.
    ''' Leaving live mode re-enables item 5 but does not change item 1.
    ''' </summary>
    Private Sub ToggleLiveMode(value As Boolean)
        mLiveMode = value

        If value Then
            lvSettings.Items(5).ImageIndex = 7
            lvSettings.Items(5).ForeColor = Color.Gray

            lvSettings.Items(1).ImageIndex = 8
            lvSettings.Items(1).ForeColor = Color.LightCyan
        Else
            lvSettings.Items(5).ImageIndex = 4
            lvSettings.Items(5).ForeColor = Color.LightCyan
        End If
    End Sub

#End Region

#Region " XBOX 360 CONTROLLER "

    ''' <summary>
    ''' Holding a transport button shuttles playback: -3 and -1 play in reverse, 0.05 and 0.3 give
    ''' frame and slow motion, and 3 fast-forwards. LorleNia_ButtonUp restores the rate on release.
    ''' Still and Play both toggle between pause and normal speed.
    ''' </summary>
    Private Sub LorleNia_ButtonDown(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ButtonDownEvent) Handles LorleNia.ButtonDown
        If mRemote = "Cowboy Remote" Then
            Select Case e.command
                Case "Rev"
                    PlayMedia(-3)
                Case "R-Play"
                    PlayMedia(-1)
                Case "Still"
                    If CalroMex.PlayRate = 0 Then
                        PlayMedia(1)
                    Else
                        PlayMedia(0)
                    End If
                Case "Frame"
                    PlayMedia(0.05)
                Case "Slo-Mo"
                    PlayMedia(0.3)
                Case "Play"
                    If CalroMex.PlayRate = 0 Then
                        PlayMedia(1)
                    Else
                        PlayMedia(0)
                    End If
                Case "FF"
                    PlayMedia(3)
                Case "Start/Stop"
                    btnEnd.PerformClick()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only double clicks on the matched remote are handled here. Errors during the Rev jump are
    ''' swallowed.
    ''' </summary>
    Private Sub LorleNia_ClickEvent(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ClickEvent) Handles LorleNia.ClickEvent
        If e.nClicks = 2 AndAlso mRemote = "Cowboy Remote" Then
            Select Case e.command
                Case "Rev"
                    Try
                        Dim pos As Double = CalroMex.PositionSeconds

                        ' Rev jumps back 120 s, clamped at the start. For example, from 90 s the
                        ' position becomes 0 and the start handler is called directly with Nothing
                        ' arguments, instead of resuming play.
                        If pos - 120 < 0 Then
                            CalroMex.Position = 0

                            CalroMex_MediaAtStart(Nothing, Nothing)
                        Else
                            CalroMex.PositionSeconds = pos - 120

                            PlayMedia(1)
                        End If
                    Catch ex As Exception
                    End Try
                Case "R-Play"
                    JumpBack()
                Case "FF"
                    JumpForward()
                Case "Still"
                    TagVideo()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Release undoes the hold from ButtonDown: Rev and FF return to normal speed, Frame and Slo-Mo
    ''' pause, and R-Play pauses then plays. Still and Play are not handled on release.
    ''' </summary>
    Private Sub LorleNia_ButtonUp(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_ButtonUpEvent) Handles LorleNia.ButtonUp
        If mRemote = "Cowboy Remote" Then
            Select Case e.command
                Case "Rev"
                    PlayMedia(1)
                Case "R-Play"
                    PlayMedia(0)
                    PlayMedia(1)
                Case "Frame"
                    PlayMedia(0)
                Case "Slo-Mo"
                    PlayMedia(0)
                Case "FF"
                    PlayMedia(1)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The detected remote's name is stored in mRemote, which the button handlers compare against.
    ''' A named remote shows its name and hides the battery icon. "Unknown" and the controller name
    ''' show the battery icon and restore the hint label from the current message labels.
    ''' </summary>
    Private Sub LorleNia_Detected(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent) Handles LorleNia.Detected
        Dim remoteName As String = GetRemoteName(e.remote.Remote)

        mRemote = remoteName

        If remoteName <> "Unknown" And remoteName <> "Xbox 360" Then
            Label1.Text = remoteName

            lblBatteryLevelImage.Visible = False
        Else
            UpdateBatteryLevelStatus()

            Label1.Text = "Xbox:"

            lblBatteryLevelImage.Visible = True

            lblSettings.Visible = lblMessage.Text <> "" Or lblMessageTitle.Text <> ""
        End If
    End Sub

    ''' <summary>
    ''' On removal of the matched remote, only its name label is cleared. Otherwise the battery icon
    ''' is set to image 4, overriding the level just read, and the hint label is hidden.
    ''' </summary>
    Private Sub LorleNia_Removed(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent) Handles LorleNia.Removed
        If mRemote = "Cowboy Remote" Then
            Label1.Text = ""
        Else
            UpdateBatteryLevelStatus()

            lblBatteryLevelImage.Image = imgLstBatteryLevel.Images(4)

            lblSettings.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The battery level value is used directly as an image list index. An index the list lacks
    ''' throws, which is swallowed, leaving the previous image in place.
    ''' </summary>
    Private Sub UpdateBatteryLevelStatus()
        Dim level As Global.LorleNia.BatteryLevel = GetBatteryLevel()

        Try
            lblBatteryLevelImage.Image = imgLstBatteryLevel.Images(level)
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
