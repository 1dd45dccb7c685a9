' Routes input from LorleNia (remote buttons, Xbox 360 buttons, sticks and triggers, and shuttle
' ring, jog wheel and buttons), from keyboard double presses and from the thumbstick form into
' playback commands on the main form. Each handler first checks gAppState and mFrmEditVideo. In
' Tagging most events are dropped or handed to mfrmPressShortcut, and while an edit video form is
' open they go to that form. Otherwise, remote commands go through PerformAction with mRemoteType,
' which LorleNia_Detected and LorleNia_Removed keep current. Gamepad and shuttle events call
' VideoPlay, VideoStill or ChangeVideoClip, or move the CalroMex position directly. Flags such as
' bXBOX360ShoulderDown, mShuttleProPauseMode, bYValueReset and bResetTrigger carry state from one
' event to the next, and panCommand shows the last command.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Media
Imports NFLMessageBox
Imports System.Management
Imports Microsoft.Office.Interop
Imports JalnoTra.Common
Imports LorleNia


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Track the app state of the XBOX 360 controller to tell when the left shoulder button is pressed

    'Variavles to track when the y position is entering new regions

    'Key processing on double press of a key
    Private Sub ProcessKeyDoubleDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Each branch tests ModifierKeys for equality with a single modifier. A lone Shift, Ctrl
        ' or Alt adds its prefix, but a combination such as Ctrl+Shift matches no branch and falls
        ' through to the plain key name. For example, Shift held with F5 sends the action name
        ' "Shift+F5" with the "DoubleClick" phase.
        If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" & e.KeyCode.ToString, "DoubleClick")
        ElseIf System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" & e.KeyCode.ToString, "DoubleClick")
        ElseIf System.Windows.Forms.Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" & e.KeyCode.ToString, "DoubleClick")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString(), "DoubleClick")
        End If
    End Sub

    'Need to handle when keys are pressed down
    Private Sub LorleNia_ButtonDown(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ButtonDownEvent) Handles LorleNia.ButtonDown
        ' In Tagging the press is ignored here. Unlike Detected and Removed, it is not forwarded
        ' to the shortcut form.
        If gAppState = eAppState.Tagging Then Exit Sub

        ' Passes the remote name held in mRemoteType, along with the command and the "Down" phase.
        ' LorleNia_Detected and LorleNia_Removed keep mRemoteType up to date.
        PerformAction(mRemoteType, e.command, "Down")
        panCommand.Text = "Command: " & e.command
    End Sub

    'Process when keys are released
    Private Sub LorleNia_ButtonUp(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ButtonUpEvent) Handles LorleNia.ButtonUp
        If gAppState = eAppState.Tagging Then Exit Sub

        PerformAction(mRemoteType, e.command, "Up")
        ' Release clears the command that ButtonDown wrote, leaving only the label.
        panCommand.Text = "Command:"
    End Sub

    ''' <summary>
    ''' Records the detected remote's name in mRemoteType and the status bar and loads a mapping for
    ''' it. It also sets the presence flags that later handlers test, such as gShuttleXpressPresent
    ''' in LorleNia_ShuttleButtonDown.
    ''' </summary>
    Private Sub LorleNia_Detected(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent) Handles LorleNia.Detected
        Dim tName As String

        'Identify remote
        tName = GetRemoteName(e.remote.Remote)
        panRemote.Text = "Remote: " & tName
        mRemoteType = tName

        ' The device list is loaded only when a detection or removal finds it empty, so later
        ' events keep the existing list.
        If gInterfaceDevices.Count = 0 Then
            'Load list of devices
            LoadActionsInterfaceDevices()
        End If

        ' Remotes other than the four named here load a mapping under their own name. The Xbox 360
        ' and both shuttle devices share the "NFL Remote" mapping and set a presence flag instead.
        ' An "Unknown" remote loads nothing and keeps whatever mapping was loaded before.
        If tName <> "Unknown" And tName <> "Xbox 360" And tName <> "ShuttlePRO v2" And tName <> "ShuttleXpress" Then
            LoadRemote(tName)
        ElseIf tName = "Xbox 360" Then
            ' panRemote.Text was set to include "Xbox 360" just above, and UpdateXBOXBatteryLevel
            ' checks for that text before reading the level, so this call must stay after that
            ' assignment.
            UpdateXBOXBatteryLevel()

            LoadRemote("NFL Remote")
            gXBOX360Present = True

            'Check to see if the Xbox 360 is being used to control the video in full screen mode.  
            '  If so, show the thumbstick.
            If CalroMex.FullScreen = True Then ShowThumbstick(False)
        ElseIf tName = "ShuttlePRO v2" Then
            LoadRemote("NFL Remote")
            gShuttlePROv2Present = True
        ElseIf tName = "ShuttleXpress" Then
            LoadRemote("NFL Remote")
            gShuttleXpressPresent = True
        End If

        ' In Tagging the press shortcut form receives the detection; otherwise an open edit video
        ' form does.
        If gAppState = eAppState.Tagging Then
            'Set button up on Press Shortcut form
            mfrmPressShortcut.LorleNia_Detected(sender, e)
        Else
            If mFrmEditVideo Is Nothing = False Then mFrmEditVideo.LorleNia_Detected(sender, e)
        End If
    End Sub

    Private Sub LorleNia_Removed(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent) Handles LorleNia.Removed
        ' On removal the form falls back to the "NFL Remote" mapping and clears all three device
        ' presence flags.
        panRemote.Text = "Remote: None"
        mRemoteType = ""

        mRemoteType = "NFL Remote"

        If gInterfaceDevices.Count = 0 Then
            'Load list of devices
            LoadActionsInterfaceDevices()
        End If

        LoadRemote("NFL Remote")
        gXBOX360Present = False

        ' The thumbstick is shown again only in full screen tablet mode with a controller position
        ' other than Off.
        If CalroMex.FullScreen = True And gTabletMode = True And gTabletModeControllerPosition <> eTabletModeControllerPositions.Off Then ShowThumbstick(True)

        gShuttlePROv2Present = False
        gShuttleXpressPresent = False

        If gAppState = eAppState.Tagging Then
            'Set button up on Press Shortcut form
            mfrmPressShortcut.LorleNia_Removed(sender, e)
        Else
            If mFrmEditVideo Is Nothing = False Then mFrmEditVideo.LorleNia_Removed(sender, e)
        End If
    End Sub

    'Double click of a remote button
    Private Sub LorleNia_ClickEvent(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ClickEvent) Handles LorleNia.ClickEvent
        ' Tagging ignores clicks, and only an event with exactly two clicks runs the "DoubleClick"
        ' action for the current remote.
        If gAppState = eAppState.Tagging Then Exit Sub
        If e.nClicks <> 2 Then Exit Sub

        PerformAction(mRemoteType, e.command, "DoubleClick")
    End Sub

    'Update the Xbox 360 battery level in the lower status bar
    Private Sub UpdateXBOXBatteryLevel()
        Dim p As XBox360BatteryLevel
        Dim tBatteryLevel As String

        ' Any exception from the label or the battery query is discarded, and the label keeps its
        ' earlier text because it is only written at the end.
        Try
            ' Exits unless the status label still contains "Xbox 360". In this file only
            ' LorleNia_Detected writes that text, and the assignment at the end replaces it with
            ' "Remote: Xbox (Battery: ...)". A later call therefore finds no match and returns
            ' without reading the level.
            If InStr(panRemote.Text, "Xbox 360") = 0 Then Exit Sub

            tBatteryLevel = ""

            ' Only the first controller is queried. A level outside the four listed leaves
            ' tBatteryLevel empty, which produces "Battery: )" in the label.
            p = LorleNia.XBox360GetBatteryLevel(XBox360Controller.XBox360Controller_One)

            If p = XBox360BatteryLevel.XBox360BatteryLevel_Empty Then
                tBatteryLevel = "Empty"
            ElseIf p = XBox360BatteryLevel.XBox360BatteryLevel_Low Then
                tBatteryLevel = "Low"
            ElseIf p = XBox360BatteryLevel.XBox360BatteryLevel_Medium Then
                tBatteryLevel = "Medium"
            ElseIf p = XBox360BatteryLevel.XBox360BatteryLevel_Full Then
                tBatteryLevel = "Full"
            End If

            panRemote.Text = "Remote: Xbox (Battery: " & tBatteryLevel & ")"
        Catch ex As Exception
        End Try
    End Sub

    'Need to handle when keys are pressed down
    Private Sub LorleNia_XBox360ButtonDown(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent) Handles LorleNia.XBox360ButtonDown
        Try
            ' Tagging hands the press to the shortcut form, and an open edit video form gets it
            ' next. Only when neither applies does the main form map the button itself.
            If gAppState = eAppState.Tagging Then
                'Log button down
                mfrmPressShortcut.XBox360ButtonDown(sender, e)
            ElseIf mFrmEditVideo Is Nothing = False Then
                'Pass event to edit video form if open
                mFrmEditVideo.XBox360ButtonDown(sender, e)
            Else
                ' Holding either shoulder plays at 0.3 and sets bXBOX360ShoulderDown. That flag
                ' switches LorleNia_XBox360Stick to its slow and frame rates until
                ' LorleNia_XBox360ButtonUp clears it and stills the video.
                If e.button = Global.LorleNia.XBox360Button.LEFT_SHOULDER Or e.button = Global.LorleNia.XBox360Button.RIGHT_SHOULDER Then
                    bXBOX360ShoulderDown = True

                    panCommand.Text = "Command: Slow-Mo"
                    VideoPlay(0.3)
                ElseIf e.button = Global.LorleNia.XBox360Button.X Then
                    'Full screen
                    If gAppState <> eAppState.Telestration And gAppState <> eAppState.TrainingVideo Or gDemoMode = True Then
                        ' VB And binds tighter than Or. Full screen therefore runs in any state
                        ' other than Telestration or TrainingVideo, and in every state when
                        ' gDemoMode is True.
                        panCommand.Text = "Command: Full Screen"
                        VideoFull()
                    End If
                ElseIf e.button = Global.LorleNia.XBox360Button.B Then
                    'Tag play
                    panCommand.Text = "Command: Tag Play"
                    TagCurrentPlay()
                ElseIf e.button = Global.LorleNia.XBox360Button.A Then
                    ' Button A returns focus from the notes box to the play list. With focus
                    ' elsewhere it sends Enter to the focused control.
                    If txtNotes.Focused = True Then
                        lvwPlays.Focus()
                    Else
                        System.Windows.Forms.SendKeys.Send("{Enter}")
                    End If
                ElseIf e.button = XBox360Button.XBox360Button_Down Or e.button = XBox360Button.XBox360Button_Right Or e.button = XBox360Button.XBox360Button_RightStick Then 'Down, Right, or Right Stick (SINGLE)
                    'Next play
                    If mIndexCurPlay < lvwPlays.Items.Count - 1 Then
                        'Highlight the next play
                        lvwPlays.SelectedItems.Clear()
                        ' Selection moves one row down only when a row exists after mIndexCurPlay.
                        ' With 5 plays and mIndexCurPlay at 4, nothing new is selected and only
                        ' the status text changes.
                        lvwPlays.Items.Item(mIndexCurPlay + 1).Selected = True
                        lvwPlays.Items.Item(mIndexCurPlay).EnsureVisible()
                        lvwPlays.Items.Item(mIndexCurPlay).Focused = True
                    End If

                    panCommand.Text = "Command: Next Play"
                ElseIf e.button = XBox360Button.XBox360Button_Up Or e.button = XBox360Button.XBox360Button_Left Or e.button = XBox360Button.XBox360Button_LeftStick Then 'UP, Left, or Left Stick (SINGLE)
                    'Previous play
                    Dim index As Integer

                    ' The row is looked up by mIndexCurPlay, so an out-of-range index throws and
                    ' the outer Catch ends the handler quietly. At row 0 there is no previous
                    ' play, so the selection stays put.
                    index = lvwPlays.Items.Item(mIndexCurPlay).Index
                    If index > 0 Then
                        'Highlight the previous play
                        lvwPlays.SelectedItems.Clear()
                        lvwPlays.Items.Item(index - 1).Selected = True
                        lvwPlays.Items.Item(mIndexCurPlay).EnsureVisible()
                        lvwPlays.Items.Item(mIndexCurPlay).Focused = True
                    End If

                    panCommand.Text = "Command: Prev Play"
                ElseIf e.button = XBox360Button.XBox360Button_Back Then
                    'Find next
                    btnFindNext.PerformClick()
                ElseIf e.button = XBox360Button.XBox360Button_X Then
                    'Find previous
                    btnFindPrev.PerformClick()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LorleNia_XBox360ButtonUp(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonUpEvent) Handles LorleNia.XBox360ButtonUp
        Try
            ' In Tagging the release is ignored, whereas the press goes to the shortcut form.
            If gAppState = eAppState.Tagging Then Exit Sub

            If mFrmEditVideo Is Nothing = False Then
                mFrmEditVideo.XBox360ButtonUp(sender, e)
            Else
                If e.button = Global.LorleNia.XBox360Button.LEFT_SHOULDER Or e.button = Global.LorleNia.XBox360Button.RIGHT_SHOULDER Then
                    ' Releasing a shoulder ends the slow-mo started by the press: the flag is
                    ' cleared and the video is stilled rather than returned to normal speed.
                    bXBOX360ShoulderDown = False

                    panCommand.Text = "Command: Pause"

                    VideoStill()
                Else
                    panCommand.Text = "Command: "
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps either thumbstick to clip changes on the vertical axis and to a play rate on the
    ''' horizontal axis. bXBOX360ShoulderDown chooses which rate table applies.
    ''' </summary>
    Private Sub LorleNia_XBox360Stick(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360StickEvent) Handles LorleNia.XBox360Stick
        'Only handle left or right stick
        Try
            If gAppState = eAppState.Tagging Then Exit Sub

            If mFrmEditVideo Is Nothing = False Then
                'Pass to edit video form
                mFrmEditVideo.XBox360Stick(sender, e)
            Else
                If e.stick = XBox360Stick.XBox360Stick_Left Or e.stick = XBox360Stick.XBox360Stick_Right Then
                    ' bYValueReset works as a latch: a clip change needs the stick to pass ±30000
                    ' after it has rested between -5000 and 5000. Holding the stick at 32767 gives
                    ' one Prev Clip, and another needs a return to the centre band first.
                    If e.y > -5000 And e.y <= 5000 Then bYValueReset = True

                    ' While the latch is spent, a far vertical push falls through to the
                    ' horizontal checks below.
                    If e.y >= 30000 And bYValueReset = True Then
                        bYValueReset = False

                        'Prev clip
                        Call ChangeVideoClip(-1, True)

                        panCommand.Text = "Command: Prev Clip"
                    ElseIf e.y <= -30000 And bYValueReset = True Then
                        bYValueReset = False

                        'Next clip
                        Call ChangeVideoClip(1, True)

                        panCommand.Text = "Command: Next Clip"
                    ElseIf e.x = -32768 Then 'Max
                        If bXBOX360ShoulderDown = True Then
                            ' Each band calls VideoPlay only when curPlayRate differs, so repeated
                            ' stick events in the same band do not call it again.
                            If curPlayRate <> -0.3 Then
                                'Rev slow-mo
                                panCommand.Text = "Command: Rev Slow-Mo"

                                VideoPlay(-0.3)
                            End If
                        Else
                            ' At full deflection without a shoulder, the rate comes from the
                            ' "Reverse" action's FuncParam, and the status text shows that value.
                            panCommand.Text = "Command: Rev " & gGetAction("Reverse").FuncParam & "x"

                            If curPlayRate <> gGetAction("Reverse").FuncParam Then VideoPlay(gGetAction("Reverse").FuncParam)
                        End If
                    ElseIf e.x < -20000 Then
                        'Rev 2x
                        If bXBOX360ShoulderDown = False Then
                            panCommand.Text = "Command: Rev 2x"

                            If curPlayRate <> -2 Then
                                VideoPlay(-2)
                            End If
                        Else
                            If curPlayRate <> -0.05 Then
                                'Rev Frame
                                panCommand.Text = "Command: Rev Frame"

                                VideoPlay(-0.05)
                            End If
                        End If
                    ElseIf e.x < 0 Then
                        'Reverse
                        If bXBOX360ShoulderDown = False Then
                            ' With a shoulder held this band makes no change, so the 0.3 slow-mo
                            ' from the shoulder press keeps playing.
                            panCommand.Text = "Command: Rev"

                            If curPlayRate <> -1 Then VideoPlay(-1)
                        End If
                    ElseIf e.x = 32767 Then 'Max
                        If bXBOX360ShoulderDown = True Then
                            If curPlayRate <> 0.3 Then
                                'Slow-Mo
                                panCommand.Text = "Command: Slow-Mo"

                                VideoPlay(0.3)
                            End If
                        Else
                            panCommand.Text = "Command: FF " & gGetAction("FF").FuncParam & "x"

                            If curPlayRate <> gGetAction("FF").FuncParam Then VideoPlay(gGetAction("FF").FuncParam)
                        End If
                    ElseIf e.x > 20000 Then
                        'FF 2x
                        If bXBOX360ShoulderDown = False Then
                            panCommand.Text = "Command: FF 2x"

                            If curPlayRate <> 2 Then VideoPlay(2)
                        Else
                            If curPlayRate <> 0.05 Then
                                'FF Frame
                                panCommand.Text = "Command: Frame"

                                VideoPlay(0.05)
                            End If
                        End If
                    Else
                        'Forward
                        If bXBOX360ShoulderDown = False Then
                            ' The centre band and small right pushes return to normal speed. With
                            ' a shoulder held, nothing changes here.
                            panCommand.Text = "Command: "

                            If curPlayRate <> 1 Then VideoPlay(1)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LorleNia_XBox360Triggers(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360TriggerEvent) Handles LorleNia.XBox360Trigger
        Dim db As Double

        Try
            If gAppState = eAppState.Tagging Then Exit Sub

            If mFrmEditVideo Is Nothing = False Then
                'Pass to edit video form
                mFrmEditVideo.XBox360Triggers(sender, e)
            Else
                'If close to zero, reset
                If e.value < 10 Then
                    ' bResetTrigger is a latch: a value below 10 arms it, and only a value above
                    ' 230 while armed acts, which also disarms it. Values from 10 to 230, and
                    ' further high values after firing, exit early, so holding the trigger down
                    ' performs a single jump.
                    bResetTrigger = True
                End If

                If e.value > 230 And bResetTrigger = True Then
                    bResetTrigger = False
                Else
                    Exit Sub 'Need to release it and press it again before performing the action
                End If

                ' In Telestration and TrainingVideo a full trigger pull clears the telestration
                ' instead of jumping.
                If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then
                    'Clear out text in telestration
                    ClearTelestration()
                Else
                    If e.trigger = XBox360Trigger.XBox360TriggerRight Then 'Right Trigger
                        'FF
                        Try
                            db = CalroMex.PositionSeconds

                            ' The forward jump adds gSpeedJumpingSeconds to PositionSeconds. If
                            ' that would pass the end, it sets Position to Duration - 1 using the
                            ' non-seconds properties instead. For example, at 100 s with a 10 s
                            ' jump and a 105 s duration, the position goes to Duration - 1.
                            If db + gSpeedJumpingSeconds > CalroMex.DurationSeconds Then
                                CalroMex.Position = CalroMex.Duration - 1
                            Else
                                CalroMex.PositionSeconds = db + gSpeedJumpingSeconds
                            End If

                            ' Playback resumes at normal speed after either jump.
                            Call VideoPlay(1)
                        Catch ex As Exception
                        End Try
                    ElseIf e.trigger = XBox360Trigger.XBox360TriggerLeft Then 'Left Trigger
                        'Rewind
                        Try
                            db = CalroMex.PositionSeconds

                            ' The backward jump clamps at 0, so at 4 s with a 10 s jump the
                            ' position goes to the start.
                            If db - gSpeedJumpingSeconds < 0 Then
                                CalroMex.Position = 0
                            Else
                                CalroMex.PositionSeconds = db - gSpeedJumpingSeconds
                            End If

                            Call VideoPlay(1)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps the shuttle ring value to a play rate using two rate tables selected by
    ''' mShuttleProPauseMode. LorleNia_ShuttleJogWheel sets that flag, and the shuttle buttons
    ''' toggle or clear it.
    ''' </summary>
    Private Sub LorleNia_ShuttleRing(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleRingEvent) Handles LorleNia.ShuttleRing
        Try
            If gAppState = eAppState.Tagging Then Exit Sub

            If mFrmEditVideo Is Nothing = False Then
                mFrmEditVideo.ShuttleRing(sender, e)
            Else
                ' Reverse has three bands (below -3, below -2, below 0) but forward has only two
                ' (above 3, above 0). So in normal mode a ring value of 2 plays at 2, while -2
                ' plays at -1. Past ±3, normal mode uses the configured Reverse or FF speed, and
                ' pause mode uses -0.3 or 0.3.
                If e.value < -3 Then
                    'Rev
                    If mShuttleProPauseMode = True Then
                        If curPlayRate <> -0.3 Then
                            'Rev slow-mo
                            panCommand.Text = "Command: Rev Slow-Mo"

                            VideoPlay(-0.3)
                        End If
                    Else
                        panCommand.Text = "Command: Rev " & gGetAction("Reverse").FuncParam & "x"

                        If curPlayRate <> gGetAction("Reverse").FuncParam Then VideoPlay(gGetAction("Reverse").FuncParam)
                    End If
                ElseIf e.value < -2 Then
                    'Rev 2x 
                    If mShuttleProPauseMode = False Then
                        ' In pause mode this band makes no change.
                        panCommand.Text = "Command: Rev 2x"

                        If curPlayRate <> -2 Then
                            VideoPlay(-2)
                        End If
                    End If
                ElseIf e.value < 0 Then
                    'Rev
                    If mShuttleProPauseMode = False Then
                        panCommand.Text = "Command: Rev"

                        If curPlayRate <> -1 Then
                            VideoPlay(-1)
                        End If
                    Else
                        ' In pause mode small reverse turns step at the -0.05 frame rate instead
                        ' of -1.
                        If curPlayRate <> -0.05 Then
                            'Rev Frame
                            panCommand.Text = "Command: Rev Frame"

                            VideoPlay(-0.05)
                        End If
                    End If
                ElseIf e.value > 3 Then
                    'FF
                    If mShuttleProPauseMode = True Then
                        If curPlayRate <> 0.3 Then
                            'Slow-Mo
                            panCommand.Text = "Command: Slow-Mo"

                            VideoPlay(0.3)
                        End If
                    Else
                        panCommand.Text = "Command: FF " & gGetAction("FF").FuncParam & "x"

                        If curPlayRate <> gGetAction("FF").FuncParam Then VideoPlay(gGetAction("FF").FuncParam)
                    End If
                ElseIf e.value > 0 Then
                    'FF
                    If mShuttleProPauseMode = False Then
                        panCommand.Text = "Command: FF 2x"

                        If curPlayRate <> 2 Then
                            VideoPlay(2)
                        End If
                    Else
                        If curPlayRate <> 0.05 Then
                            'FF Frame
                            panCommand.Text = "Command: Frame"

                            VideoPlay(0.05)
                        End If
                    End If
                Else 'Change to forward
                    ' At rest the ring returns to normal speed, or stills the video in pause mode.
                    If mShuttleProPauseMode = False Then
                        panCommand.Text = "Command: "

                        If curPlayRate <> 1 Then VideoPlay(1)
                    Else
                        panCommand.Text = "Command: "

                        Call VideoStill()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each jog step moves CalroMex.Position by one in the direction of e.value. It also sets
    ''' mShuttleProPauseMode, even for a value of 0, so after any jog the ring uses its slow-mo and
    ''' frame rates until a shuttle button clears or toggles the mode.
    ''' </summary>
    Private Sub LorleNia_ShuttleJogWheel(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleJogWheelEvent) Handles LorleNia.ShuttleJogWheel
        Try
            If gAppState = eAppState.Tagging Then Exit Sub

            If mFrmEditVideo Is Nothing = False Then
                mFrmEditVideo.ShuttleJogWheel(sender, e)
            Else
                mShuttleProPauseMode = True

                If e.value < 0 Then
                    'Rev Frame
                    panCommand.Text = "Command: Rev Frame"

                    CalroMex.Position -= 1
                ElseIf e.value > 0 Then
                    panCommand.Text = "Command: Frame"

                    CalroMex.Position += 1
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    'Shuttle button released
    Private Sub LorleNia_ShuttleButtonUp(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonUpEvent) Handles LorleNia.ShuttleButtonUp
        Try
            If gAppState = eAppState.Tagging Then Exit Sub
            ' Release is ignored while an edit video form is open, and unlike the other shuttle
            ' events it is not forwarded.
            If mFrmEditVideo Is Nothing = False Then Exit Sub

            panCommand.Text = "Command: "
        Catch ex As Exception
        End Try
    End Sub

    'Shuttle button pressed
    Private Sub LorleNia_ShuttleButtonDown(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonDownEvent) Handles LorleNia.ShuttleButtonDown
        Try
            If gAppState = eAppState.Tagging Then
                'Button down
                mfrmPressShortcut.ShuttleButtonDown(sender, e)
            ElseIf mFrmEditVideo Is Nothing = False Then
                mFrmEditVideo.ShuttleButtonDown(sender, e)
            Else
                'Individual buttons
                If gShuttleXpressPresent Then
                    ' When gShuttleXpressPresent is set, the ShuttleXpress codes are checked here;
                    ' any other device uses the codes in the Else branch. Prev Clip and Next Clip
                    ' only update the status text. The clip change itself happens in
                    ' LorleNia_ShuttleButtonClick, which checks the same codes.
                    If e.button = 32768 Then 'Counter Clockwise
                        'Prev Clip
                        panCommand.Text = "Command: Prev Clip"
                    ElseIf e.button = 524288 Then 'Clockwise
                        'Next Clip
                        panCommand.Text = "Command: Next Clip"
                    ElseIf e.button = 65536 Then 'Center
                        'Full Screens
                        If gAppState <> eAppState.Telestration And gAppState <> eAppState.TrainingVideo Or gDemoMode = True Then VideoFull()

                        panCommand.Text = "Command: Full Screen"
                    ElseIf e.button = 262144 Then 'Outer Ring
                        'Tag Play
                        TagCurrentPlay()
                        panCommand.Text = "Command: Tag Play"
                    ElseIf e.button = 131072 Then 'InnerRing
                        'SloMo mode
                        If mShuttleProPauseMode = False Then
                            ' The mode toggle pairs the flag with a video state: entering pause
                            ' mode stills the video, and leaving it plays at normal speed.
                            Call VideoStill()

                            mShuttleProPauseMode = True
                        Else
                            Call VideoPlay(1)

                            mShuttleProPauseMode = False
                        End If

                        panCommand.Text = "Command: SloMo Mode"
                    End If
                Else
                    'Prev Clip
                    If e.button = 8192 Then
                        ' Each button in this branch ends with Exit Sub, so at most one action
                        ' runs per press. As above, the clip change is done on click.
                        panCommand.Text = "Command: Prev Clip"
                        Exit Sub
                    End If

                    'Next Clip
                    If e.button = 16384 Then
                        panCommand.Text = "Command: Next Clip"
                        Exit Sub
                    End If

                    'Full Screen
                    If e.button = 512 Then
                        ' Same precedence as the Xbox X button: this applies outside Telestration
                        ' and TrainingVideo, or in any state when gDemoMode is True.
                        If gAppState <> eAppState.Telestration And gAppState <> eAppState.TrainingVideo Or gDemoMode = True Then VideoFull()

                        panCommand.Text = "Command: Full Screen"
                        Exit Sub
                    End If

                    'Tag Play
                    If e.button = 4096 Then
                        TagCurrentPlay()
                        panCommand.Text = "Command: Tag Play"
                        Exit Sub
                    End If

                    'SloMo mode
                    If e.button = ShuttleButton.ShuttleButton_7 Then
                        If mShuttleProPauseMode = False Then
                            VideoStill()

                            mShuttleProPauseMode = True
                        Else
                            VideoPlay(1)

                            mShuttleProPauseMode = False
                        End If

                        panCommand.Text = "Command: SloMo Mode"

                        Exit Sub
                    End If

                    If e.button = 2048 Then
                        ' This button only returns focus from the notes box to the play list, and
                        ' does nothing when the notes box is not focused.
                        If txtNotes.Focused = True Then
                            lvwPlays.Focus()
                        End If

                        Exit Sub
                    End If

                    If e.button = ShuttleButton.ShuttleButton_5 Then
                        ' This button and button 256 jump back and forward by
                        ' gSpeedJumpingSeconds, clamping the same way as the triggers, and then
                        ' play at normal speed. Unlike the triggers, they do this in any
                        ' gAppState, including Telestration.
                        Try
                            Dim d As Double

                            d = CalroMex.PositionSeconds
                            If d - gSpeedJumpingSeconds < 0 Then
                                CalroMex.Position = 0
                            Else
                                CalroMex.PositionSeconds = d - gSpeedJumpingSeconds
                            End If

                            VideoPlay(1)
                        Catch ex As Exception
                        End Try
                    ElseIf e.button = 256 Then
                        Try
                            Dim d As Double

                            d = CalroMex.PositionSeconds
                            If d + gSpeedJumpingSeconds > CalroMex.DurationSeconds Then
                                CalroMex.Position = CalroMex.Duration - 1
                            Else
                                CalroMex.PositionSeconds = d + gSpeedJumpingSeconds
                            End If

                            VideoPlay(1)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on the clip buttons; the Xpress codes are accepted only when
    ''' gShuttleXpressPresent is set. Both paths clear mShuttleProPauseMode, so the ring returns to
    ''' its normal rates. A double click moves the play selection by one row, and any other click
    ''' count changes the clip by one.
    ''' </summary>
    Private Sub LorleNia_ShuttleButtonClick(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonClickEvent) Handles LorleNia.ShuttleButtonClick
        Try
            If gAppState = eAppState.Tagging Then Exit Sub
            If mFrmEditVideo Is Nothing = False Then
                mFrmEditVideo.ShuttleButtonClick(sender, e)
            Else
                If e.button = 8192 Or (gShuttleXpressPresent = True And e.button = 32768) Then
                    mShuttleProPauseMode = False

                    'Prev Clip
                    If e.nClicks = 2 Then
                        panCommand.Text = "Command: Prev Play"
                        ' DoEvents lets the form process pending messages so the status text can
                        ' repaint before the selection changes and the text is reset.
                        Application.DoEvents()
                        Dim index As Integer

                        index = lvwPlays.Items.Item(mIndexCurPlay).Index
                        If index > 0 Then
                            'Highlight previous play
                            lvwPlays.SelectedItems.Clear()
                            lvwPlays.Items.Item(index - 1).Selected = True
                            lvwPlays.Items.Item(mIndexCurPlay).EnsureVisible()
                            lvwPlays.Items.Item(mIndexCurPlay).Focused = True
                        End If

                        panCommand.Text = "Command: "
                    Else
                        'Prev Clip
                        ChangeVideoClip(-1, True)
                    End If
                ElseIf e.button = 16384 Or (gShuttleXpressPresent = True And e.button = 524288) Then
                    mShuttleProPauseMode = False

                    'Next Clip
                    If e.nClicks = 2 Then
                        panCommand.Text = "Command: Next Play"
                        Application.DoEvents()
                        'Highlight the next play
                        If mIndexCurPlay < lvwPlays.Items.Count - 1 Then
                            ' Same bounds as the Xbox next play: nothing is selected past the last
                            ' row.
                            lvwPlays.SelectedItems.Clear()
                            lvwPlays.Items.Item(mIndexCurPlay + 1).Selected = True
                            lvwPlays.Items.Item(mIndexCurPlay).EnsureVisible()
                            lvwPlays.Items.Item(mIndexCurPlay).Focused = True
                        End If

                        panCommand.Text = "Command: "
                    Else
                        'Next Clip
                        ChangeVideoClip(1, True)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pause and play events from the thumbstick form map to VideoStill and to normal-speed
    ''' playback.
    ''' </summary>
    Private Sub pauseVideo() Handles mFrmThumbstick.pauseVideo
        VideoStill()
    End Sub

    Private Sub playVideo() Handles mFrmThumbstick.playVideo
        VideoPlay(1)
    End Sub

    Private Sub ProcessDownThumbstick(ByVal location As System.Drawing.SizeF) Handles mFrmThumbstick.touchDown

    End Sub

End Class
