' Turns events from the LorleNia shuttle device (ring, jog wheel, button down, up and click) into
' playback changes through VideoPlay and VideoStill, position jumps on CalroMex, and status text
' through UpdateCommand. The shared flag shuttleProPauseMode ties the handlers together: the
' Pause/Play button toggles it, the jog wheel sets it, and the ring handler reads it to pick slow
' or frame-step rates instead of fast ones. Most handlers do nothing while gAppState is Tagging.
' PerformAction runs a configured button behavior by calling a method of this control through
' reflection, and the ISubscriber methods react to messages for stilling video and loading a game.
' Telestration handlers copy the drawing into CalroMex as an overlay.
Option Infer On

Imports System.Reflection
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports NFL.PowerPoint
Imports CalmeTia.InterfaceDevice
Imports CalmeTia.Models
Imports CalmeTia.SqlServerProvider
Imports NLog

Namespace UserControls
    Partial Public Class PlaySelectorControl
        Inherits UserControl
        Implements ISubscriber

        ''' <summary>
        ''' Chooses a play rate from the ring position. Past ±3 it uses the FuncParam of the Reverse
        ''' or FF action, or ±0.3 in pause mode. The range between -3 and 0 gives reverse 2x or 1x,
        ''' and 1 to 3 gives forward 2x; in pause mode these become frame steps of ±0.05. Centre
        ''' gives rate 1 or a still. With integer values, -3 fails "&lt; -3" and matches "&lt; -2",
        ''' giving -2, while -2 and -1 give -1. Forward 1 to 3 all give 2x, so the two directions
        ''' are not symmetric.
        ''' </summary>
        Private Sub LorleNia_ShuttleRing(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleRingEvent) Handles LorleNia.ShuttleRing
            Try
                ' Ring movement is ignored while tagging.
                If gAppState = eAppState.Tagging Then Exit Sub
                If e.value < -3 Then
                    If shuttleProPauseMode Then
                        ' Checking the current rate stops each repeated event at the same ring
                        ' position from re-issuing VideoPlay.
                        If _currentPlayRate <> -0.3 Then
                            UpdateCommand("Rev Slow-Mo")
                            VideoPlay(-0.3)
                        End If
                    Else
                        ' The status text refreshes on every event, but the rate is only
                        ' re-applied when it differs from the Reverse action's FuncParam.
                        UpdateCommand("Rev " & gGetAction("Reverse").FuncParam & "x")
                        If _currentPlayRate <> gGetAction("Reverse").FuncParam Then VideoPlay(gGetAction("Reverse").FuncParam)
                    End If
                ElseIf e.value < -2 Then
                    ' In pause mode this notch does nothing, so whatever rate was last set stays
                    ' in effect.
                    If shuttleProPauseMode Then Exit Sub
                    UpdateCommand("Rev 2x")
                    If _currentPlayRate <> -2 Then VideoPlay(-2)
                ElseIf e.value < 0 Then
                    If Not shuttleProPauseMode Then
                        UpdateCommand("Rev")
                        If _currentPlayRate <> -1 Then VideoPlay(-1)
                    Else
                        If _currentPlayRate <> -0.05 Then
                            UpdateCommand("Rev Frame")
                            VideoPlay(-0.05)
                        End If
                    End If
                ElseIf e.value > 3 Then
                    If shuttleProPauseMode Then
                        If _currentPlayRate <> 0.3 Then
                            UpdateCommand("Slow-Mo")
                            VideoPlay(0.3)
                        End If
                    Else
                        UpdateCommand("FF " & gGetAction("FF").FuncParam & "x")
                        If _currentPlayRate <> gGetAction("FF").FuncParam Then VideoPlay(gGetAction("FF").FuncParam)
                    End If
                ElseIf e.value > 0 Then
                    If Not shuttleProPauseMode Then
                        UpdateCommand("FF 2x")
                        If _currentPlayRate <> 2 Then VideoPlay(2)
                    Else
                        If CurrentPlayRate <> 0.05 Then
                            UpdateCommand("Frame")
                            VideoPlay(0.05)
                        End If
                    End If
                Else
                    ' At the centre, normal mode returns to rate 1 and pause mode freezes the
                    ' picture.
                    If Not shuttleProPauseMode Then
                        UpdateCommand("")
                        If _currentPlayRate <> 1 Then VideoPlay(1)
                    Else
                        UpdateCommand("")
                        VideoStill()
                    End If
                End If
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Each jog event moves CalroMex.Position by one unit. It also forces pause mode on, so
        ''' later ring movement uses the slow rates until the Pause/Play button clears the flag.
        ''' Errors here are discarded without logging.
        ''' </summary>
        Private Sub LorleNia_ShuttleJogWheel(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleJogWheelEvent) Handles LorleNia.ShuttleJogWheel
            Try
                If gAppState = eAppState.Tagging Then Exit Sub
                shuttleProPauseMode = True
                If e.value < 0 Then
                    UpdateCommand("Rev Frame")
                    CalroMex.Position -= 1
                ElseIf e.value > 0 Then
                    UpdateCommand("Frame")
                    CalroMex.Position += 1
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Releasing button 4 or the In/Out button stills playback; releasing any other button only
        ''' clears the status text.
        ''' </summary>
        Private Sub LorleNia_ShuttleButtonUp(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonUpEvent) Handles LorleNia.ShuttleButtonUp
            Try
                If gAppState = eAppState.Tagging Then Exit Sub
                If e.button = Global.LorleNia.ShuttleButton.shtlbtn4 Or e.button = Global.LorleNia.ShuttleButton.shtlbtnShuttleInOut Then
                    UpdateCommand("Pause")
                    VideoStill()
                Else
                    UpdateCommand("")
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub LorleNia_ShuttleButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonDownEvent) Handles LorleNia.ShuttleButtonDown
            Try
                ' Unlike the other shuttle handlers, this one has no early exit for the Tagging
                ' state.
                ' The ShuttleXpress reports different button identifiers for the same functions,
                ' so each device gets its own mapping.
                If gShuttleXpressPresent Then
                    If e.button = Global.LorleNia.ShuttleButton.shtlbtnPrevFile Then
                        '"Prev Clip" button on ShuttleXpress device
                        UpdateCommand("Prev Clip")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnNextFile Then
                        '"Next Clip" button on ShuttleXpress device
                        UpdateCommand("Next Clip")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnFullScreen Then
                        '"In/Out" button on ShuttleXpress device
                        If (Not gAppState = eAppState.Telestration) And (Not gAppState = eAppState.TrainingVideo) Then VideoFull()
                        ' The "Full Screen" status is posted even when VideoFull was skipped
                        ' because of the Telestration or TrainingVideo state.
                        UpdateCommand("Full Screen")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnIns Then
                        '"Ins" button on ShuttleXpress device
                        TagCurrentPlay()
                        UpdateCommand("Tag Play")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnSetPauseMode Then
                        '"Pause/Play" button on ShuttleXpress device
                        If Not shuttleProPauseMode Then
                            ' Pause/Play toggles shuttleProPauseMode. Entering pause mode stills
                            ' the video, and leaving it resumes at rate 1, the same rate the
                            ' ring's centre position uses outside pause mode.
                            VideoStill()
                            shuttleProPauseMode = True
                        Else
                            VideoPlay(1)
                            shuttleProPauseMode = False
                        End If
                        UpdateCommand("SloMo Mode")
                    End If
                Else
                    ' Only this mapping has the wheel-knob and button-4 time jumps.
                    If e.button = Global.LorleNia.ShuttleButton.shtlbtn2 Then
                        '"Prev Clip" button
                        UpdateCommand("Prev Clip")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtn3 Then
                        '"Next Clip" button
                        UpdateCommand("Next Clip")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnShuttleInOut Then
                        '"In/Out" button
                        If (Not gAppState = eAppState.Telestration) And (Not gAppState = eAppState.TrainingVideo) Then VideoFull()
                        UpdateCommand("Full Screen")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtn5 Then
                        '"Ins" button
                        TagCurrentPlay()
                        UpdateCommand("Tag Play")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnJogSetDirection Then
                        '"Pause/Play" button
                        If Not shuttleProPauseMode Then
                            VideoStill()
                            shuttleProPauseMode = True
                        Else
                            VideoPlay(1)
                            shuttleProPauseMode = False
                        End If
                        UpdateCommand("SloMo Mode")
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtnWheelKnob Then
                        ' Jumps back gSpeedJumpingSeconds and clamps at the start, then plays at
                        ' rate 1. With a 5-second jump, a position of 3 s gives 3 - 5 < 0, so
                        ' Position becomes 0; a position of 12 s goes to 7 s.
                        Try
                            ' Jogwheel push button rewind
                            Dim cPosTime = CalroMex.PositionSeconds

                            If cPosTime - gSpeedJumpingSeconds < 0 Then
                                CalroMex.Position = 0
                            Else
                                CalroMex.PositionSeconds = cPosTime - gSpeedJumpingSeconds
                            End If

                            VideoPlay(1)
                        Catch ex As Exception

                        End Try
                        Exit Sub
                    ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtn4 Then
                        ' Jumps forward gSpeedJumpingSeconds. When that would pass
                        ' DurationSeconds, it clamps to Duration - 1, which is in Position units
                        ' rather than seconds. ShuttleButtonUp stills playback when this same
                        ' button is released, outside the Tagging state.
                        Try
                            Dim cPosTime = CalroMex.PositionSeconds

                            If cPosTime + gSpeedJumpingSeconds > CalroMex.DurationSeconds Then
                                CalroMex.Position = CalroMex.Duration - 1
                            Else
                                CalroMex.PositionSeconds = cPosTime + gSpeedJumpingSeconds
                            End If

                            VideoPlay(1)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Handles clicks on the prev/next buttons of either device, and any such click leaves
        ''' pause mode. A double click only shows "Prev Play" or "Next Play" briefly: DoEvents lets
        ''' the status repaint before it is cleared. A single click moves to the previous or next
        ''' camera angle.
        ''' </summary>
        Private Sub LorleNia_ShuttleButtonClick(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonClickEvent) Handles LorleNia.ShuttleButtonClick
            Try
                If gAppState = eAppState.Tagging Then Exit Sub
                If e.button = Global.LorleNia.ShuttleButton.shtlbtn2 Or (gShuttleXpressPresent And e.button = Global.LorleNia.ShuttleButton.shtlbtnPrevFile) Then
                    shuttleProPauseMode = False
                    If e.nClicks = 2 Then
                        UpdateCommand("Prev Play")
                        Application.DoEvents()
                        UpdateCommand("")
                    Else
                        PlayPrevCameraAngle(True)
                    End If
                ElseIf e.button = Global.LorleNia.ShuttleButton.shtlbtn3 Or (gShuttleXpressPresent And e.button = Global.LorleNia.ShuttleButton.shtlbtnNextFile) Then
                    shuttleProPauseMode = False
                    If e.nClicks = 2 Then
                        UpdateCommand("Next Play")
                        Application.DoEvents()
                        UpdateCommand("")
                    Else
                        PlayNextCameraAngle(True)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Finds the named button on the named interface device and picks its behavior for
        ''' BtnEvent. It asks first with Double.NaN as the rate, then with the current
        ''' CalroMex.PlayRate, and quietly returns when either the button or the behavior is
        ''' missing. It then invokes the method of PlaySelectorControl named by the action's
        ''' FuncName, looked up by reflection.
        ''' </summary>
        Private Sub PerformAction(ByVal DeviceInterfaceName As String,
        ByVal ButtonName As String, ByVal BtnEvent As String)

            Try
                ' One slot holds the single Double argument when there is one.
                Dim n(0) As Object
                Dim btn As InterfaceDevice.Button = gGetInterfaceDevice(DeviceInterfaceName).GetButton(ButtonName)
                If btn Is Nothing Then Exit Sub

                Dim bhv As InterfaceDevice.Behavior = btn.GetBehavior(BtnEvent, Double.NaN)
                If bhv Is Nothing Then bhv = btn.GetBehavior(BtnEvent, CalroMex.PlayRate)
                If bhv Is Nothing Then Exit Sub

                Dim mi As MethodInfo
                ' A FuncParam of 0 selects the overload found by name alone and passes no
                ' arguments, so 0 can never be passed as a real argument. Any other value, for
                ' example 2, is passed as 2.0 to an overload taking one Double.
                If bhv.action.FuncParam = 0 Then
                    n = Nothing
                    mi = GetType(PlaySelectorControl).GetMethod(bhv.action.FuncName)
                Else
                    n(0) = bhv.action.FuncParam
                    mi = GetType(PlaySelectorControl).GetMethod(bhv.action.FuncName, New Type() {GetType(Double)})
                End If
                mi.Invoke(Me, n)
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Only the VideoStill message does anything; other message types are ignored.
        ''' </summary>
        Public Sub ReceiveMessage(ByVal messageType As MessageType) Implements ISubscriber.ReceiveMessage
            If messageType = MessageType.VideoStill Then
                VideoStill()
            End If
        End Sub

        ''' <summary>
        ''' For PlayerLoadGame, the message is converted to a string file path, loaded through
        ''' GameHelpers.LoadGameFromFile, and passed to LoadGame with "Home" and False. Other
        ''' message types are ignored.
        ''' </summary>
        Public Sub ReceiveMessage(Of TMessage)(ByVal messageType As MessageType, ByVal message As TMessage) Implements ISubscriber.ReceiveMessage
            If messageType = MessageType.PlayerLoadGame Then
                Dim lgFromFile As Game = GameHelpers.LoadGameFromFile(Convert.ToString(message), True)
                LoadGame(lgFromFile, "Home", False)
            End If
        End Sub

