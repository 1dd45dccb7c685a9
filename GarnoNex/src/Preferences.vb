' Shows a preferences form that loads current settings into its controls, validates the edits and
' saves them back to the app config and the shared util.gConfiguration object. Load fills the
' controls and subscribes to the gLorleNia Detected and Removed events; FormClosed unsubscribes
' them. OK runs InputValidated and then Save before closing, while Cancel closes without saving.
' Three read-only properties find component file versions once, cache them and show them on
' labels. SetButtons switches the OK and Cancel links between a plain look and one with controller
' button images, depending on whether controller 1 is connected.
Imports Microsoft.Win32
Imports System.Configuration
Imports System.IO

Public Class Preferences
#Region " Properties " '############### Properties ###################

    ''' <summary>
    ''' Friend so the caller can set the monitor count before the form loads; Load builds the
    ''' full-screen monitor list as 1 to this value.
    ''' </summary>
    Friend mNumMonitors As UInteger
    ''' <summary>
    ''' Caches for the three version properties; Nothing or empty means "not looked up yet", and
    ''' "Error" marks a failed lookup.
    ''' </summary>
    Private mMediaPlayerVersion As String
    Private mStreamRecorderVersion As String
    Private mStreamRecorderExeVersion As String

#End Region
#Region " Methods " '################# Methods #########################
    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, focusing that control and
    ''' showing a message. Save relies on this having returned True, since its CInt and CType
    ''' conversions would throw on non-numeric text.
    ''' </summary>
    Private Function InputValidated() As Boolean
        ' A blank GSIS path is allowed only if the user answers Yes; DefaultButton2 makes No the
        ' default.
        If tbGSISPath.Text.Trim = "" Then
            If Util.MessageBox("GSIS path is blank, continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirmation", True) = MsgBoxResult.No Then
                tbGSISPath.Focus()
                Return False
            End If
        Else
            If Not tbGSISPath.Text.ToLower.StartsWith("http://", StringComparison.Ordinal) And Not tbGSISPath.Text.ToLower.StartsWith("https://", StringComparison.Ordinal) Then
                tbGSISPath.Focus()
                tbGSISPath.SelectAll()
                Util.MessageBox("GSIS path is not a valid URL", MsgBoxStyle.Exclamation, "Preferences", True)
                Return False
            End If
        End If

        If tbMediaPath.Text.Trim = "" Then
            tbMediaPath.Focus()
            Util.MessageBox("Please enter the media path", MsgBoxStyle.Exclamation, "Media Path Required", True)
            Return False
        ElseIf tbGraphFilePath.Enabled = True And tbGraphFilePath.Text.Trim = "" Then
            tbGraphFilePath.Focus()
            Util.MessageBox("Please enter the graph file path", MsgBoxStyle.Exclamation, "Graph File Path Required", True)
            Return False
        ElseIf tbPlayByPlayBuffer.Text.Trim = "" OrElse Not IsNumeric(tbPlayByPlayBuffer.Text) Then
            tbPlayByPlayBuffer.Focus()
            tbPlayByPlayBuffer.SelectAll()
            Util.MessageBox("Please enter a numeric play by play buffer", MsgBoxStyle.Exclamation, "Play By Play Buffer Required", True)
            Return False

        ElseIf ((txtSpeedJumpingSeconds.Text.Trim = "") OrElse (Not IsNumeric(txtSpeedJumpingSeconds.Text))) Then
            txtSpeedJumpingSeconds.Focus()
            txtSpeedJumpingSeconds.SelectAll()
            Util.MessageBox("Please enter a numeric video jump interval", MsgBoxStyle.Exclamation, "Video Jump Interval Required", True)
            Return False
        ElseIf (CInt(txtSpeedJumpingSeconds.Text) <= 0) Then
            txtSpeedJumpingSeconds.Focus()
            txtSpeedJumpingSeconds.SelectAll()
            Util.MessageBox("Please enter a positive numeric video jump interval", MsgBoxStyle.Exclamation, "Video Jump Interval Required", True)
            Return False
        ElseIf tbDiskCleanupThreshold.Text.Trim = "" OrElse Not IsNumeric(tbDiskCleanupThreshold.Text) Then
            tbDiskCleanupThreshold.Focus()
            tbDiskCleanupThreshold.SelectAll()
            Util.MessageBox("Please enter a numeric critical disk space amt", MsgBoxStyle.Exclamation, "Critical Disk Space Amt Required", True)
            Return False
        ElseIf tbRecordingStopThreshold.Text.Trim = "" OrElse Not IsNumeric(tbRecordingStopThreshold.Text) Then
            tbRecordingStopThreshold.Focus()
            tbRecordingStopThreshold.SelectAll()
            Util.MessageBox("Please enter a numeric recording stop threshold", MsgBoxStyle.Exclamation, "Recording Stop Threshold Required", True)
            Return False
        ElseIf (txtNotLiveSeconds.Text.Trim = "") OrElse (Not IsNumeric(txtNotLiveSeconds.Text)) OrElse (CType(txtNotLiveSeconds.Text, Integer) < 0) Then
            txtNotLiveSeconds.Focus()
            txtNotLiveSeconds.SelectAll()
            Util.MessageBox("Please enter a numeric 'Not Live Seconds' value.", MsgBoxStyle.Exclamation, "Not Live Seconds Required", True)
            Return False
        ElseIf (txtLiveOffset.Text.Trim = "") OrElse (Not IsNumeric(txtLiveOffset.Text)) OrElse (CType(txtLiveOffset.Text, Integer) < 0) Then
            txtLiveOffset.Focus()
            txtLiveOffset.SelectAll()
            Util.MessageBox("Please enter a numeric 'Live Offset' value.", MsgBoxStyle.Exclamation, "Live Offset Seconds Required", True)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes the form back to settings. It must run only after InputValidated returned True,
    ''' because it converts the text boxes without any checks.
    ''' </summary>
    Private Sub Save()
        'App settings
        If ConfigurationManager.AppSettings("GSIS_URL").ToString <> tbGSISPath.Text Then
            util.saveConfigKey("GSIS_URL", tbGSISPath.Text)
        End If
        If ConfigurationManager.AppSettings("MediaPath").ToString <> tbMediaPath.Text Then
            util.saveConfigKey("MediaPath", tbMediaPath.Text)
        End If

        'config settings
        With util.gConfiguration
            .StartInFullScreenMode = cbFullScreen.Checked
            .InputSource = cmbInputSource.Text
            .GraphFilePath = tbGraphFilePath.Text
            .PlayByPlayBuffer = CInt(tbPlayByPlayBuffer.Text)
            .DiskCleanupThreshold = CInt(tbDiskCleanupThreshold.Text)
            .RecordingStopThreshold = CInt(tbRecordingStopThreshold.Text)
            .NotLiveSeconds = CType(txtNotLiveSeconds.Text, Integer)
            ' SelectedItem holds the UInteger that Load added, so this unboxes the chosen monitor
            ' number.
            .FullScreenMonitor = CType(cboFullScreenMonitor.SelectedItem, UInteger)
            ' Each Yes/No combo box maps index 0 to False and any other index to True, which
            ' matches how Load sets the index from the stored Boolean.
            .AudioEnabled = IIf(cmbAudioEnabled.SelectedIndex = 0, False, True)
            .XboxFocusRequired = IIf(cmbXboxFocusRequired.SelectedIndex = 0, False, True)
            ' The setting is assigned only when the value differs, so an unchanged interval does
            ' not touch the configuration.
            If .SpeedJumpingSeconds <> CInt(Me.txtSpeedJumpingSeconds.Text) Then
                .SpeedJumpingSeconds = CType(Me.txtSpeedJumpingSeconds.Text, Integer)
            End If
            .LoggingEnabled = cbLoggingEnabled.Checked
            .PlayerFocusRequired = IIf(cmbPlayerFocusRequired.SelectedIndex = 0, False, True)
            .LiveOffset = CType(txtLiveOffset.Text, Integer)
        End With
    End Sub

    Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Util.ShowCursor()

        ' These subscriptions are paired with the RemoveHandler calls in FormClosed. Without that
        ' pairing, a closed form would keep receiving controller events.
        AddHandler util.gLorleNia.Detected, AddressOf Me.Detected
        AddHandler util.gLorleNia.Removed, AddressOf Me.Removed

        tbGSISPath.Text = ConfigurationManager.AppSettings("GSIS_URL").ToString()
        tbMediaPath.Text = ConfigurationManager.AppSettings("MediaPath").ToString()
        cbFullScreen.Checked = util.gConfiguration.StartInFullScreenMode
        ' The lists are filled only when empty, so items added earlier are not duplicated.
        If cmbInputSource.Items.Count = 0 Then
            cmbInputSource.Items.Add(util.InputSource.IPTV.ToString())
            cmbInputSource.Items.Add(util.InputSource.CaptureDevice.ToString())
            cmbInputSource.Items.Add(util.InputSource.TVTuner)
        End If
        cmbInputSource.Text = util.gConfiguration.InputSource
        tbGraphFilePath.Text = util.gConfiguration.GraphFilePath
        tbPlayByPlayBuffer.Text = util.gConfiguration.PlayByPlayBuffer.ToString
        tbDiskCleanupThreshold.Text = util.gConfiguration.DiskCleanupThreshold.ToString
        tbRecordingStopThreshold.Text = util.gConfiguration.RecordingStopThreshold.ToString
        txtNotLiveSeconds.Text = util.gConfiguration.NotLiveSeconds.ToString
        txtSpeedJumpingSeconds.Text = util.gConfiguration.SpeedJumpingSeconds.ToString
        txtLiveOffset.Text = util.gConfiguration.LiveOffset.ToString
        If cboFullScreenMonitor.Items.Count = 0 Then
            For i As UInteger = 1 To mNumMonitors
                cboFullScreenMonitor.Items.Add(i)
            Next
        End If
        ' Finds the stored monitor by its text. If it is missing, for example monitor 3 stored but
        ' only 2 monitors listed, the first entry "1" is selected.
        Dim txtIndex As Integer = cboFullScreenMonitor.FindStringExact(util.gConfiguration.FullScreenMonitor.ToString())
        If txtIndex <> -1 Then
            cboFullScreenMonitor.SelectedIndex = txtIndex
        Else
            cboFullScreenMonitor.SelectedIndex = 0
        End If
        If Not util.gConfiguration.AudioEnabled Then
            cmbAudioEnabled.SelectedIndex = 0
        Else
            cmbAudioEnabled.SelectedIndex = 1
        End If
        If Not util.gConfiguration.XboxFocusRequired Then
            cmbXboxFocusRequired.SelectedIndex = 0
        Else
            cmbXboxFocusRequired.SelectedIndex = 1
        End If
        ' Fallback so the jump interval box never shows a blank or non-numeric value; 30 is used
        ' instead.
        If String.IsNullOrEmpty(txtSpeedJumpingSeconds.Text) OrElse (Not IsNumeric(txtSpeedJumpingSeconds.Text)) Then
            txtSpeedJumpingSeconds.Text = "30"
        End If
        If Not util.gConfiguration.LoggingEnabled Then
            cbLoggingEnabled.Checked = False
        Else
            cbLoggingEnabled.Checked = True
        End If
        If Not util.gConfiguration.PlayerFocusRequired Then
            cmbPlayerFocusRequired.SelectedIndex = 0
        Else
            cmbPlayerFocusRequired.SelectedIndex = 1
        End If

        ' Reading the three version properties here triggers their lookups, which may touch the
        ' registry and the file system the first time.
        lblVersion.Text = $"App Version: {Application.ProductVersion}"
        lblMediaPlayerVersion.Text = $"SYRITRA Media Player Version: {Me.MediaPlayerVersion}"
        lblStreamRecorderVersion.Text = $"SYRITRA Media Stream Recorder DLL Version: {Me.StreamRecorderVersion}"
        lblStreamRecorderExeVersion.Text = $"SYRITRA Media Stream Recorder EXE Version: {Me.StreamRecorderExeVersion}"

        SetButtons()
    End Sub

    ''' <summary>
    ''' Looks up the version once and caches it. It reads a ProgID's CLSID from HKEY_CLASSES_ROOT,
    ''' then that CLSID's InprocServer32 default value under HKLM, then the file version of the DLL
    ''' at that path. Any failure along the way, such as a missing key that gives a null reference,
    ''' is caught and cached as "Error", so later reads do not retry.
    ''' </summary>
    Public ReadOnly Property MediaPlayerVersion As String
        Get
            If String.IsNullOrEmpty(mMediaPlayerVersion) Then
                Try
                    Dim registryKey As Microsoft.Win32.RegistryKey = Registry.ClassesRoot.OpenSubKey("CalroMex.CalroMexAx\CLSID")
                    Dim playerClsid As String = registryKey.GetValue("").ToString
                    registryKey.Close()
                    registryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID\" & playerClsid & "\InprocServer32")
                    Dim serverPath As String = CStr(registryKey.GetValue(""))
                    registryKey.Close()
                    mMediaPlayerVersion = FileVersionInfo.GetVersionInfo(serverPath).FileVersion
                Catch ex As Exception
                    mMediaPlayerVersion = "Error"
                End Try
            End If
            Return mMediaPlayerVersion
        End Get
    End Property

    ''' <summary>
    ''' Scans the modules loaded into the current process for the first one whose name starts with
    ''' the given DLL name, and caches that module's file version. If no module matches, the cache
    ''' stays empty and the scan runs again on the next read.
    ''' </summary>
    Public ReadOnly Property StreamRecorderVersion As String
        Get
            If String.IsNullOrEmpty(mStreamRecorderVersion) Then
                Try
                    Dim ps As Process = Process.GetCurrentProcess()

                    For Each m As ProcessModule In ps.Modules
                        If m.ModuleName.StartsWith("SelveTec64.dll") Then
                            Dim fv As FileVersionInfo = FileVersionInfo.GetVersionInfo(m.FileName)
                            mStreamRecorderVersion = fv.FileVersion
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    mStreamRecorderVersion = "Error"
                End Try
            End If
            Return mStreamRecorderVersion
        End Get
    End Property

    ''' <summary>
    ''' Reads the file version of an executable in the application's startup folder, and caches
    ''' "Error" if that fails.
    ''' </summary>
    Public ReadOnly Property StreamRecorderExeVersion As String
        Get
            If String.IsNullOrEmpty(mStreamRecorderExeVersion) Then
                Try
                    Dim fv As FileVersionInfo = FileVersionInfo.GetVersionInfo(IO.Path.Combine(Application.StartupPath, "SelveTec64.exe"))
                    mStreamRecorderExeVersion = fv.FileVersion
                Catch ex As Exception
                    mStreamRecorderExeVersion = "Error"
                End Try
            End If
            Return mStreamRecorderExeVersion
        End Get
    End Property

    ''' <summary>
    ''' Index 0 is the first input source added in Load. Only that source needs a graph file, which
    ''' also decides whether InputValidated requires the path.
    ''' </summary>
    Private Sub cmbInputSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInputSource.SelectedIndexChanged
        If cmbInputSource.SelectedIndex = 0 Then
            tbGraphFilePath.Enabled = True
        Else
            tbGraphFilePath.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both the Click and LinkClicked handlers route to OKClick, so either event runs the same
    ''' validate, save and close sequence.
    ''' </summary>
    Private Sub llOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llOK.Click
        OKClick()
    End Sub

    Friend Sub llOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llOK.LinkClicked
        OKClick()
    End Sub

    ''' <summary>
    ''' The form stays open when validation fails, so the user can correct the control that has
    ''' focus.
    ''' </summary>
    Private Sub OKClick()
        If InputValidated() Then
            Save()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closing without calling Save discards every edit; the config and util.gConfiguration keep
    ''' their old values.
    ''' </summary>
    Private Sub llCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llCancel.Click
        Me.Close()
    End Sub

    Friend Sub llCancel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.Close()
    End Sub


