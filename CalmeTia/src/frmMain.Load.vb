' Prepares the main window when it loads and handles its window-level behaviour. The Load handler
' hides the form and loads the theme. It subscribes the form to a notifier for status,
' playback-key and progress messages, then runs LoadDefaults, SetupControls,
' LoadActionsInterfaceDevices and SetCloudVideoLabels in that order. Last it wires focus handlers,
' clears isLoading and shows the form. Focus and mouse-down handlers on every control hide the
' volume mixer panel when anything outside it is used, and resize handlers snap the window to the
' top or a side of the screen. Dropped video or playlist files are played, and LoadPlays reloads
' game data into the play selector.
Imports System.IO
Imports CloudDownloadService
Imports CalmeTia.Models
Imports CalmeTia.TelerikHelpers
Imports CalmeTia.UserControls
Imports NLog
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class frmMain
    Inherits Form
    Implements ISubscriber

#Region "Fields"

    Private WithEvents cameraAngleSelectorControl As CameraAngleSelectorControl
    ''' <summary>
    ''' Declared WithEvents so its events can be handled with Handles clauses; SetupControls gives
    ''' it a 540000 ms (nine minute) interval and starts it.
    ''' </summary>
    Private WithEvents cloudPing As Timer
#End Region

#Region "Controls"
#End Region

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' If any step throws, the error is logged and shown, and the remaining steps are skipped,
        ' including clearing isLoading and restoring opacity.
        Try
            ' Turn on form transparency.
            Me.Opacity = 0

            ' Set the form to enable dragging and dropping files onto it.
            Me.AllowDrop = True

            ' Resources
            ThemeResolutionService.LoadPackageResource("CalmeTia.VisionTheme.tssp")
            RadMessageBox.SetThemeName("CrystalDark")

            ' Setup the notifier and subscribe to specific messages that this form will receive.
            notifier = New Notifier
            ' Messages of these types reach this form through its ISubscriber implementation; the
            ' notifier must exist before SetupControls, which passes it to ucPlaySelector.Init.
            notifier.Subscribe(Me, {MessageType.StatusUpdate, MessageType.VideoPlaybackKeyDown, MessageType.VideoPlaybackKeyUp,
                                    MessageType.ProgressHeader, MessageType.ProgressMaximum, MessageType.ProgressValue})

            ' Because KeyPreview is set to True further down, form-level key presses reach the
            ' playlist handler before the focused control sees them.
            AddHandler Me.KeyDown, AddressOf ucPlaySelector.ucPlaylist_KeyDown

            LoadDefaults()

            SetupControls()

            LoadActionsInterfaceDevices()

            SetCloudVideoLabels()

            ' Handle focusing on text boxes
            FocusBorders.AddFocusHandlers(Me)

            ' FocusBorders covers text box borders, while this walk adds the handlers that close
            ' the volume mixer to every control on the form.
            For Each control As Control In Me.Controls
                AddFocusHandlers(control)
            Next

            ' Setup tool tip pop-up messages
            ToolTip1.AutoPopDelay = 10000
            ToolTip1.InitialDelay = 500
            ToolTip1.ReshowDelay = 100
            Me.ToolTip1.SetToolTip(btnSearchPrev, "Find Previous")
            Me.ToolTip1.SetToolTip(btnSearchNext, "Find Next")

            ' Set the KeyPreview property of the form to True so it can receive key events before the controls.
            Me.KeyPreview = True

            ' Turn off the loading flag.
            isLoading = False

            ' Turn off form transparency.
            Me.Opacity = 100

        Catch ex As Exception
            SYRITRALogging.[Error]($"Error starting frmMain {ex.Message}", ex)
            RadMessageBox.Show("An error occurred while loading the application main form: " & ex.Message, gAppName,
                               MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Recurses into each child's Controls collection, so nested controls also get the handlers;
    ''' only controls that exist when the form loads are covered.
    ''' </summary>
    Private Sub AddFocusHandlers(ByVal control As Control)
        ' Handle focusing on text boxes
        AddHandler control.GotFocus, AddressOf GotFocusHandler
        AddHandler control.MouseDown, AddressOf MouseDownHandler
        For Each subControl As Control In control.Controls
            AddFocusHandlers(subControl)
        Next
    End Sub

    Private Sub GotFocusHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Name is read late-bound from the Object sender, so each control that raises the event
        ' supplies its own name.
        CloseVolumeMixerOnLostFocus(sender.Name)
    End Sub

    Private Sub MouseDownHandler(sender As Object, e As MouseEventArgs)
        CloseVolumeMixerOnLostFocus(sender.Name)
    End Sub

    Private Sub CloseVolumeMixerOnLostFocus(ByVal senderName As String)
        ' These four names belong to the mute button and the mixer panel with its controls, so
        ' using them keeps the panel open; any other control hides it.
        If senderName <> "btnVolumeMute" AndAlso
            senderName <> "rbtnMute" AndAlso
            senderName <> "rtbVolume" AndAlso
            senderName <> "rpnlVolumeMixer" Then
            rpnlVolumeMixer.Visible = False
        End If
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the open mixer anchored above the status bar while the window size changes.
        If rpnlVolumeMixer.Visible Then
            SetVolumeMixerLocation()
        End If
    End Sub

    ''' <summary>
    ''' Hides the player and suspends layout for the whole drag; ResizeEnd shows the player and
    ''' resumes layout, so the two handlers must stay paired.
    ''' </summary>
    Private Sub frmMain_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        ucPlaySelector.HidePlayer()
        SetSplitPanelsToAutosize()
        Me.SuspendLayout()
    End Sub

    Private Sub HoverLeftOrRight()
        ' Sizes the window to half the working area width and its full height, e.g. a 1920x1040
        ' working area gives 960x1040.
        Dim screenSize As Object = Screen.FromControl(Me).WorkingArea
        Me.Size = New Size(screenSize.Width / 2, screenSize.Height)
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub frmMain_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ucPlaySelector.ShowPlayer()

        ' Uses the screen that contains the window's top-left corner.
        Dim screenSize = Screen.FromPoint(Me.Location)
        ' The edges are tested in order, so a drag onto the top edge maximizes the window even if
        ' it also touches a side. The left edge snaps to the left half, and the right edge snaps
        ' to the right half starting at Left plus half the width, e.g. 0 + 1920 / 2 = 960.
        If Me.Top <= screenSize.WorkingArea.Top Then
            Me.Top = screenSize.WorkingArea.Top
            MaximizeWindow()
        ElseIf Me.Left <= screenSize.WorkingArea.Left Then
            Me.Top = screenSize.WorkingArea.Top
            Me.Left = screenSize.WorkingArea.Left
            HoverLeftOrRight()
        ElseIf Me.Right >= screenSize.WorkingArea.Right Then
            Me.Top = screenSize.WorkingArea.Top
            Me.Left = screenSize.WorkingArea.Left + CInt(screenSize.WorkingArea.Width / 2)
            HoverLeftOrRight()
        End If

        ' Passing True applies the layout that was held back while the drag was in progress.
        Me.ResumeLayout(True)
    End Sub

    Private Sub frmMain_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        CloseVolumeMixerOnLostFocus(sender.Name)
    End Sub

    Private Sub SetVolumeMixerLocation()
        ' Places the panel 2 pixels above the status bar and 2 pixels in from its right end.
        rpnlVolumeMixer.Top = ucStatusBar.Top - rpnlVolumeMixer.Size.Height - 2
        rpnlVolumeMixer.Left = ucStatusBar.Width - rpnlVolumeMixer.Width - 2
    End Sub

    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
        ' FileDrop data is an array of paths; only the first is played and the rest are ignored.
        Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
        If files.Count > 0 Then
            PlayVideoFile(files(0), True, 0, -1, True)
        End If
    End Sub

    Private Sub frmMain_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
            If files.Count > 0 Then
                Const FILE_EXTENSIONS As String =
                        "*.mpg;*.mpeg;*.m2v;*.m2t;*.ts;*.m2ts;*.dv;*.omf;*.avi;*.mxf;*.wmv;*.asf;*.mov;*.mp4;*.m4v;*.visionplaylist"
                ' The first path's extension is lowercased and prefixed with "*" before the
                ' lookup, e.g. "Game.MP4" gives "*.mp4", which is in the list, so the copy cursor
                ' is shown. If the data is not a file drop, Effect is left unchanged.
                If Array.IndexOf(FILE_EXTENSIONS.Split(";"c), "*" & Path.GetExtension(files(0).ToLower)) <> -1 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If
        End If
    End Sub

    Private Sub SetupControls()
        ' Initialize the PlaySelectorControl.
        ucPlaySelector.Init(mediaCenterRequestList, presentationMode, telestration, notifier)


        cloudPing.Interval = 540000
        cloudPing.Start()

        LoadMonitorsComboBox(ucPlaySelector.CalroMex.NumberMonitors)
        ' DropDownList stops the user typing a monitor number and limits the choice to the listed
        ' items.
        rmnuFullScreenMonitorCombo.ComboBoxElement.DropDownStyle = RadDropDownStyle.DropDownList

        ' Adds keyboard shortcuts to top-level controls
        rmnuDebug.Shortcuts.Add(New RadShortcut(Keys.Control, Keys.D))
        rmnuCurrentFrameImage.Shortcuts.Add(New RadShortcut(Keys.Control, Keys.I))
        rmnuJumpForward.Shortcuts.Add(New RadShortcut(Keys.Alt, Keys.Right))
        rmnuJumpBack.Shortcuts.Add(New RadShortcut(Keys.Alt, Keys.Left))
        rmnuJumpToPosition.Shortcuts.Add(New RadShortcut(Keys.Control, Keys.J))
        rmnuGameRoster.Shortcuts.Add(New RadShortcut(Keys.Control, Keys.R))
        rmnuQuickSearch.Shortcuts.Add(New RadShortcut(Keys.Control, Keys.Q))

        ' Each time-code menu item carries its enumTimeCodeDisplay value in Tag.
        rmnuDropFrame.Tag = enumTimeCodeDisplay.Drop
        rmnuNonDropFrame.Tag = enumTimeCodeDisplay.NonDrop
        rmnuFrameCount.Tag = enumTimeCodeDisplay.FrameCount
        rmnuTimeCodeLocal.Tag = enumTimeCodeDisplay.TimecodeLocal
        rmnuTimeCodeUtc.Tag = enumTimeCodeDisplay.TimecodeUTC

        ' Only the interval is set here; this method does not start the timer.
        timerListenToMicrophone.Interval = 50
    End Sub

    Private Sub LoadMonitorsComboBox(numMonitors As Integer)
        ' Rebuilds the items only when the count changes, so a matching count leaves the current
        ' selection alone; each item shows "1" to "n" and holds the number as its value.
        If (numMonitors <> rmnuFullScreenMonitorCombo.ComboBoxElement.Items.Count) Then
            rmnuFullScreenMonitorCombo.Items.Clear()
            For i As Integer = 1 To numMonitors
                rmnuFullScreenMonitorCombo.Items.Add(New RadListDataItem(i.ToString(), i))
            Next
            SetMonitorsComboBoxSelection()
        End If
    End Sub

    ''' <summary>
    ''' Selection falls back in order: the user's full-screen monitor, then the item matching
    ''' MediaPlayer.NumberMonitors, then the first item. E.g. with three monitors and a user monitor
    ''' of 5, item "3" is chosen.
    ''' </summary>
    Private Sub SetMonitorsComboBoxSelection()
        Dim matchMonitor As RadListDataItem

        matchMonitor = rmnuFullScreenMonitorCombo.Items.Where(Function(i) i.Text = ucPlaySelector.UserFullScreenMonitor.ToString).FirstOrDefault

        If matchMonitor IsNot Nothing Then
            rmnuFullScreenMonitorCombo.ComboBoxElement.SelectedItem = matchMonitor
            Exit Sub
        End If

        matchMonitor = rmnuFullScreenMonitorCombo.Items.Where(Function(i) i.Text = ucPlaySelector.MediaPlayer.NumberMonitors.ToString).FirstOrDefault

        If matchMonitor IsNot Nothing Then
            rmnuFullScreenMonitorCombo.ComboBoxElement.SelectedItem = matchMonitor
            Exit Sub
        End If

        rmnuFullScreenMonitorCombo.ComboBoxElement.SelectedIndex = 0
    End Sub

    Private Sub LoadPlays(ByVal gameFileName As String, ByVal perspective As String, Optional bDownloadFullGame As Boolean = False)
        Try
            logger.Debug($"frmMain.LoadPlays gameFileName:'{gameFileName}' perspective:'{perspective}' bDownloadFullGame:'{bDownloadFullGame}'")

            ' Loading depends on the form's gameFileName field already being set; the gameFileName
            ' parameter appears only in the log line.
            If Not String.IsNullOrEmpty(Me.gameFileName) Then
                LoadGameData()
                SetCloudVideoLabels()
                ucPlaySelector.LoadGame(game, perspective, bDownloadFullGame)
                ' With no plays, the status bar play id is cleared instead of being read from the
                ' selector.
                If game.Plays.Count > 0 Then
                    StatusBarUpdatePlayId(ucPlaySelector.PlayId)
                Else
                    ucStatusBar.PlayId = ""
                End If
                StatusBarUpdateGameKey(game.GameKey)
            End If
        Catch ex As Exception
            ' Failures are only logged; nothing is shown to the user.
            logger.Error(ex)
        End Try
    End Sub

    Private Sub LoadGameData()
        ' If the file is missing, game keeps whatever it held before, and LoadPlays goes on with
        ' that value.
        If IO.File.Exists(Me.gameFileName) Then
            Me.game = GameHelpers.LoadGameFromFile(Me.gameFileName, True)
        End If
    End Sub
End Class
