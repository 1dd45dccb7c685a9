' Turns LorleNia gamepad input (buttons, thumbsticks and triggers) into navigation and playback
' actions for the main window and its child forms. Button handlers route through TopMostWindow,
' which picks the first visible child form in a fixed order, so one button acts on whichever
' dialog is in front and otherwise falls back to the main form's menus. Each gamepad handler first
' applies the same focus rule. Three flags carry state between events: a held shoulder button
' makes the stick use slow rates, and the stick and trigger latches must return to rest before
' they fire again. The file also handles seeking with the trackbar, end and start of media, and
' confirming before the form closes.
Option Strict Off
Option Explicit On

Imports AxLorleNia._ILorleNiaAxEvents_Event
Imports GarnoNex.util
Imports CalroMex
Imports CalroMex._ICalroMexEvents_Event
Imports LorleNia

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

    ''' <summary>
    ''' Preferences form; TopMostWindow checks it, and button A presses its OK link.
    ''' </summary>
    Private mFrmPrefs As Preferences

    ''' <summary>
    ''' Channel shown in the channel-change overlay; ScrollChannels sets it, and while it is not
    ''' Nothing, button A tunes to it before any window routing.
    ''' </summary>
    Private mOverlayChannel As ChannelsClass.Channel

    ''' <summary>
    ''' Set to the D-pad direction when up or down is pressed, and cleared on every button release.
    ''' </summary>
    Private mDpadButtonDown As LorleNia.XBox360Button

    ''' <summary>
    ''' Frame that Start returns to in live mode; -1 means there is none.
    ''' </summary>
    Private mLastViewedFrame As Integer

    ''' <summary>
    ''' Passed to SetOverlay with every channel overlay.
    ''' </summary>
    Private Const mHideCursorDelay As Integer = 2000


    ''' <summary>
    ''' True from shoulder press to release; it switches the stick to slow rates (±0.3 at full,
    ''' ±0.05 past 20000) and stops small or centered deflections from changing the rate.
    ''' </summary>
    Private bXBOX360ShoulderDown As Boolean

    ''' <summary>
    ''' Stick Y latch: armed when Y comes back within -5000..5000, and cleared when a tag loads, so
    ''' one push loads one tag.
    ''' </summary>
    Private bYValueReset As Boolean

    ''' <summary>
    ''' Trigger latch: armed below 10, cleared when a press above 230 fires a jump.
    ''' </summary>
    Private bResetTrigger As Boolean


    ''' <summary>
    ''' Remote name; GetBatteryLevel queries the device only when this contains "Xbox 360".
    ''' </summary>
    Private mRemote As String

#End Region

    ''' <summary>
    ''' Several remote types share one display name; for example, BronxRemote and PC4 both give
    ''' "Commando Pro". Unlisted types give "Unknown".
    ''' </summary>
    Friend Function GetRemoteName(ByVal remote As LorleNia.RemoteType) As String
        If remote = RemoteType.CowboyRemote Then
            Return "Cowboy Remote"
        ElseIf remote = RemoteType.CommandoPro Or remote = RemoteType.BronxRemote Or remote = RemoteType.PC4 Then
            Return "Commando Pro"
        ElseIf remote = RemoteType.ChiHdTuner Or remote = RemoteType.PC5 Or remote = RemoteType.ChiHd4 Or remote = RemoteType.ChiHd3 Then
            Return "GALDELOR"
        ElseIf remote = RemoteType.Xbox360 Then
            Return "Xbox 360"
        Else
            Return "Unknown"
        End If
    End Function

    ''' <summary>
    ''' Reads the battery of the first connected remote only. With a non-Xbox name or no remotes
    ''' connected, it falls through and returns the enum's default value.
    ''' </summary>
    Private Function GetBatteryLevel() As LorleNia.BatteryLevel
        ' InStr returns a character position, and any nonzero position counts as True here.
        If InStr(mRemote, "Xbox 360") Then
            If LorleNia.ConnectedRemotes.Length > 0 Then
                Return LorleNia.GetBatteryLevel(LorleNia.ConnectedRemotes(0))
            End If
        End If
    End Function

    ''' <summary>
    ''' Handles only START: a double click runs btnEnd, a single click returns to the last viewed
    ''' frame.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonClick(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonClickEvent) Handles LorleNia.XBox360ButtonClick
        ' With XboxFocusRequired on, gamepad input is ignored unless one of the application's
        ' forms is active or the player is fullscreen.
        If util.gConfiguration.XboxFocusRequired AndAlso Form.ActiveForm Is Nothing AndAlso Not CalroMex.FullScreen Then
            Return
        End If

        If e.button = XBox360Button.START Then
            ' Start is ignored while the tag form is in front.
            If TopMostWindow() Is mFrmTag Then
                Return
            End If

            If e.nClicks = 2 Then
                GamePad_Start_DoubleClick()
            Else
                GamePad_Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches button presses. X, Y, A and B work whatever window is in front; the shoulders,
    ''' Back and the D-pad check for the tag form.
    ''' </summary>
    Private Sub LorleNia_XBox360ButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent) Handles LorleNia.XBox360ButtonDown
        If util.gConfiguration.XboxFocusRequired AndAlso Form.ActiveForm Is Nothing AndAlso Not CalroMex.FullScreen Then
            Return
        End If

        ' A shoulder press starts slow playback at 0.3, and the release in ButtonUp pauses at rate
        ' 0.
        If e.button = XBox360Button.LEFT_SHOULDER Or e.button = XBox360Button.RIGHT_SHOULDER Then
            If TopMostWindow() Is mFrmTag Then
                Return
            End If

            bXBOX360ShoulderDown = True

            PlayMedia(0.3, "", 0, 0)
        ElseIf e.button = XBox360Button.X Then
            ToggleFullScreen()
        ElseIf e.button = XBox360Button.Y Then
            GamePad_Y()
        ElseIf e.button = XBox360Button.B Then
            GamePad_B()
        ElseIf e.button = XBox360Button.A Then
            GamePad_A()
        ElseIf e.button = XBox360Button.BACK Then
            If TopMostWindow() Is mFrmTag Then
                Return
            End If

            GamePad_Back()
        ElseIf e.button = XBox360Button.DPAD_DOWN Then
            ' The direction is recorded before the move is handled.
            mDpadButtonDown = XBox360Button.DPAD_DOWN

            GamePad_Down()
        ElseIf e.button = XBox360Button.DPAD_UP Then
            mDpadButtonDown = XBox360Button.DPAD_UP

            GamePad_Up()
        ElseIf e.button = XBox360Button.DPAD_RIGHT Then
            ' Right does nothing while the tag form is in front. The tags form gets a Right move;
            ' otherwise the selected settings item is acted on.
            If mFrmTag IsNot Nothing Then
                If mFrmTag Is TopMostWindow() Then
                    Return
                End If
            End If

            If mFrmTags Is TopMostWindow() Then
                mFrmTags.InputMove(Keys.Right)
                Return
            ElseIf lvSettings.SelectedItems.Count > 0 Then
                ' The empty case makes Right do nothing on that settings item, while every other
                ' item, or no selection at all, runs MenuAction.
                Select Case lvSettings.SelectedItems(0).Index
                    Case 5 'Tags
                    Case Else
                        MenuAction()
                End Select
            Else
                MenuAction()
            End If
        ElseIf e.button = XBox360Button.DPAD_LEFT Then
            If mFrmTag IsNot Nothing Then
                If mFrmTag Is TopMostWindow() Then
                    Return
                End If
            End If

            If mFrmTags Is TopMostWindow() Then
                mFrmTags.InputMove(Keys.Left)
                Return
            ElseIf lvSettings.SelectedItems.Count > 0 AndAlso lvSettings.SelectedItems(0).Index = 1 Then
                ToggleGameMenu()
            ElseIf lvSettings.SelectedItems.Count > 0 AndAlso lvSettings.SelectedItems(0).Index = 7 Then
                ToggleHelpMenu()
            End If
        End If
    End Sub 'LorleNia_XBox360ButtonDown

    Private Sub GamePad_Start()
        LastViewedFrame()
    End Sub

    ''' <summary>
    ''' Runs only in live mode with a recorded frame that lies before Duration. It seeks, syncs the
    ''' trackbar, and resumes at normal rate; any exception is swallowed.
    ''' </summary>
    Private Sub LastViewedFrame()
        Try
            If mLiveMode And mLastViewedFrame <> -1 And mLastViewedFrame < CalroMex.Duration Then
                CalroMex.Position = mLastViewedFrame

                ' Maximum is set before Value because a TrackBar rejects a Value outside its
                ' range.
                TrackBar1.Maximum = CalroMex.Duration
                TrackBar1.Value = CalroMex.Position

                PlayMedia(1.0F, "", 0, 0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A double click on Start jumps to the end through btnEnd, and Back jumps to the start through
    ''' btnBegin.
    ''' </summary>
    Private Sub GamePad_Start_DoubleClick()
        btnEnd.PerformClick()
    End Sub

    Private Sub GamePad_Back()
        btnBegin.PerformClick()
    End Sub

    ''' <summary>
    ''' When the overlay is not showing, the first press shows the last viewed channel without
    ''' stepping; later presses step from the overlay channel in the given direction.
    ''' </summary>
    Private Sub ScrollChannels(ByVal direction As ChannelDirection)
        Try
            If CalroMex.OverlayEnabled Then
                mOverlayChannel = GetChannel(mOverlayChannel, direction)
            Else
                mOverlayChannel = mChannels.LastChannelViewed
            End If

            ' The overlay text is the call letters and the channel position. Errors are shown only
            ' in debug mode.
            SetOverlay(OverlayID.Channels, String.Format("{0} {1}", mOverlayChannel.CallLetters, mOverlayChannel.Position), New Font("Calibri", GetOverlayChannelFontSize(), FontStyle.Regular), "Black", 105, 553, My.Resources.Channel_Change, mHideCursorDelay, False)
        Catch ex As Exception
            If gDebugMode Then util.MessageBox(ex.Message, MsgBoxStyle.Critical, "ScrollChannels", True)
        End Try
    End Sub

    ''' <summary>
    ''' Starts at 22 and drops one point for each character beyond 6. For example, 8 call letters
    ''' run the loop twice, giving 20; 6 or fewer leave it at 22.
    ''' </summary>
    Private Function GetOverlayChannelFontSize() As Integer
        Dim size = 22

        Dim charsNotToScale = 6

        For chars = 1 To mOverlayChannel.CallLetters.Length - charsNotToScale
            size -= 1
        Next

        Return size
    End Function

    ''' <summary>
    ''' Returns the first visible form in this fixed order, not by real z-order, so if two are
    ''' visible the one listed earlier wins. Returns Me when none are visible.
    ''' </summary>
    Private Function TopMostWindow() As Form
        Select Case True
            Case mFrmChannels IsNot Nothing AndAlso mFrmChannels.Visible
                Return mFrmChannels

            Case mFrmChannelsTuner IsNot Nothing AndAlso mFrmChannelsTuner.Visible
                Return mFrmChannelsTuner

            Case mFrmGameSelect IsNot Nothing AndAlso mFrmGameSelect.Visible
                Return mFrmGameSelect

            Case mFrmPlaySelect IsNot Nothing AndAlso mFrmPlaySelect.Visible
                Return mFrmPlaySelect

            Case mFrmPrefs IsNot Nothing AndAlso mFrmPrefs.Visible
                Return mFrmPrefs

            Case mFrmRecordings IsNot Nothing AndAlso mFrmRecordings.Visible
                Return mFrmRecordings

            Case MyDialog IsNot Nothing AndAlso MyDialog.Visible
                Return MyDialog

            Case mFrmTags IsNot Nothing AndAlso mFrmTags.Visible
                Return mFrmTags

            Case mFrmTag IsNot Nothing AndAlso mFrmTag.Visible
                Return mFrmTag

        End Select

        Return Me
    End Function

    Private Sub GamePad_A()
        Select Case True
            ' A pending overlay channel takes priority over any open window, so A tunes to the
            ' channel rather than confirming a dialog.
            Case mOverlayChannel IsNot Nothing
                ChangeChannel(mOverlayChannel)

            Case TopMostWindow() Is mFrmChannels
                mFrmChannels.SelectChannel()

            Case TopMostWindow() Is mFrmChannelsTuner
                mFrmChannelsTuner.SelectChannel()

            Case TopMostWindow() Is mFrmGameSelect
                mFrmGameSelect.SelectGame()

            Case TopMostWindow() Is mFrmPlaySelect
                mFrmPlaySelect.SelectPlay()

            Case TopMostWindow() Is mFrmPrefs
                mFrmPrefs.llOK_LinkClicked(Nothing, Nothing)

            Case TopMostWindow() Is mFrmRecordings
                mFrmRecordings.SelectRecording()

            Case TopMostWindow() Is mFrmTags
                mFrmTags.PressButton(XBox360Button.A)

            Case TopMostWindow() Is mFrmTag
                mFrmTag.PressButton(XBox360Button.A)

            Case TopMostWindow() Is MyDialog
                MyDialog.llOK_LinkClicked(Nothing, Nothing)

            Case Else
                MenuAction()
        End Select
    End Sub

    ''' <summary>
    ''' The tag and tags forms receive B as a button press. Any other child form in front is closed,
    ''' and on the main form B tags the video.
    ''' </summary>
    Private Sub GamePad_B()
        If TopMostWindow() Is mFrmTag Then
            mFrmTag.PressButton(XBox360Button.B)
        ElseIf TopMostWindow() IsNot Me Then
            If TopMostWindow() Is mFrmTags Then
                mFrmTags.PressButton(XBox360Button.B)
            Else
                TopMostWindow.Close()
            End If
        ElseIf TopMostWindow() Is Me Then
            TagVideo()
        End If
    End Sub

    ''' <summary>
    ''' Y browses in the recordings form, edits the selected tag in the tags form unless editing is
    ''' already under way, and does nothing in other child forms.
    ''' </summary>
    Private Sub GamePad_Y()
        Select Case True
            Case TopMostWindow() Is mFrmRecordings
                mFrmRecordings.llBrowse_LinkClicked(Nothing, Nothing)

            Case TopMostWindow() Is mFrmTags
                If mFrmTags.mEditingTag = False Then mFrmTags.EditSelectedTag()

            Case TopMostWindow() Is Me
                ' Tags are shown only when the current recording has at least one.
                If mCurrentRecording.Tags IsNot Nothing Then
                    If mCurrentRecording.Tags.Count > 0 Then
                        ShowTags()
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Fullscreen is checked before any window. In fullscreen, Up scrolls channels only when the
    ''' input source is IPTV, compared without case, and otherwise does nothing. Submenus move only
    ''' while the main form is in front, and lvSettings is the fallback.
    ''' </summary>
    Private Sub GamePad_Up()
        Select Case True
            Case CalroMex.FullScreen
                If util.gConfiguration.InputSource.ToLower = util.InputSource.IPTV.ToString.ToLower Then
                    ScrollChannels(ChannelDirection.Up)
                End If

            Case TopMostWindow() Is mFrmChannels
                ListView_MoveUp(mFrmChannels.lvChannels)

            Case TopMostWindow() Is mFrmChannelsTuner
                ListView_MoveUp(mFrmChannelsTuner.lvChannels)

            Case TopMostWindow() Is mFrmGameSelect
                ListView_MoveUp(mFrmGameSelect.lvGames)

            Case TopMostWindow() Is mFrmPlaySelect
                ListView_MoveUp(mFrmPlaySelect.lvPlays)

            Case TopMostWindow() Is mFrmRecordings
                ListView_MoveUp(mFrmRecordings.lvRecordings)

            Case TopMostWindow() Is mFrmTags
                mFrmTags.InputMove(Keys.Up)

            Case TopMostWindow() Is mFrmPrefs
                '// Do Nothing

            Case lvSYRITRASubMenu.Visible AndAlso TopMostWindow() Is Me
                ListView_MoveUp(lvSYRITRASubMenu)

            Case lvHelpSubMenu.Visible AndAlso TopMostWindow() Is Me
                ListView_MoveUp(lvHelpSubMenu)

            Case TopMostWindow() Is mFrmTag
                mFrmTag.ChangeSelection(Keys.Up)

            Case TopMostWindow() Is MyDialog
                '// Do Nothing

            Case Else
                ListView_MoveUp(lvSettings)
        End Select

    End Sub

    ''' <summary>
    ''' Mirrors GamePad_Up with downward moves.
    ''' </summary>
    Private Sub GamePad_Down()
        Select Case True
            Case CalroMex.FullScreen
                If util.gConfiguration.InputSource.ToLower = util.InputSource.IPTV.ToString.ToLower Then
                    ScrollChannels(ChannelDirection.Down)
                End If

            Case TopMostWindow() Is mFrmChannels
                ListView_MoveDown(mFrmChannels.lvChannels)

            Case TopMostWindow() Is mFrmChannelsTuner
                ListView_MoveDown(mFrmChannelsTuner.lvChannels)

            Case TopMostWindow() Is mFrmGameSelect
                ListView_MoveDown(mFrmGameSelect.lvGames)

            Case TopMostWindow() Is mFrmPlaySelect
                ListView_MoveDown(mFrmPlaySelect.lvPlays)

            Case TopMostWindow() Is mFrmRecordings
                ListView_MoveDown(mFrmRecordings.lvRecordings)

            Case TopMostWindow() Is mFrmTags
                mFrmTags.InputMove(Keys.Down)

            Case TopMostWindow() Is mFrmPrefs
                '// Do Nothing

            Case lvSYRITRASubMenu.Visible AndAlso TopMostWindow() Is Me
                ListView_MoveDown(lvSYRITRASubMenu)

            Case lvHelpSubMenu.Visible AndAlso TopMostWindow() Is Me
                ListView_MoveDown(lvHelpSubMenu)

            Case TopMostWindow() Is mFrmTag
                mFrmTag.ChangeSelection(Keys.Down)

            Case TopMostWindow() Is MyDialog
                '// Do Nothing

            Case Else
                ListView_MoveDown(lvSettings)
        End Select
    End Sub

    Private Sub LorleNia_XBox360ButtonUp(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonUpEvent) Handles LorleNia.XBox360ButtonUp
        If util.gConfiguration.XboxFocusRequired AndAlso Form.ActiveForm Is Nothing AndAlso Not CalroMex.FullScreen Then
            Return
        End If

        ' Cleared on any button release, not only the D-pad.
        mDpadButtonDown = Nothing

        If e.button = XBox360Button.LEFT_SHOULDER Or e.button = XBox360Button.RIGHT_SHOULDER Then
            If TopMostWindow() Is mFrmTag Then
                Return
            End If

            bXBOX360ShoulderDown = False

            PlayMedia(0, "", 0, 0)
        ElseIf e.button = XBox360Button.DPAD_UP Then
            '// Do Nothing
        ElseIf e.button = XBox360Button.DPAD_DOWN Then
            '// Do Nothing
        End If
    End Sub

    Private Sub SetButtons()
    End Sub

    ''' <summary>
    ''' Both thumbsticks act the same. Y flicks step through tags, and X picks a play rate.
    ''' PlayMedia is called only when the rate differs, so repeated stick events do not restart
    ''' playback.
    ''' </summary>
    Private Sub LorleNia_XBox360Stick(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360StickEvent) Handles LorleNia.XBox360Stick
        If util.gConfiguration.XboxFocusRequired AndAlso Form.ActiveForm Is Nothing AndAlso Not CalroMex.FullScreen Then
            Return
        End If

        If e.stick = ThumbStick.LEFT Or e.stick = ThumbStick.RIGHT Then
            If TopMostWindow() Is mFrmTag Then
                Return
            End If

            ' Returning to the dead zone re-arms the latch. Pushing up to 30000 or more loads the
            ' previous tag, and down to -30000 or less loads the next.
            If e.y > -5000 And e.y <= 5000 Then
                bYValueReset = True
            End If

            If e.y >= 30000 And bYValueReset Then
                bYValueReset = False
                LoadPrevTag()
            ElseIf e.y <= -30000 And bYValueReset Then
                bYValueReset = False
                LoadNextTag()
            End If

            ' Rate tiers are tested in this order. Exactly full left gives -3 (-0.3 with
            ' shoulder); below -20000 gives -2 (-0.05); other negative values give -1, and nothing
            ' with the shoulder held. The right side mirrors this, so x = -25000 without the
            ' shoulder gives -2.
            If e.x = -32768 Then
                If bXBOX360ShoulderDown Then
                    If Not CalroMex.PlayRate = -0.3 Then
                        PlayMedia(-0.3, "", 0, 0)
                    End If
                Else
                    If Not CalroMex.PlayRate = -3.0F Then
                        PlayMedia(-3.0F, "", 0, 0)
                    End If
                End If
            ElseIf e.x < -20000 Then
                If Not bXBOX360ShoulderDown Then
                    If Not CalroMex.PlayRate = -2.0F Then
                        PlayMedia(-2.0F, "", 0, 0)
                    End If
                Else
                    If Not CalroMex.PlayRate = -0.05 Then
                        PlayMedia(-0.05, "", 0, 0)
                    End If
                End If
            ElseIf e.x < 0 Then
                If Not bXBOX360ShoulderDown Then
                    If Not CalroMex.PlayRate = -1.0F Then
                        PlayMedia(-1.0F, "", 0, 0)
                    End If
                End If
            ElseIf e.x = 32767 Then
                If bXBOX360ShoulderDown Then
                    If Not CalroMex.PlayRate = 0.3 Then
                        PlayMedia(0.3, "", 0, 0)
                    End If
                Else
                    If Not CalroMex.PlayRate = 3.0F Then
                        PlayMedia(3.0F, "", 0, 0)
                    End If
                End If
            ElseIf e.x > 20000 Then
                If Not bXBOX360ShoulderDown Then
                    If Not CalroMex.PlayRate = 2.0F Then
                        PlayMedia(2.0F, "", 0, 0)
                    End If
                Else
                    If Not CalroMex.PlayRate = 0.05 Then
                        PlayMedia(0.05, "", 0, 0)
                    End If
                End If
            ElseIf Not bXBOX360ShoulderDown Then
                If Not CalroMex.PlayRate = 1.0F Then
                    PlayMedia(1.0F, "", 0, 0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' If the jump would pass the end, playback pauses, parks 15 Position units (not seconds)
    ''' before Duration, and runs the end-of-media handler directly. Otherwise it advances
    ''' SpeedJumpingSeconds and plays at rate 1. Errors are swallowed.
    ''' </summary>
    Private Sub JumpForward()
        Try
            Dim seconds As Double = CalroMex.PositionSeconds

            If seconds + util.gConfiguration.SpeedJumpingSeconds > CalroMex.DurationSeconds Then
                PlayMedia(0, "", 0, 0)

                CalroMex.Position = CalroMex.Duration - 15

                CalroMex_MediaAtEnd(Nothing, Nothing)
            Else
                CalroMex.PositionSeconds = seconds + util.gConfiguration.SpeedJumpingSeconds

                PlayMedia(1, "", 0, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors JumpForward: a jump before zero clamps to position 0 and runs the start handler,
    ''' which resumes at rate 1.
    ''' </summary>
    Private Sub JumpBack()
        Try
            Dim seconds As Double = CalroMex.PositionSeconds

            If seconds - util.gConfiguration.SpeedJumpingSeconds < 0 Then
                CalroMex.Position = 0

                CalroMex_MediaAtStart(Nothing, Nothing)
            Else
                CalroMex.PositionSeconds = seconds - util.gConfiguration.SpeedJumpingSeconds

                PlayMedia(1, "", 0, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each trigger fires once per full press. The value must fall below 10 to arm the latch, then
    ''' rise above 230, so pulling from 0 to 255 gives one jump, and values from 10 to 230 do
    ''' nothing.
    ''' </summary>
    Private Sub LorleNia_XBox360Triggers(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360TriggerEvent) Handles LorleNia.XBox360Trigger
        If util.gConfiguration.XboxFocusRequired AndAlso Form.ActiveForm Is Nothing AndAlso Not CalroMex.FullScreen Then
            Return
        End If

        If TopMostWindow() Is mFrmTag Then
            Return
        End If

        If e.value < 10 Then
            bResetTrigger = True
        End If

        If e.value > 230 And bResetTrigger = True Then
            bResetTrigger = False

            If e.trigger = XBox360Trigger.Right Then
                JumpForward()
            ElseIf e.trigger = XBox360Trigger.Left Then
                JumpBack()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In live mode it pauses and starts mTimerPlay with a 500 interval. The play button is toggled
    ''' in every case.
    ''' </summary>
    Private Sub CalroMex_MediaAtEnd(sender As Object, e As EventArgs) Handles CalroMex.MediaAtEnd
        If mLiveMode Then
            PlayMedia(0, "", 0, 0)

            mTimerPlay.Interval = 500
            mTimerPlay.Start()
        End If

        TogglePlayButton()
    End Sub

    Private Sub CalroMex_MediaAtStart(sender As Object, e As EventArgs) Handles CalroMex.MediaAtStart
        PlayMedia(1, "", 0, 0)

    End Sub

    ''' <summary>
    ''' Closing waits for confirmation through MyDialog. Main_Deactivate is attached to the dialog's
    ''' activation and removed on both the cancel and continue paths. Cancel keeps the form open.
    ''' </summary>
    Private Sub Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MyDialog.SubscribeToActivate(New EventHandler(AddressOf Main_Deactivate))

        If MyDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            e.Cancel = True

            MyDialog.UnsubscribeToActivate(New EventHandler(AddressOf Main_Deactivate))

            Return
        End If

        MyDialog.UnsubscribeToActivate(New EventHandler(AddressOf Main_Deactivate))

        ' An active channel scan is stopped before capture stops.
        If mSelveTec IsNot Nothing Then
            If util.gChannelScan.ScanType <> SelveTec.ScanType.None Then
                mSelveTec.StopChannelScan(util.gChannelScan)
            End If

            StopCapture(False)
        End If

        ' Window state is saved and the updater stopped only after the plays thread is aborted.
        threadPlays.Abort()
        threadPlays = Nothing

        util.gConfiguration.WindowState = Me.WindowState

        gPlayUpdater.StopUpdater()
    End Sub

    ''' <summary>
    ''' A mapped position of 0 is ignored, so clicking the left margin, or a trackbar of zero width,
    ''' does not seek.
    ''' </summary>
    Private Sub TrackBar1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseDown
        Dim position = TrackbarPosition(e.X)

        If position > 0 Then
            TrackBar1.Value = position

            TrackBar1_Scroll(Nothing, Nothing)
        End If
    End Sub

    Private Sub TrackBar1_MouseLeave(sender As Object, e As EventArgs) Handles TrackBar1.MouseLeave
        lblJump.Visible = False
    End Sub

    ''' <summary>
    ''' The label shows wall-clock time: the start time from lblStartTime plus the hovered frame
    ''' count converted to seconds at the media frame rate.
    ''' </summary>
    Private Sub TrackBar1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove
        Dim position = TrackbarPosition(e.X)

        If position > 0 And CalroMex.CurrentMedia <> "" Then
            lblJump.Visible = True
            lblJump.Text = "Click to jump to: " & DateAdd(DateInterval.Second, util.GetSecondsFromFrames(position, CalroMex.FrameRate), CDate(lblStartTime.Text)).ToString("hh:mm:ss tt")
        End If
    End Sub

    ''' <summary>
    ''' Maps a pixel x to a trackbar value with 8-pixel margins. For width 208 and Maximum 1000: x=4
    ''' gives 0; x=54 gives (54-8)/200, which is 230; x=104 (exact half) gives 104/208, which is
    ''' 500; x=150 gives 150/200, which is 750; x=205 gives 1000.
    ''' </summary>
    Private Function TrackbarPosition(x As Integer) As Integer
        If TrackBar1.Width <= 0 Then
            Return Nothing
        End If

        Dim percent As Double
        ' The zero-width guard above returns Nothing, which becomes 0 for an Integer.
        Dim halfWidth = TrackBar1.Width / 2.0
        Dim adjustedWidth = TrackBar1.Width - 8

        If x < 8 Then
            percent = 0
        ElseIf x > adjustedWidth Then
            percent = 1
        ElseIf x < halfWidth Then
            percent = (x - 8) / adjustedWidth
        ElseIf x > halfWidth Then
            percent = x / adjustedWidth
        Else
            percent = x / TrackBar1.Width
        End If

        Return CInt(TrackBar1.Maximum * percent)
    End Function

    ''' <summary>
    ''' Does nothing without loaded media. The seek runs with layout suspended, and the Finally
    ''' block resumes layout and replays at mLastPlayRate even if the seek threw.
    ''' </summary>
    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        If CalroMex.CurrentMedia = "" Then Return

        Try
            CalroMex.SuspendLayout()
            CalroMex.Position = TrackBar1.Value

        Catch ex As Exception
        Finally
            CalroMex.ResumeLayout()

            PlayMedia(mLastPlayRate, "", 0, 0)
        End Try
    End Sub

End Class