#Region "Xbox 360 Controls"

    ''' <summary>
    ''' Passing True skips the poll and shows the button images straight away. Otherwise controller
    ''' 1 is polled, and the images appear only if it is connected. With images the link text is
    ''' left-aligned to make room; without them it is centered.
    ''' </summary>
    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)
        If Not Connected Then
            Connected = util.gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.XBox360Controller1)
        End If
        If Connected Then
            Me.llOK.Image = My.Resources.ButtonA
            Me.llOK.TextAlign = ContentAlignment.MiddleLeft
            Me.llCancel.Image = My.Resources.ButtonB
            Me.llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else
            Me.llOK.Image = Nothing
            Me.llOK.TextAlign = ContentAlignment.MiddleCenter
            Me.llCancel.Image = Nothing
            Me.llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If
    End Sub


    Private Sub frmPreferences_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler util.gLorleNia.Detected, AddressOf Me.Detected
        RemoveHandler util.gLorleNia.Removed, AddressOf Me.Removed
    End Sub

    ''' <summary>
    ''' The Detected event already means a controller is present, so polling is skipped.
    ''' </summary>
    Private Sub Detected(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    ''' <summary>
    ''' Passing False does not force the plain look. SetButtons then polls
    ''' XBox360ControllerConnected for controller 1 again, so the button images stay if that still reports a
    ''' controller.
    ''' </summary>
    Private Sub Removed(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons(False)
    End Sub

    ''' <summary>
    ''' Uses the hovered control's Tag as the tooltip title, so every control given a tooltip needs
    ''' a non-null Tag or ToString will throw.
    ''' </summary>
    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

        ToolTip1.ToolTipTitle() = e.AssociatedControl.Tag.ToString

    End Sub

#End Region


    ''' <summary>
    ''' Despite its name, this attaches the caller's handler to the form's Deactivate event. To
    ''' detach it, the caller must pass the same delegate to UnsubscribeToActivate.
    ''' </summary>
    Friend Sub SubscribeToActivate(ByVal deactivate As EventHandler)
        AddHandler Me.Deactivate, deactivate
    End Sub

    Friend Sub UnsubscribeToActivate(ByVal deactivate As EventHandler)
        RemoveHandler Me.Deactivate, deactivate
    End Sub

#End Region    
End Class
