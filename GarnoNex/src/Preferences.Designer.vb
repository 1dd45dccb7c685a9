<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbGSISPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbMediaPath = New System.Windows.Forms.TextBox()
        Me.cbFullScreen = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.llCancel = New System.Windows.Forms.LinkLabel()
        Me.llOK = New System.Windows.Forms.LinkLabel()
        Me.cmbInputSource = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbGraphFilePath = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbPlayByPlayBuffer = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbDiskCleanupThreshold = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbRecordingStopThreshold = New System.Windows.Forms.TextBox()
        Me.txtNotLiveSeconds = New System.Windows.Forms.TextBox()
        Me.cboFullScreenMonitor = New System.Windows.Forms.ComboBox()
        Me.cmbAudioEnabled = New System.Windows.Forms.ComboBox()
        Me.txtSpeedJumpingSeconds = New System.Windows.Forms.TextBox()
        Me.cbLoggingEnabled = New System.Windows.Forms.CheckBox()
        Me.txtLiveOffset = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbXboxFocusRequired = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblPlayerFocusRequired = New System.Windows.Forms.Label()
        Me.cmbPlayerFocusRequired = New System.Windows.Forms.ComboBox()
        Me.lblMediaPlayerVersion = New System.Windows.Forms.Label()
        Me.lblStreamRecorderVersion = New System.Windows.Forms.Label()
        Me.lblStreamRecorderExeVersion = New System.Windows.Forms.Label()
        Me.lblLiveOffset = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(13, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "GSIS Path:"
        '
        'tbGSISPath
        '
        Me.tbGSISPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGSISPath.Location = New System.Drawing.Point(186, 11)
        Me.tbGSISPath.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbGSISPath.MaxLength = 250
        Me.tbGSISPath.Name = "tbGSISPath"
        Me.tbGSISPath.Size = New System.Drawing.Size(335, 26)
        Me.tbGSISPath.TabIndex = 2
        Me.tbGSISPath.Tag = "GSIS Path"
        Me.ToolTip1.SetToolTip(Me.tbGSISPath, "The GSIS URL e.g. www.statsfeed.example")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(13, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Media Path:"
        '
        'tbMediaPath
        '
        Me.tbMediaPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMediaPath.Location = New System.Drawing.Point(186, 44)
        Me.tbMediaPath.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbMediaPath.MaxLength = 250
        Me.tbMediaPath.Name = "tbMediaPath"
        Me.tbMediaPath.Size = New System.Drawing.Size(335, 26)
        Me.tbMediaPath.TabIndex = 4
        Me.tbMediaPath.Tag = "Media Path"
        Me.ToolTip1.SetToolTip(Me.tbMediaPath, "The path on your computer where video recordings will be stored")
        '
        'cbFullScreen
        '
        Me.cbFullScreen.AutoSize = True
        Me.cbFullScreen.ForeColor = System.Drawing.Color.White
        Me.cbFullScreen.Location = New System.Drawing.Point(186, 351)
        Me.cbFullScreen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbFullScreen.Name = "cbFullScreen"
        Me.cbFullScreen.Size = New System.Drawing.Size(175, 22)
        Me.cbFullScreen.TabIndex = 12
        Me.cbFullScreen.Tag = "Fullscreen Mode"
        Me.cbFullScreen.Text = "Start in fullscreen mode"
        Me.ToolTip1.SetToolTip(Me.cbFullScreen, "Select to start the application in Fullscreen mode")
        Me.cbFullScreen.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(13, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 18)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Input Source:"
        '
        'llCancel
        '
        Me.llCancel.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llCancel.BackColor = System.Drawing.Color.Black
        Me.llCancel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llCancel.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llCancel.ForeColor = System.Drawing.Color.White
        Me.llCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llCancel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llCancel.LinkColor = System.Drawing.Color.White
        Me.llCancel.Location = New System.Drawing.Point(450, 452)
        Me.llCancel.Name = "llCancel"
        Me.llCancel.Size = New System.Drawing.Size(71, 24)
        Me.llCancel.TabIndex = 14
        Me.llCancel.TabStop = True
        Me.llCancel.Text = "Cancel"
        Me.llCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llCancel.VisitedLinkColor = System.Drawing.Color.White
        '
        'llOK
        '
        Me.llOK.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llOK.BackColor = System.Drawing.Color.Black
        Me.llOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llOK.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llOK.ForeColor = System.Drawing.Color.White
        Me.llOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llOK.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llOK.LinkColor = System.Drawing.Color.White
        Me.llOK.Location = New System.Drawing.Point(373, 452)
        Me.llOK.Name = "llOK"
        Me.llOK.Size = New System.Drawing.Size(71, 24)
        Me.llOK.TabIndex = 13
        Me.llOK.TabStop = True
        Me.llOK.Text = "OK"
        Me.llOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llOK.VisitedLinkColor = System.Drawing.Color.White
        '
        'cmbInputSource
        '
        Me.cmbInputSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbInputSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInputSource.FormattingEnabled = True
        Me.cmbInputSource.Location = New System.Drawing.Point(185, 77)
        Me.cmbInputSource.Name = "cmbInputSource"
        Me.cmbInputSource.Size = New System.Drawing.Size(337, 26)
        Me.cmbInputSource.Sorted = True
        Me.cmbInputSource.TabIndex = 6
        Me.cmbInputSource.Tag = "Input Source"
        Me.ToolTip1.SetToolTip(Me.cmbInputSource, "Video Input Source")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(13, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 18)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Graph File Path:"
        '
        'tbGraphFilePath
        '
        Me.tbGraphFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGraphFilePath.Location = New System.Drawing.Point(186, 111)
        Me.tbGraphFilePath.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbGraphFilePath.MaxLength = 250
        Me.tbGraphFilePath.Name = "tbGraphFilePath"
        Me.tbGraphFilePath.Size = New System.Drawing.Size(335, 26)
        Me.tbGraphFilePath.TabIndex = 8
        Me.tbGraphFilePath.Tag = "Graph File Path"
        Me.ToolTip1.SetToolTip(Me.tbGraphFilePath, "When using a capture device as the Input Source, specify the file name for a Dir" & _
        "ectShow graph")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(13, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(147, 18)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Time Before Ball Snap:"
        '
        'tbPlayByPlayBuffer
        '
        Me.tbPlayByPlayBuffer.Location = New System.Drawing.Point(186, 145)
        Me.tbPlayByPlayBuffer.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbPlayByPlayBuffer.MaxLength = 3
        Me.tbPlayByPlayBuffer.Name = "tbPlayByPlayBuffer"
        Me.tbPlayByPlayBuffer.Size = New System.Drawing.Size(53, 26)
        Me.tbPlayByPlayBuffer.TabIndex = 9
        Me.tbPlayByPlayBuffer.Tag = "Time Before Ball Snap"
        Me.ToolTip1.SetToolTip(Me.tbPlayByPlayBuffer, "The time (in seconds) to jump before the ball snap")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(245, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 18)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "(seconds)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(275, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 18)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "(MB)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(13, 216)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(157, 18)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Disk Cleanup Threshold:"
        '
        'tbDiskCleanupThreshold
        '
        Me.tbDiskCleanupThreshold.Location = New System.Drawing.Point(186, 211)
        Me.tbDiskCleanupThreshold.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbDiskCleanupThreshold.MaxLength = 6
        Me.tbDiskCleanupThreshold.Name = "tbDiskCleanupThreshold"
        Me.tbDiskCleanupThreshold.Size = New System.Drawing.Size(83, 26)
        Me.tbDiskCleanupThreshold.TabIndex = 10
        Me.tbDiskCleanupThreshold.Tag = "Disk Cleanup Threshold"
        Me.ToolTip1.SetToolTip(Me.tbDiskCleanupThreshold, "When available disk space drops below this number, automatic cleanup of oldest fi" & _
        "le occurs")
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.LightGray
        Me.lblVersion.Location = New System.Drawing.Point(13, 415)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 18
        Me.lblVersion.Text = "Version"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 50
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipTitle = "Settings"
        '
        'tbRecordingStopThreshold
        '
        Me.tbRecordingStopThreshold.Location = New System.Drawing.Point(186, 247)
        Me.tbRecordingStopThreshold.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbRecordingStopThreshold.MaxLength = 6
        Me.tbRecordingStopThreshold.Name = "tbRecordingStopThreshold"
        Me.tbRecordingStopThreshold.Size = New System.Drawing.Size(83, 26)
        Me.tbRecordingStopThreshold.TabIndex = 11
        Me.tbRecordingStopThreshold.Tag = "Recording Stop Threshold"
        Me.ToolTip1.SetToolTip(Me.tbRecordingStopThreshold, "When available disk space drops below this number, the recording automatically s" & _
        "tops so the disk does not fill completely")
        '
        'txtNotLiveSeconds
        '
        Me.txtNotLiveSeconds.Location = New System.Drawing.Point(186, 283)
        Me.txtNotLiveSeconds.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtNotLiveSeconds.MaxLength = 3
        Me.txtNotLiveSeconds.Name = "txtNotLiveSeconds"
        Me.txtNotLiveSeconds.Size = New System.Drawing.Size(53, 26)
        Me.txtNotLiveSeconds.TabIndex = 22
        Me.txtNotLiveSeconds.Tag = "Not Live Seconds"
        Me.ToolTip1.SetToolTip(Me.txtNotLiveSeconds, "The time (in seconds) that playback will be condsidered ""Not Live""")
        '
        'cboFullScreenMonitor
        '
        Me.cboFullScreenMonitor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFullScreenMonitor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFullScreenMonitor.FormattingEnabled = True
        Me.cboFullScreenMonitor.Location = New System.Drawing.Point(185, 317)
        Me.cboFullScreenMonitor.Name = "cboFullScreenMonitor"
        Me.cboFullScreenMonitor.Size = New System.Drawing.Size(54, 26)
        Me.cboFullScreenMonitor.Sorted = True
        Me.cboFullScreenMonitor.TabIndex = 26
        Me.cboFullScreenMonitor.Tag = "Input Source"
        Me.ToolTip1.SetToolTip(Me.cboFullScreenMonitor, "Video Input Source")
        '
        'cmbAudioEnabled
        '
        Me.cmbAudioEnabled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAudioEnabled.FormattingEnabled = True
        Me.cmbAudioEnabled.Items.AddRange(New Object() {"Off", "On"})
        Me.cmbAudioEnabled.Location = New System.Drawing.Point(461, 145)
        Me.cmbAudioEnabled.Name = "cmbAudioEnabled"
        Me.cmbAudioEnabled.Size = New System.Drawing.Size(61, 26)
        Me.cmbAudioEnabled.Sorted = True
        Me.cmbAudioEnabled.TabIndex = 46
        Me.cmbAudioEnabled.Tag = "Load Line Feed on Mark"
        Me.ToolTip1.SetToolTip(Me.cmbAudioEnabled, "Turn on to pause whenever an angle is selected")
        '
        'txtSpeedJumpingSeconds
        '
        Me.txtSpeedJumpingSeconds.Location = New System.Drawing.Point(186, 177)
        Me.txtSpeedJumpingSeconds.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSpeedJumpingSeconds.MaxLength = 3
        Me.txtSpeedJumpingSeconds.Name = "txtSpeedJumpingSeconds"
        Me.txtSpeedJumpingSeconds.Size = New System.Drawing.Size(53, 26)
        Me.txtSpeedJumpingSeconds.TabIndex = 49
        Me.txtSpeedJumpingSeconds.Tag = "Video Jump Interval"
        Me.ToolTip1.SetToolTip(Me.txtSpeedJumpingSeconds, "The time (in seconds) to jump forward or back when using the Xbox triggers or Alt" & _
        "+Right and Alt+Left on the keyboard")
        '
        'cbLoggingEnabled
        '
        Me.cbLoggingEnabled.AutoSize = True
        Me.cbLoggingEnabled.ForeColor = System.Drawing.Color.White
        Me.cbLoggingEnabled.Location = New System.Drawing.Point(186, 378)
        Me.cbLoggingEnabled.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbLoggingEnabled.Name = "cbLoggingEnabled"
        Me.cbLoggingEnabled.Size = New System.Drawing.Size(119, 22)
        Me.cbLoggingEnabled.TabIndex = 51
        Me.cbLoggingEnabled.Tag = "Enable Logging"
        Me.cbLoggingEnabled.Text = "Enable Logging"
        Me.ToolTip1.SetToolTip(Me.cbLoggingEnabled, "Select to start the application in Fullscreen mode")
        Me.cbLoggingEnabled.UseVisualStyleBackColor = True
        '
        'txtLiveOffset
        '
        Me.txtLiveOffset.Location = New System.Drawing.Point(461, 247)
        Me.txtLiveOffset.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtLiveOffset.MaxLength = 3
        Me.txtLiveOffset.Name = "txtLiveOffset"
        Me.txtLiveOffset.Size = New System.Drawing.Size(61, 26)
        Me.txtLiveOffset.TabIndex = 57
        Me.txtLiveOffset.Tag = "Not Live Seconds"
        Me.ToolTip1.SetToolTip(Me.txtLiveOffset, "The time (in seconds) that playback will be condsidered ""Not Live""")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(13, 252)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(170, 18)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Recording Stop Threshold:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(275, 256)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 18)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "(MB)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(245, 291)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 18)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "(seconds)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(13, 286)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(117, 18)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Not Live Seconds:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(13, 320)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(133, 18)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Full Screen Monitor:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(345, 149)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(102, 18)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "Audio Enabled:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(345, 180)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 18)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Xbox Req Focus:"
        '
        'cmbXboxFocusRequired
        '
        Me.cmbXboxFocusRequired.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXboxFocusRequired.FormattingEnabled = True
        Me.cmbXboxFocusRequired.Items.AddRange(New Object() {"Off", "On"})
        Me.cmbXboxFocusRequired.Location = New System.Drawing.Point(461, 177)
        Me.cmbXboxFocusRequired.Name = "cmbXboxFocusRequired"
        Me.cmbXboxFocusRequired.Size = New System.Drawing.Size(61, 26)
        Me.cmbXboxFocusRequired.Sorted = True
        Me.cmbXboxFocusRequired.TabIndex = 46
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(13, 180)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 18)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "Video Jump Interval:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(245, 185)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 18)
        Me.Label16.TabIndex = 50
        Me.Label16.Text = "(seconds)"
        '
        'lblPlayerFocusRequired
        '
        Me.lblPlayerFocusRequired.AutoSize = True
        Me.lblPlayerFocusRequired.ForeColor = System.Drawing.Color.White
        Me.lblPlayerFocusRequired.Location = New System.Drawing.Point(345, 214)
        Me.lblPlayerFocusRequired.Name = "lblPlayerFocusRequired"
        Me.lblPlayerFocusRequired.Size = New System.Drawing.Size(116, 18)
        Me.lblPlayerFocusRequired.TabIndex = 52
        Me.lblPlayerFocusRequired.Text = "Player Req Focus:"
        '
        'cmbPlayerFocusRequired
        '
        Me.cmbPlayerFocusRequired.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlayerFocusRequired.FormattingEnabled = True
        Me.cmbPlayerFocusRequired.Items.AddRange(New Object() {"Off", "On"})
        Me.cmbPlayerFocusRequired.Location = New System.Drawing.Point(461, 210)
        Me.cmbPlayerFocusRequired.Name = "cmbPlayerFocusRequired"
        Me.cmbPlayerFocusRequired.Size = New System.Drawing.Size(61, 26)
        Me.cmbPlayerFocusRequired.Sorted = True
        Me.cmbPlayerFocusRequired.TabIndex = 53
        '
        'lblMediaPlayerVersion
        '
        Me.lblMediaPlayerVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMediaPlayerVersion.AutoSize = True
        Me.lblMediaPlayerVersion.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaPlayerVersion.ForeColor = System.Drawing.Color.LightGray
        Me.lblMediaPlayerVersion.Location = New System.Drawing.Point(13, 432)
        Me.lblMediaPlayerVersion.Name = "lblMediaPlayerVersion"
        Me.lblMediaPlayerVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblMediaPlayerVersion.TabIndex = 54
        Me.lblMediaPlayerVersion.Text = "Version"
        '
        'lblStreamRecorderVersion
        '
        Me.lblStreamRecorderVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStreamRecorderVersion.AutoSize = True
        Me.lblStreamRecorderVersion.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStreamRecorderVersion.ForeColor = System.Drawing.Color.LightGray
        Me.lblStreamRecorderVersion.Location = New System.Drawing.Point(13, 449)
        Me.lblStreamRecorderVersion.Name = "lblStreamRecorderVersion"
        Me.lblStreamRecorderVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblStreamRecorderVersion.TabIndex = 55
        Me.lblStreamRecorderVersion.Text = "Version"
        '
        'lblStreamRecorderExeVersion
        '
        Me.lblStreamRecorderExeVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStreamRecorderExeVersion.AutoSize = True
        Me.lblStreamRecorderExeVersion.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStreamRecorderExeVersion.ForeColor = System.Drawing.Color.LightGray
        Me.lblStreamRecorderExeVersion.Location = New System.Drawing.Point(13, 466)
        Me.lblStreamRecorderExeVersion.Name = "lblStreamRecorderExeVersion"
        Me.lblStreamRecorderExeVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblStreamRecorderExeVersion.TabIndex = 56
        Me.lblStreamRecorderExeVersion.Text = "Version"
        '
        'lblLiveOffset
        '
        Me.lblLiveOffset.AutoSize = True
        Me.lblLiveOffset.ForeColor = System.Drawing.Color.White
        Me.lblLiveOffset.Location = New System.Drawing.Point(345, 250)
        Me.lblLiveOffset.Name = "lblLiveOffset"
        Me.lblLiveOffset.Size = New System.Drawing.Size(109, 18)
        Me.lblLiveOffset.TabIndex = 58
        Me.lblLiveOffset.Text = "Live offset (sec):"
        '
        'Preferences
        '
        Me.AcceptButton = Me.llOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.CancelButton = Me.llCancel
        Me.ClientSize = New System.Drawing.Size(532, 485)
        Me.Controls.Add(Me.lblLiveOffset)
        Me.Controls.Add(Me.txtLiveOffset)
        Me.Controls.Add(Me.lblStreamRecorderExeVersion)
        Me.Controls.Add(Me.lblStreamRecorderVersion)
        Me.Controls.Add(Me.lblMediaPlayerVersion)
        Me.Controls.Add(Me.cmbPlayerFocusRequired)
        Me.Controls.Add(Me.lblPlayerFocusRequired)
        Me.Controls.Add(Me.cbLoggingEnabled)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtSpeedJumpingSeconds)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmbAudioEnabled)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cboFullScreenMonitor)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtNotLiveSeconds)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.tbRecordingStopThreshold)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tbDiskCleanupThreshold)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tbPlayByPlayBuffer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbGraphFilePath)
        Me.Controls.Add(Me.cmbInputSource)
        Me.Controls.Add(Me.llCancel)
        Me.Controls.Add(Me.llOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbFullScreen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbMediaPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbGSISPath)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cmbXboxFocusRequired)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Preferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbGSISPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbMediaPath As System.Windows.Forms.TextBox
    Friend WithEvents cbFullScreen As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents llCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents llOK As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbInputSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbGraphFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbPlayByPlayBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbDiskCleanupThreshold As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbRecordingStopThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtNotLiveSeconds As System.Windows.Forms.TextBox
    Friend WithEvents cboFullScreenMonitor As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbAudioEnabled As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmbXboxFocusRequired As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSpeedJumpingSeconds As System.Windows.Forms.TextBox
    Friend WithEvents cbLoggingEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblPlayerFocusRequired As System.Windows.Forms.Label
    Friend WithEvents cmbPlayerFocusRequired As System.Windows.Forms.ComboBox
    Friend WithEvents lblMediaPlayerVersion As System.Windows.Forms.Label
    Friend WithEvents lblStreamRecorderVersion As Label
    Friend WithEvents lblStreamRecorderExeVersion As Label
    Friend WithEvents lblLiveOffset As Label
    Friend WithEvents txtLiveOffset As TextBox
End Class
