' Turns the main form's keyboard, mouse and menu events into actions on the play selector, the
' status bar, the search panel and the child forms. A key release is named from its key and one
' modifier, such as "Ctrl+F5", and PerformAction uses reflection to find and call a
' PlaySelectorControl method configured for that device button. Events raised by the play selector
' and the camera angle selector are passed on to the status bar. The form also draws its own title
' bar: close, minimize and maximize buttons, double-click to maximize and drag to move, which
' share the mouseDownPos and mouseDownTime fields. Volume and mute changes are saved to
' User.config, and the explore and play-list forms are created on first use and reused after that.
Imports System.Management
Imports System.Reflection
Imports System.Security.Principal
Imports System.ServiceModel
Imports CloudDownloadServiceClass
Imports SYRITRA.PowerPoint
Imports SYRITRAEncryption.SYRITRAEncryption
Imports JalnoTra
Imports SYRITRADownloadFileAsync
Imports CalmeTia.Models
Imports CalmeTia.UserControls
Imports NLog
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ISubscriber

#Region "Members"
    ''' <summary>
    ''' Font that the TextChanged handler last gave lblSearchStatus, kept so it can be disposed once
    ''' a new one replaces it; Nothing until the first non-empty status text, so the designer's font
    ''' is never disposed here.
    ''' </summary>
    Private mSearchStatusFont As Font

#End Region

    ''' <summary>
    ''' Each branch compares ModifierKeys for equality, so it matches only when exactly that one
    ''' modifier is held; with Ctrl+Shift held none of them match and only the bare key name, such
    ''' as "F5", reaches PerformAction.
    ''' </summary>
    Private Sub ProcessKeyUp(ByVal e As KeyEventArgs)
        prevKeyCode = Keys.None 'reset codes to None on KeyUp
        If Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" + e.KeyCode.ToString(), "Up")
        ElseIf Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" + e.KeyCode.ToString(), "Up")
        ElseIf Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" + e.KeyCode.ToString(), "Up")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString(), "Up")
        End If
    End Sub

    ''' <summary>
    ''' Builds the same button names as ProcessKeyUp but with the "DoubleClick" event, so one
    ''' keyboard button can carry both an "Up" and a "DoubleClick" behavior.
    ''' </summary>
    Private Sub ProcessKeyDoubleDown(ByVal e As KeyEventArgs)
        If Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" + e.KeyCode.ToString(), "DoubleClick")
        ElseIf Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" + e.KeyCode.ToString(), "DoubleClick")
        ElseIf Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" + e.KeyCode.ToString(), "DoubleClick")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString(), "DoubleClick")
        End If
    End Sub

    ''' <summary>
    ''' F10 is marked handled and its key press suppressed, but it still goes through the rest of
    ''' this method and reaches PerformAction like any other key.
    ''' </summary>
    Private Sub HandleKeyUp(e As KeyEventArgs)
        If e.KeyCode = Keys.F10 Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
        ' VB's And and Or bind so that only the "txtcol" test depends on Escape; any key at all is
        ' ignored while MediaItemName or MediaItemDescription has focus.
        If (e.KeyCode = Keys.Escape And Strings.Left(ActiveControl.Name, 6) = "txtcol") Or ActiveControl.Name = "MediaItemName" Or ActiveControl.Name = "MediaItemDescription" Then
            'Ignore this because we're canceling an edit
        Else
            'ProcessKeyDown determines if a double key operation must be processed and disables SingleKey events until FormMain_KeyUp event
            Dim currentScreen = Screen.FromPoint(Me.Location)

            ' The screen is picked from the form's top-left corner, so a form spanning two
            ' monitors snaps within the monitor holding that corner; Win+Left puts it at that
            ' working area's top-left.
            If winKeyDown AndAlso e.KeyCode = Keys.Left Then
                Left = currentScreen.WorkingArea.Left
                Top = currentScreen.WorkingArea.Top
                HoverLeftOrRight()
            ElseIf winKeyDown AndAlso e.KeyCode = Keys.Right Then
                ' Left is placed at the middle of the screen's working area. With a 1920-pixel
                ' working area starting at X 0, Left becomes 960.
                Left = currentScreen.WorkingArea.Left + currentScreen.WorkingArea.Width / 2
                ' The half width is a Double, and assigning it to the Integer Left rounds it; a
                ' working area 1921 wide starting at 0 gives 960.5, which rounds to 960.
                Top = currentScreen.WorkingArea.Top
                HoverLeftOrRight()
            ElseIf e.KeyCode = Keys.LWin OrElse e.KeyCode = Keys.RWin Then
                ' winKeyDown stays True until the Win key itself is released, so every arrow
                ' released while Win is held snaps the window again.
                winKeyDown = False
            End If

            ' Snapping keys are not swallowed: Win+Left and Win+Right also reach the keyboard
            ' button mapping.
            ProcessKeyUp(e)
        End If
    End Sub

    ''' <summary>
    ''' Resolves device, then button, then behavior, then a method by name on PlaySelectorControl,
    ''' and calls that method on ucPlaySelector; each lookup that comes back Nothing ends the action
    ''' quietly.
    ''' </summary>
    Private Sub PerformAction(DeviceInterfaceName As String, ButtonName As String, BtnEvent As String)
        ' A missing device, an ambiguous method name or an exception inside the invoked method
        ' is logged, and the button does nothing else. An unknown method name does nothing.
        Try
            ' Processes and performs the action associated with the given device, button, and button event.
            Dim InterfaceDevice = [Global].gGetInterfaceDevice(DeviceInterfaceName)
            Dim button = InterfaceDevice.GetButton(ButtonName)

            If button Is Nothing Then Exit Sub

            ' Get the event/behavior
            Dim behavior = button.GetBehavior(BtnEvent, Double.NaN)
            ' A behavior registered without a play rate (NaN) takes priority; only when none
            ' exists is one looked up for the player's current PlayRate, so the same key can act
            ' differently at different speeds.
            If behavior Is Nothing Then behavior = button.GetBehavior(BtnEvent, ucPlaySelector.CalroMex.PlayRate)
            If behavior Is Nothing Then Exit Sub

            ' A VB array declared with upper bound 0 holds one element, the slot for the single
            ' Double argument.
            Dim args As [Object]() = New [Object](0) {}
            Dim mi As MethodInfo
            ' A FuncParam of 0 is the marker for a method with no argument, so 0 itself can never
            ' be passed as the argument value.
            If behavior.action.FuncParam = 0 Then
                args = Nothing
                ' GetMethod by name alone throws AmbiguousMatchException if the name has several
                ' overloads. The catch below logs it and the button does nothing.
                mi = GetType(UserControls.PlaySelectorControl).GetMethod(behavior.action.FuncName)
            Else
                args(0) = behavior.action.FuncParam
                ' This overload of GetMethod only matches a method whose sole parameter is a
                ' Double, which avoids the ambiguity of the name-only lookup.
                mi = GetType(UserControls.PlaySelectorControl).GetMethod(behavior.action.FuncName, {GetType(Double)})
            End If
            ' An unknown method name or a missing Double overload gives Nothing, and the button
            ' then does nothing and logs nothing.
            If mi Is Nothing Then Exit Sub
            Dim paramInfos = mi.GetParameters()
            Dim paramInfosStr = String.Join(", ", paramInfos.Select(Function(pi) pi.ToString()).ToList())

            ' Invoke the method with the arguments

            mi.Invoke(ucPlaySelector, args)
        Catch ex As Exception
            ' Exceptions thrown inside the invoked method arrive wrapped in a
            ' TargetInvocationException, so the logged entry holds the real error as its inner
            ' exception.
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PlayIndex is zero-based, so the first of 12 plays shows as "1 of 12"; the cloud media center
    ''' icon is hidden on every play change while cloud video is on.
    ''' </summary>
    Private Sub ucPlaySelectorControl_PlayChanged(sender As Object, e As PlayChangedEventArgs) Handles ucPlaySelector.PlayChanged
        StatusBarUpdatePlay($"{e.PlayIndex + 1} of {e.PlayCount}")

        If e.SelectedPlay IsNot Nothing Then StatusBarUpdatePlayId(e.SelectedPlay.PlayId)

        If gCloudVideoEnabled Then ucStatusBar.MediaCenterActiveIconVisible = False
    End Sub
    ''' <summary>
    ''' Both this battery check and RemoteStatus write ucStatusBar.Remote, so whichever event fires
    ''' last decides what the status bar shows.
    ''' </summary>
    Private Sub ucPlaySelectorControl_XboxBatteryCheck(sender As Object, status As String) Handles ucPlaySelector.Xbox360BatteryCheck
        ucStatusBar.Remote = status
    End Sub

    Private Sub ucPlaySelectorControl_RemoteCommand(sender As Object, command As String) Handles ucPlaySelector.RemoteCommand
        ucStatusBar.Command = command
    End Sub

    Private Sub ucPlaySelectorControl_RemoteStatus(sender As Object, status As String) Handles ucPlaySelector.RemoteStatus
        ucStatusBar.Remote = status
    End Sub

    ''' <summary>
    ''' Initialization and later monitor changes both go through StatusBarUpdateNumberOfMonitors, so
    ''' the count shown always reflects the most recent report.
    ''' </summary>
    Private Sub ucPlaySelectorControl_MediaPlayerInitialized(sender As Object, numMonitors As Integer) Handles ucPlaySelector.MediaPlayerInitialized
        StatusBarUpdateNumberOfMonitors(numMonitors)
    End Sub

    Private Sub ucPlaySelectorControl_NumberOfMonitorsUpdated(sender As Object, numMonitors As Integer) Handles ucPlaySelector.NumberOfMonitorsUpdated
        StatusBarUpdateNumberOfMonitors(numMonitors)
    End Sub

    Private Sub ucPlaySelector_StatusChanged(sender As Object, e As CameraAngleChangedEventArgs) Handles ucPlaySelector.StatusChanged
        StatusBarUpdateStatus(e.StatusMessage)
    End Sub

    Private Sub ucPlaySelector_MediaFileChanged(sender As Object, mediaFileArgs As MediaFileChangedEventArgs) Handles ucPlaySelector.MediaFileChanged
        StatusBarUpdateMediaFile(mediaFileArgs.MediaFileFullPath, mediaFileArgs.MediaFileChunk)
    End Sub

    ''' <summary>
    ''' Setting Text raises lblSearchStatus_TextChanged, which refits the font; an empty status
    ''' hides the whole search panel as well, and ShowSearch brings it back.
    ''' </summary>
    Private Sub ucPlayList_UpdateSearchStatus(sender As Object, e As String) Handles ucPlaySelector.UpdateSearchStatus
        lblSearchStatus.Visible = True
        lblSearchStatus.Text = e
        If (lblSearchStatus.Text = "") Then
            rpnlSearch.Visible = False
            lblSearchStatus.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fits the label font to its box. Sizes from 5 up to 10 are tried, and the largest whose
    ''' wrapped text fits the height (minus 3 px, wrapped at width minus 5 px) is kept. If nothing
    ''' overflows, 10 is used; if size 5 already overflows, size 4 is used.
    ''' </summary>
    Private Sub lblSearchStatus_TextChanged(sender As Object, e As EventArgs) Handles lblSearchStatus.TextChanged
        Try
            ' Source: stackoverflow.com/questions/1211356/set-label-font-size-to-max-value-that-fits-in-bounding-box
            Dim t = lblSearchStatus.Text
            Dim aFontSize As Integer
            If t.Length > 0 Then
                aFontSize = 10
                Dim w = lblSearchStatus.DisplayRectangle.Width - 5
                Dim h = lblSearchStatus.DisplayRectangle.Height - 3
                Using G As Graphics = lblSearchStatus.CreateGraphics
                    For hFontSize As Integer = 5 To 10
                        Using aFont As New Font(lblSearchStatus.Font.FontFamily, CSng(hFontSize))
                            ' MeasureString wraps the text at width w, so long text grows in
                            ' height as the font grows; for a 150 by 40 label, w is 145 and h is
                            ' 37, and if size 8 first measures taller than 37 the loop stops and 7
                            ' is used.
                            Dim hSize As SizeF = G.MeasureString(lblSearchStatus.Text, aFont, w)
                            If hSize.Height > h Then
                                aFontSize = hFontSize - 1
                                Exit For
                            End If
                        End Using
                    Next
                End Using
                ' The old font is disposed only after the label holds the new one, so the label
                ' never points at a disposed font.
                Dim oldSearchStatusFont = mSearchStatusFont
                mSearchStatusFont = New Font(lblSearchStatus.Font.FontFamily, CSng(aFontSize))
                lblSearchStatus.Font = mSearchStatusFont
                If oldSearchStatusFont IsNot Nothing Then oldSearchStatusFont.Dispose()
            End If
            lblSearchStatus.Text = t
        Catch ex As Exception
            ' lblSearchStatus has been disposed. Do nothing.
        End Try
    End Sub

    ''' <summary>
    ''' Once the camera angle selector's player is ready, it takes over the media position and play
    ''' rate of the current game camera; with no camera stored, nothing is transferred.
    ''' </summary>
    Private Sub cameraAngleSelectorMediaPlayerInitialized()
        If currentGameCamera IsNot Nothing Then
            cameraAngleSelectorControl.TransferMedia(currentGameCamera, currentMediaPosition, currentMediaPlayRate)
        End If
    End Sub
    Private Sub cameraSelectorControlCommandStatusChanged(sender As Object, command As String)
        ucStatusBar.Command = command
    End Sub

    Private Sub cameraSelectorControlPlayChanged(sender As Object, playDescription As String)
        ucStatusBar.Play = playDescription
    End Sub
    ''' <summary>
    ''' Switches back to the play selector and clears the stored camera, position and rate, so a
    ''' later player initialization does not hand over stale media.
    ''' </summary>
    Private Sub cameraAngleSelectorControl_Closed() Handles cameraAngleSelectorControl.Closed
        ucPlaySelector.Enabled = True
        ucPlaySelector.Visible = True
        cameraAngleSelectorControl.Enabled = False
        cameraAngleSelectorControl.Visible = False
        currentGameCamera = Nothing
        currentMediaPosition = 0
        currentMediaPlayRate = 0
    End Sub

    Private Sub cameraAngleSelectorControl_StatusChanged(sender As Object, e As CameraAngleSelectorStatusChangedEventArgs) Handles cameraAngleSelectorControl.StatusChanged
        StatusBarUpdateStatus(e.StatusMessage)
    End Sub

    ''' <summary>
    ''' Enter always searches again from the first match, while the Next and Prev buttons continue
    ''' from the current match; Escape clears the text and status but leaves the panel open.
    ''' </summary>
    Private Sub rtxtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles rtxtSearch.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                ucPlaySelector.SearchPlaylist(rtxtSearch.Text, SearchStartPosition.First)
            ElseIf e.KeyCode = Keys.Escape Then
                rtxtSearch.Text = ""
                lblSearchStatus.Text = ""
            End If
        Catch ex As Exception
            ' Search failures are shown to the user rather than logged, and the search box keeps
            ' its text so the search can be tried again.
            RadMessageBox.Show($"An error occurred while searching the playlist." & vbCrLf & ex.Message, gAppName,
                               MessageBoxButtons.OK,
                               RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        [Close]()
    End Sub
    ''' <summary>
    ''' Close turns red on hover; the shared MouseLeave handler below restores the dark background
    ''' for close, minimize and maximize.
    ''' </summary>
    Private Sub btnClose_MouseEnter(sender As Object, e As EventArgs) Handles rbtnClose.MouseEnter
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Color.FromArgb(205, 26, 43)
    End Sub

    Private Sub btnClose_MouseLeave(sender As Object, e As EventArgs) Handles btnMinimize.MouseLeave, btnMaximize.MouseLeave,
                                                                          rbtnClose.MouseLeave
        ' A RadButton shows its color through ButtonFillElement, while a plain Button takes
        ' BackColor directly, so the branch picks which one to reset.
        If TypeOf sender Is RadButton Then
            Dim b = DirectCast(sender, RadButton)
            b.ButtonElement.ButtonFillElement.BackColor = Color.FromArgb(18, 18, 18)
        ElseIf TypeOf sender Is Button Then
            sender.BackColor = Color.FromArgb(18, 18, 18)
        End If
    End Sub

    ''' <summary>
    ''' sender is late-bound here, so any control with a BackColor property works without a cast.
    ''' </summary>
    Private Sub btnMinimize_MouseEnter(sender As Object, e As EventArgs) Handles btnMinimize.MouseEnter, btnMaximize.MouseEnter
        sender.BackColor = Color.FromArgb(83, 83, 83)
    End Sub

    Private Sub btnMinimize_Click(sender As Object, e As EventArgs) Handles btnMinimize.Click
        WindowState = FormWindowState.Minimized
    End Sub
    Private Sub btnMaximize_Click(sender As Object, e As EventArgs) Handles btnMaximize.Click
        MaximizeWindow()
    End Sub

    ''' <summary>
    ''' Toggles between maximized and normal, and the button caption switches between "o" and "r" to
    ''' match the state.
    ''' </summary>
    Private Sub MaximizeWindow()
        If WindowState = FormWindowState.Maximized Then
            ' Before restoring, every split panel is put back to automatic sizing so the layout
            ' follows the smaller window.
            SetSplitPanelsToAutosize()
            WindowState = FormWindowState.Normal
            btnMaximize.Text = "o"
        Else
            ' First set size of window to the Maximized working size (prevents the ability to cover the taskbar)
            Dim SR As Rectangle = Screen.FromControl(Me).WorkingArea 'Screen requires a control not a form but it works with the form.
            ' The cap stays in place after restoring, so the form cannot later be resized beyond
            ' this screen's working area.
            MaximumSize = New Size(SR.Width, SR.Height)
            ' Set the window WindowState to Maximized.  
            WindowState = FormWindowState.Maximized
            btnMaximize.Text = "r"
        End If
    End Sub

    Private Sub rbtnMute_MouseEnter(sender As Object, e As EventArgs) Handles rbtnMute.MouseEnter
        Dim rbtnMute = TryCast(sender, RadButton)
        If rbtnMute IsNot Nothing Then rbtnMute.ButtonElement.ButtonFillElement.BackColor = Color.LightGray
    End Sub
    Private Sub rbtnMute_MouseLeave(sender As Object, e As EventArgs) Handles rbtnMute.MouseLeave
        Dim rbtnMute = TryCast(sender, RadButton)
        If rbtnMute IsNot Nothing Then rbtnMute.ButtonElement.ButtonFillElement.BackColor = rpnlVolumeMixer.BackColor
    End Sub

    ''' <summary>
    ''' Flips the global mute flag, drives the player's audio from it, then saves it as "True" or
    ''' "False" and updates the button image and status bar to match.
    ''' </summary>
    Private Sub rbtnMute_Click(sender As Object, e As EventArgs) Handles rbtnMute.Click
        gVideoVolumeMuted = Not gVideoVolumeMuted
        ucPlaySelector.CalroMex.AudioEnabled = Not gVideoVolumeMuted

        [Global].InsertConfigValue("VideoVolumeMuted", CStr(gVideoVolumeMuted), "User.config", "")
        If gVideoVolumeMuted Then
            rbtnMute.Image = volumeMutedImage
        Else
            rbtnMute.Image = volumeUnmutedImage
        End If

        ucStatusBar.IsMuted = gVideoVolumeMuted
    End Sub

    ''' <summary>
    ''' Changes made while isLoading is True are ignored, so loading the saved value into the track
    ''' bar neither pushes it to the player nor writes it back to User.config.
    ''' </summary>
    Private Sub rtbVolume_ValueChanged(sender As Object, e As EventArgs) Handles rtbVolume.ValueChanged
        If isLoading Then Exit Sub
        gVideoVolume = CShort(rtbVolume.Value)
        ucPlaySelector.CalroMex.Volume = gVideoVolume

        ' CInt turns the Short into a plain integer before CStr, so a volume of 75 is saved as
        ' "75".
        [Global].InsertConfigValue("VideoVolume", CStr(CInt(gVideoVolume)), "User.config", "")
    End Sub


    ''' <summary>
    ''' Walks the whole control tree depth-first from the form, so nested split panels at any level
    ''' are reset too.
    ''' </summary>
    Private Sub SetSplitPanelsToAutosize()
        For Each c As Control In Me.Controls
            SetSplitPanelToAutosize(c)
        Next
    End Sub
    Private Sub SetSplitPanelToAutosize(parentControl As Control)
        Dim sp = TryCast(parentControl, SplitPanel)
        If sp IsNot Nothing Then
            sp.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Auto
        End If
        For Each c As Control In parentControl.Controls
            SetSplitPanelToAutosize(c)
        Next
    End Sub

    ''' <summary>
    ''' Left empty; double-click handling on the top bar goes through the mouse-move and custom
    ''' handlers instead.
    ''' </summary>
    Private Sub pnlTopBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTopBar.MouseDown
        'Telerik version incompatability, a simple double click handler performs a double maximize. 
        'This code doesn't fire until telerik is upgraded.
    End Sub

    ''' <summary>
    ''' A second left press inside the system double-click rectangle and time of the last recorded
    ''' press toggles maximize; for example, with a 4 by 4 size and 500 ms, a press 3 px away after
    ''' 300 ms toggles, while one after 600 ms starts a drag.
    ''' </summary>
    Private Sub CustomMouseDown(e As MouseEventArgs)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Dim dx = e.X - mouseDownPos.X
            Dim dy = e.Y - mouseDownPos.Y
            If Math.Abs(dx) <= SystemInformation.DoubleClickSize.Width AndAlso Math.Abs(dy) <= SystemInformation.DoubleClickSize.Height AndAlso (DateTime.Now - mouseDownTime).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                ' A double-click was detected
                If WindowState = FormWindowState.Maximized Then
                    WindowState = FormWindowState.Normal
                Else
                    '  First set size of window to the Maximized working size (prevents the ability to cover the taskbar)
                    Dim SR As Rectangle = Screen.FromControl(Me).WorkingArea 'Screen requires a control not a form but it works with the form.
                    MaximumSize = New Size(SR.Width, SR.Height)
                    '  Set the window WindowState to Maximized.  
                    WindowState = FormWindowState.Maximized
                End If
            Else
                ' Position and time are recorded only for presses that were not double-clicks, so
                ' a third quick press is still measured against the first one.
                mouseDownPos = e.Location
                mouseDownTime = DateTime.Now
                ' Releasing capture and posting WM_NCLBUTTONDOWN with HT_CAPTION makes Windows
                ' treat the press as one on a real title bar and start moving the form.
                Capture = False
                Dim captionPress As Message = Message.Create(Handle, WM_NCLBUTTONDOWN, New IntPtr(HT_CAPTION), IntPtr.Zero)
                WndProc(captionPress)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A left-button move within the double-click window of the last recorded press only maximizes;
    ''' unlike CustomMouseDown it never restores.
    ''' </summary>
    Private Sub CustomMouseMove(e As MouseEventArgs)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Dim dx = e.X - mouseDownPos.X
            Dim dy = e.Y - mouseDownPos.Y
            If Math.Abs(dx) <= SystemInformation.DoubleClickSize.Width AndAlso Math.Abs(dy) <= SystemInformation.DoubleClickSize.Height AndAlso (DateTime.Now - mouseDownTime).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                ' A double-click was detected
                '  First set size of window to the Maximized working size (prevents the ability to cover the taskbar)
                Dim SR As Rectangle = Screen.FromControl(Me).WorkingArea 'Screen requires a control not a form but it works with the form.
                MaximumSize = New Size(SR.Width, SR.Height)
                '  Set the window WindowState to Maximized.  
                WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same test as CustomMouseMove, but it toggles between maximized and normal, and it runs on
    ''' every qualifying move event.
    ''' </summary>
    Private Sub pnlTopBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTopBar.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Dim dx = e.X - mouseDownPos.X
            Dim dy = e.Y - mouseDownPos.Y
            If Math.Abs(dx) <= SystemInformation.DoubleClickSize.Width AndAlso Math.Abs(dy) <= SystemInformation.DoubleClickSize.Height AndAlso (DateTime.Now - mouseDownTime).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                ' A double-click was detected
                If WindowState = FormWindowState.Maximized Then
                    WindowState = FormWindowState.Normal
                Else
                    '  First set size of window to the Maximized working size (prevents the ability to cover the taskbar)
                    Dim SR As Rectangle = Screen.FromControl(Me).WorkingArea 'Screen requires a control not a form but it works with the form.
                    MaximumSize = New Size(SR.Width, SR.Height)
                    '  Set the window WindowState to Maximized.  
                    WindowState = FormWindowState.Maximized
                End If
            End If
        End If
    End Sub

    Private Sub rpbxSearch_Click(sender As Object, e As EventArgs) Handles rpbxSearch.Click
        ShowSearch()
    End Sub

    ''' <summary>
    ''' Toggles the search panel; opening slides it out to the left of the search icon, and closing
    ''' hides it at once without any animation.
    ''' </summary>
    Private Sub ShowSearch()
        If Not rtxtSearch.Visible Then
            ' The panel comes back too: an empty search status (a new play list) or the Else below hid it.
            rpnlSearch.Visible = True
            rtxtSearch.Visible = True
            btnSearchNext.Visible = True
            btnSearchPrev.Visible = True
            ' The status label comes back only if it still has text, so an old empty status does
            ' not leave a blank label showing.
            If lblSearchStatus.Text <> "" Then lblSearchStatus.Visible = True
            Dim ap As New AnimatedPropertySetting
            ap.Property = RadElement.BoundsProperty
            ap.StartValue = New Rectangle(rpbxSearch.Left - 5, rpbxSearch.Top - 5, 1, rpnlSearch.Height)
            ' The bounds grow from a 1-pixel strip to full width, ending at the icon's left edge;
            ' with the icon at 500,10 and a 200 by 30 panel, the panel moves from 495,5,1,30 to
            ' 295,5,200,30.
            ap.EndValue = New Rectangle(rpbxSearch.Left - 5 - rpnlSearch.Width, rpbxSearch.Top - 5, rpnlSearch.Width, rpnlSearch.Height)
            ' Frames are 30 ms apart and the frame count is 10.
            ap.Interval = 30
            ' Ten frames 30 ms apart make the slide take about 300 ms.
            ap.NumFrames = 10
            ap.ApplyValue(rpnlSearch.RootElement)
            rtxtSearch.TextBoxElement.Focus()
        Else
            rpnlSearch.Visible = False
            lblSearchStatus.Visible = False
            rtxtSearch.Visible = False
            btnSearchNext.Visible = False
            btnSearchPrev.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Next and Prev reuse the current search box text, so changing the text between steps searches
    ''' for the new term.
    ''' </summary>
    Private Sub SearchNext()
        ucPlaySelector.SearchPlaylist(rtxtSearch.Text, SearchStartPosition.Next)
    End Sub

    Private Sub SearchPrev()
        ucPlaySelector.SearchPlaylist(rtxtSearch.Text, SearchStartPosition.Prev)
    End Sub

    ''' <summary>
    ''' The timer keeps running while cloud video is off; only the label refresh is skipped.
    ''' </summary>
    Private Sub cloudPing_Tick(sender As Object, e As EventArgs) Handles cloudPing.Tick
        If gCloudVideoEnabled Then SetCloudVideoLabels()
    End Sub
    ''' <summary>
    ''' Play lists load with True, while games and media files from the explorer load with False.
    ''' </summary>
    Private Sub PlayPlayListHandler(sender As Object, plays As List(Of Play)) Handles playListsForm.PlayListPlay
        ucPlaySelector.LoadPlayList(plays, True)
    End Sub
    Private Sub ExplorerGameSelectedHandler(sender As Object, plays As List(Of Play)) Handles exploreForm.ExplorerGameSelected
        ucPlaySelector.LoadPlayList(plays, False)
    End Sub
    Private Sub ExplorerMediaFilesSelectedHandler(sender As Object, plays As List(Of Play)) Handles exploreForm.ExplorerMediaFilesSelected
        ucPlaySelector.LoadPlayList(plays, False)
    End Sub
    ''' <summary>
    ''' Play-list selections and explorer media-file plays share this handler, and both jump
    ''' straight to the given play and clip.
    ''' </summary>
    Private Sub PlaySelectedHandler(sender As Object, args As PlaylistPlaySelectedEventArgs) Handles playListsForm.PlayListPlaySelected, exploreForm.ExplorerMediaFilePlay
        ucPlaySelector.JumpToPlay(args.Play, args.VideoClip)
    End Sub
    Private Sub PlaySearchCompletedHandler(sender As Object, args As PlaySearchCompletedArgs) Handles playSearchForm.PlaySearchCompleted
        ' Format with "0.0" shows one decimal, so 2.34 seconds reads "Search Time: 2.3 sec".
        ucStatusBar.SearchTime = "Search Time: " + Format(args.ElapsedSeconds, "0.0") + " sec"
        ucPlaySelector.LoadPlayList(args.Plays, True)
    End Sub
    Private Sub SelectPlayHandler(sender As Object, sPlayId As String) Handles selectGameForm.SelectPlay
        ucPlaySelector.SelectPlay(sPlayId)
    End Sub

    Private Sub llFile_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llFile.LinkClicked
        ' Each menu drops down directly below its link, at x 0 and y equal to the link's height.
        rmnuFile.Show(llFile, 0, llFile.Size.Height)
    End Sub

    Private Sub llMedia_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llMedia.LinkClicked
        rmnuPlayList.Show(llMedia, 0, llMedia.Size.Height)
    End Sub

    Private Sub llCapture_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCapture.LinkClicked
        rmnuCapture.Show(llCapture, 0, llCapture.Size.Height)
    End Sub

    Private Sub llTools_Click(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llTools.LinkClicked
        rmnuTools.Show(llTools, 0, llTools.Size.Height)
    End Sub

    Private Sub llVideo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llVideo.LinkClicked
        rmnuVideo.Show(llVideo, 0, llVideo.Size.Height)
    End Sub

    Private Sub llHelp_Click(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llHelp.LinkClicked
        rmnuHelp.Show(llHelp, 0, llHelp.Size.Height)
    End Sub

    ''' <summary>
    ''' With no select-game form, the only thing done is to warn when there are neither local video
    ''' paths nor cloud video; an existing form is brought forward or shown modally.
    ''' </summary>
    Private Sub rmnuSelectGame_Click(sender As Object, e As EventArgs) Handles rmnuSelectGame.Click
        If selectGameForm Is Nothing Then
            If [Global].gArrVideoBasePath.Count = 0 And ([Global].gCloudVideoEnabled = False) Then
                RadMessageBox.Show($"Add one or more video paths under File > Manage Video Paths menu.",
                                   gAppName,
                                   MessageBoxButtons.OK,
                                   RadMessageIcon.Info)
                Exit Sub
            End If
        Else
            If selectGameForm.Visible Then
                selectGameForm.Activate()
            Else
                If Not IsDisposed Then
                    ' gVideoPathDirty is cleared just before the modal dialog, so only path
                    ' changes made while the dialog is open leave it set.
                    gVideoPathDirty = False
                    selectGameForm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The explore form is built once with the shared request list, player, thumbnails and
    ''' notifier, then reused and shown modeless, owned by this form.
    ''' </summary>
    Private Sub rmnuExplore_Click(sender As Object, e As EventArgs) Handles rmnuExplore.Click
        If exploreForm Is Nothing Then
            exploreForm = New frmExplore(mediaCenterRequestList, ucPlaySelector.CalroMex, ucPlaySelector.cameraAngleThumbs, notifier)
        End If
        If exploreForm.Visible Then
            exploreForm.Activate()
        Else
            If Not IsDisposed Then exploreForm.Show(Me)
        End If
    End Sub

    Private Sub rmnuOpenPlayLists_Click(sender As Object, e As EventArgs) Handles rmnuOpenPlayLists.Click
        If playListsForm Is Nothing Then
            playListsForm = New frmPlayLists(ucPlaySelector.CalroMex,
                                             mediaCenterRequestList,
                                             ucPlaySelector.CameraAngleSelections,
                                             notifier)
            playListsForm.mParentForm = Me
            playListsForm.selectGameForm = selectGameForm
            ' The form is shown before the database load, and DoEvents lets it paint while
            ' gMPLManager loads the current Windows user's play lists.
            playListsForm.Show(Me)
            System.Windows.Forms.Application.DoEvents()
            Try
                If gMPLManager Is Nothing Then
                    gMPLManager = New MediaPlayListManager()
                End If
                gMPLManager.ConnectionString = gSqlConnsAppConfig("GamevideoUser")
                gMPLManager.Load(WindowsIdentity.GetCurrent().Name)
            Catch ex As Exception
                ' On a load failure the user may change the database connection, but Initialize
                ' still runs either way and decides whether the form is kept.
                If RadMessageBox.Show(
                    "Error initializing Playlist Manager. User '" & WindowsIdentity.GetCurrent().Name &
                    "' may not exist in your GameVideoUser database. " & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf &
                    "Would you like to change your database connection?", gAppName, MessageBoxButtons.YesNo,
                    RadMessageIcon.Exclamation) = DialogResult.Yes Then
                    Dim f As New frmConfigDBConnections
                    f.ShowDialog()
                    f.Dispose()
                End If
            End Try
            ' On success the form follows camera-angle changes and is registered with the play
            ' selector; on failure it is closed and dropped, and the check below then exits.
            If playListsForm.Initialize() Then
                AddHandler ucPlaySelector.SelectedCameraAnglesChanged,
                    AddressOf playListsForm.OnSelectedCameraAnglesChanged
                ucPlaySelector.PlayListsForm = playListsForm
            Else
                playListsForm.Close()
                playListsForm = Nothing
            End If
        End If
        If playListsForm Is Nothing Then Exit Sub
        ' A form created just above is already visible from the earlier Show, so it is only
        ' activated here.
        If playListsForm.Visible Then
            playListsForm.Activate()
        Else
            If Not IsDisposed Then playListsForm.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' The current video is stilled first, and any failure doing so is ignored so that a file can
    ''' still be opened.
    ''' </summary>
    Private Sub rmnuOpenVideoFile_Click(sender As Object, e As EventArgs) Handles rmnuOpenVideoFile.Click
        Dim fileToOpen As String = ""

        Try
            ucPlaySelector.VideoStill()
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.WaitCursor

        Try
            With OpenFileDialog1
                .FileName = ""
                .Title = "Select the Video File to Play"
                .Multiselect = False
                .Filter =
                    "Media (*.mpg;*.mpeg;*.m2v;*.m2t;*.ts;*.m2ts;*.dv;*.omf;*.avi;*.mxf;*.wmv;*.asf;*.mov;*.mp4;*.m4v;*.visionplaylist)|" &
                    "*.mpg;*.mpeg;*.m2v;*.m2t;*.ts;*.m2ts;*.dv;*.omf;*.avi;*.mxf;*.wmv;*.asf;*.mov;*.mp4;*.m4v;*.visionplaylist"
                If .ShowDialog(Me) = DialogResult.OK Then
                    fileToOpen = .FileName
                End If
            End With
        Catch ex As Exception
            RadMessageBox.Show($"Error opening Windows Folder Browser Dialog." & vbLf & vbLf &
                               "Error Details:" + ex.Message, gAppName,
                               MessageBoxButtons.OK,
                               RadMessageIcon.Error)
        End Try

        Me.Cursor = Cursors.Arrow

        ' PlayVideoFile is called even when the dialog was cancelled or failed, with fileToOpen
        ' still an empty string.
        PlayVideoFile(fileToOpen, True, 0, -1, True)
    End Sub


#Region "External API"

#End Region


End Class