#Region "Telestration controls"

        ''' <summary>
        ''' Both this tick handler and the Begin button just start mTimerSelectPlay.
        ''' </summary>
        Private Sub timerSelectPlay_tick(sender As Object, e As EventArgs)
            Try
                mTimerSelectPlay.Start()
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        Private Sub btnBegin_Click(sender As Object, e As EventArgs)
            Try
                mTimerSelectPlay.Start()
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Copies the current telestration drawing into CalroMex as an overlay. MouseButtonUp is
        ''' called first, then the image is locked as 32bpp ARGB, and its width, height, stride, a
        ''' bit depth of 32 and the pixel pointer go to SetOverlay. The pointer is only valid
        ''' between LockBits and UnlockBits.
        ''' </summary>
        Private Sub Telestration_DrawImageChanged(sender As Object, e As EventArgs)
            Try
                telestration.MouseButtonUp(1, 0, 0, 0, 0)
                Dim gu As GraphicsUnit = GraphicsUnit.Point
                ' The bounds are measured in points and rounded to a whole-pixel rectangle for
                ' LockBits.
                Dim rect As Rectangle = Rectangle.Round(telestration.CurrentImage.GetBounds(gu))
                Dim bmd As Imaging.BitmapData = telestration.CurrentImage.LockBits(rect, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
                CalroMex.SetOverlay(bmd.Width, bmd.Height, bmd.Stride, 32, bmd.Scan0)
                telestration.CurrentImage.UnlockBits(bmd)
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        Private Sub btnClear_Click(sender As Object, e As EventArgs)
            Try
                ' Zero sizes and a null pointer remove the overlay before the drawing is cleared
                ' and CalroMex is redrawn.
                CalroMex.SetOverlay(0, 0, 0, 0, IntPtr.Zero)
                telestration.Clear()
                CalroMex.Refresh()
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

#End Region


        ''' <summary>
        ''' Shows the wait cursor and starts timerAttendee with a one-second interval.
        ''' </summary>
        Private Sub RadMenuItem1_Click(sender As Object, e As EventArgs)
            Try
                Me.Cursor = Cursors.WaitCursor
                timerAttendee.Interval = 1000
                timerAttendee.Start()
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Event data carrying the current list of CameraAngleSelection; the parameterless constructor
    ''' leaves the list as Nothing.
    ''' </summary>
    Friend Class SelectedCameraAnglesChangedEventArgs
        Inherits EventArgs

        Friend CameraAngleSelections As List(Of CameraAngleSelection)

        Friend Sub New()
        End Sub

        Friend Sub New(ByVal cameraAngleSelections As List(Of CameraAngleSelection))
            Me.CameraAngleSelections = cameraAngleSelections
        End Sub
    End Class

End Namespace
