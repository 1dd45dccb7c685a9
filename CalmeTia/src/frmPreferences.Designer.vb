<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New CalmeTia.SYRITRATabControl()
        Me.tabPlaylists = New System.Windows.Forms.TabPage()
        Me.chkIncludeChunks = New System.Windows.Forms.CheckBox()
        Me.radAllVideoClips = New System.Windows.Forms.RadioButton()
        Me.chkPromptForComments = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.radAllSelectedVideoClips = New System.Windows.Forms.RadioButton()
        Me.radCurVideoClip = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabVideo = New System.Windows.Forms.TabPage()
        Me.NflGroupBox4 = New CalmeTia.NFLGroupBox()
        Me.chkShowEndzone2Chunks = New System.Windows.Forms.CheckBox()
        Me.chkShowAll29Chunks = New System.Windows.Forms.CheckBox()
        Me.chkShowTVBroadcastChunks = New System.Windows.Forms.CheckBox()
        Me.chkShowEndzoneChunks = New System.Windows.Forms.CheckBox()
        Me.chkShowSidelineChunks = New System.Windows.Forms.CheckBox()
        Me.chkShowScoreboardChunks = New System.Windows.Forms.CheckBox()
        Me.txtSpeedJumpingSeconds = New CalmeTia.SYRITRATextBox()
        Me.NflGroupBox3 = New CalmeTia.NFLGroupBox()
        Me.chkShowEndzone2 = New System.Windows.Forms.CheckBox()
        Me.chkShowAll29 = New System.Windows.Forms.CheckBox()
        Me.chkShowTVBroadcast = New System.Windows.Forms.CheckBox()
        Me.chkShowEndzone = New System.Windows.Forms.CheckBox()
        Me.chkShowSideline = New System.Windows.Forms.CheckBox()
        Me.chkShowScoreboard = New System.Windows.Forms.CheckBox()
        Me.NflGroupBox2 = New CalmeTia.NFLGroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbSpeedRev = New CalmeTia.NFLComboBox()
        Me.cmbSpeedFF = New CalmeTia.NFLComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBallsnapSeconds = New CalmeTia.SYRITRATextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tabSearch = New System.Windows.Forms.TabPage()
        Me.NflGroupBox5 = New CalmeTia.NFLGroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtCloudAPIServiceURL = New CalmeTia.SYRITRATextBox()
        Me.tabUserInterface = New System.Windows.Forms.TabPage()
        Me.NflGroupBox1 = New CalmeTia.NFLGroupBox()
        Me.chkUIAltColors = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New CalmeTia.NFLGroupBox()
        Me.radTabletOff = New System.Windows.Forms.RadioButton()
        Me.radTabletLeft = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.radTabletRight = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboTabletMode = New CalmeTia.NFLComboBox()
        Me.tabMessaging = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtHttpListenerPort = New CalmeTia.SYRITRATextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tabCloud = New System.Windows.Forms.TabPage()
        Me.grpCloudVideo = New CalmeTia.NFLGroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.panelCLoudVideoQuality = New System.Windows.Forms.Panel()
        Me.radCloudVideoLow = New System.Windows.Forms.RadioButton()
        Me.radCloudVideoNative = New System.Windows.Forms.RadioButton()
        Me.radCloudVideoMedium = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.radCloudVideoEnable = New System.Windows.Forms.RadioButton()
        Me.radCloudVideoDisable = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtCloudVideoDownloadPath = New CalmeTia.SYRITRATextBox()
        Me.grpCloudPlaylists = New CalmeTia.NFLGroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.radCloudEnable = New System.Windows.Forms.RadioButton()
        Me.radCloudDisable = New System.Windows.Forms.RadioButton()
        Me.txtCloudServiceURL = New CalmeTia.SYRITRATextBox()
        Me.lblSeasonUrl = New System.Windows.Forms.Label()
        Me.txtCloudApiSeasonUrl = New CalmeTia.SYRITRATextBox()
        Me.TabControl1.SuspendLayout()
        Me.tabPlaylists.SuspendLayout()
        Me.tabVideo.SuspendLayout()
        Me.NflGroupBox4.SuspendLayout()
        Me.NflGroupBox3.SuspendLayout()
        Me.NflGroupBox2.SuspendLayout()
        Me.tabSearch.SuspendLayout()
        Me.NflGroupBox5.SuspendLayout()
        Me.tabUserInterface.SuspendLayout()
        Me.NflGroupBox1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabMessaging.SuspendLayout()
        Me.tabCloud.SuspendLayout()
        Me.grpCloudVideo.SuspendLayout()
        Me.panelCLoudVideoQuality.SuspendLayout()
        Me.grpCloudPlaylists.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.DimGray
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(227, 241)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.DimGray
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(322, 241)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.TabControl1.Controls.Add(Me.tabPlaylists)
        Me.TabControl1.Controls.Add(Me.tabVideo)
        Me.TabControl1.Controls.Add(Me.tabSearch)
        Me.TabControl1.Controls.Add(Me.tabUserInterface)
        Me.TabControl1.Controls.Add(Me.tabMessaging)
        Me.TabControl1.Controls.Add(Me.tabCloud)
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.HeaderAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.TabControl1.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.TabControl1.HeaderBorderColor = System.Drawing.Color.DarkGray
        Me.TabControl1.HeaderFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.HeaderForeColor = System.Drawing.Color.White
        Me.TabControl1.HeaderHeight = 0
        Me.TabControl1.HeaderPadding = New System.Windows.Forms.Padding(0, 6, 0, 6)
        Me.TabControl1.HeaderSelectedBackColor = System.Drawing.Color.Gray
        Me.TabControl1.HeaderSelectedForeColor = System.Drawing.Color.White
        Me.TabControl1.HeaderWidth = 20
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 20)
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 1)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(395, 234)
        Me.TabControl1.TabIndex = 0
        '
        'tabPlaylists
        '
        Me.tabPlaylists.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabPlaylists.Controls.Add(Me.chkIncludeChunks)
        Me.tabPlaylists.Controls.Add(Me.radAllVideoClips)
        Me.tabPlaylists.Controls.Add(Me.chkPromptForComments)
        Me.tabPlaylists.Controls.Add(Me.Label2)
        Me.tabPlaylists.Controls.Add(Me.radAllSelectedVideoClips)
        Me.tabPlaylists.Controls.Add(Me.radCurVideoClip)
        Me.tabPlaylists.Controls.Add(Me.Label1)
        Me.tabPlaylists.Location = New System.Drawing.Point(4, 24)
        Me.tabPlaylists.Name = "tabPlaylists"
        Me.tabPlaylists.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPlaylists.Size = New System.Drawing.Size(387, 206)
        Me.tabPlaylists.TabIndex = 0
        Me.tabPlaylists.Text = "Playlists"
        '
        'chkIncludeChunks
        '
        Me.chkIncludeChunks.AutoSize = True
        Me.chkIncludeChunks.Checked = True
        Me.chkIncludeChunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeChunks.ForeColor = System.Drawing.Color.White
        Me.chkIncludeChunks.Location = New System.Drawing.Point(9, 118)
        Me.chkIncludeChunks.Name = "chkIncludeChunks"
        Me.chkIncludeChunks.Size = New System.Drawing.Size(196, 17)
        Me.chkIncludeChunks.TabIndex = 6
        Me.chkIncludeChunks.Text = "Include video clips in-between plays"
        Me.chkIncludeChunks.UseVisualStyleBackColor = True
        '
        'radAllVideoClips
        '
        Me.radAllVideoClips.AutoSize = True
        Me.radAllVideoClips.Checked = True
        Me.radAllVideoClips.ForeColor = System.Drawing.Color.White
        Me.radAllVideoClips.Location = New System.Drawing.Point(9, 90)
        Me.radAllVideoClips.Name = "radAllVideoClips"
        Me.radAllVideoClips.Size = New System.Drawing.Size(132, 17)
        Me.radAllVideoClips.TabIndex = 5
        Me.radAllVideoClips.TabStop = True
        Me.radAllVideoClips.Text = "All video clips of a play"
        Me.radAllVideoClips.UseVisualStyleBackColor = True
        '
        'chkPromptForComments
        '
        Me.chkPromptForComments.AutoSize = True
        Me.chkPromptForComments.Checked = True
        Me.chkPromptForComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPromptForComments.ForeColor = System.Drawing.Color.White
        Me.chkPromptForComments.Location = New System.Drawing.Point(9, 148)
        Me.chkPromptForComments.Name = "chkPromptForComments"
        Me.chkPromptForComments.Size = New System.Drawing.Size(187, 17)
        Me.chkPromptForComments.TabIndex = 4
        Me.chkPromptForComments.Text = "Prompt for comments after tagging"
        Me.chkPromptForComments.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(6, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(355, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Add the following video clips to ""My Clipboard"" playlist when tagging plays"
        '
        'radAllSelectedVideoClips
        '
        Me.radAllSelectedVideoClips.AutoSize = True
        Me.radAllSelectedVideoClips.ForeColor = System.Drawing.Color.White
        Me.radAllSelectedVideoClips.Location = New System.Drawing.Point(9, 67)
        Me.radAllSelectedVideoClips.Name = "radAllSelectedVideoClips"
        Me.radAllSelectedVideoClips.Size = New System.Drawing.Size(175, 17)
        Me.radAllSelectedVideoClips.TabIndex = 2
        Me.radAllSelectedVideoClips.Text = "All selected video clips of a play"
        Me.radAllSelectedVideoClips.UseVisualStyleBackColor = True
        '
        'radCurVideoClip
        '
        Me.radCurVideoClip.AutoSize = True
        Me.radCurVideoClip.ForeColor = System.Drawing.Color.White
        Me.radCurVideoClip.Location = New System.Drawing.Point(9, 46)
        Me.radCurVideoClip.Name = "radCurVideoClip"
        Me.radCurVideoClip.Size = New System.Drawing.Size(167, 17)
        Me.radCurVideoClip.TabIndex = 1
        Me.radCurVideoClip.Text = "Only the video clip I'm viewing"
        Me.radCurVideoClip.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Play Tagging"
        '
        'tabVideo
        '
        Me.tabVideo.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabVideo.Controls.Add(Me.NflGroupBox4)
        Me.tabVideo.Controls.Add(Me.txtSpeedJumpingSeconds)
        Me.tabVideo.Controls.Add(Me.NflGroupBox3)
        Me.tabVideo.Controls.Add(Me.NflGroupBox2)
        Me.tabVideo.Controls.Add(Me.Label4)
        Me.tabVideo.Controls.Add(Me.txtBallsnapSeconds)
        Me.tabVideo.Controls.Add(Me.Label5)
        Me.tabVideo.Location = New System.Drawing.Point(4, 24)
        Me.tabVideo.Name = "tabVideo"
        Me.tabVideo.Size = New System.Drawing.Size(387, 206)
        Me.tabVideo.TabIndex = 2
        Me.tabVideo.Text = "Video"
        '
        'NflGroupBox4
        '
        Me.NflGroupBox4.Controls.Add(Me.chkShowEndzone2Chunks)
        Me.NflGroupBox4.Controls.Add(Me.chkShowAll29Chunks)
        Me.NflGroupBox4.Controls.Add(Me.chkShowTVBroadcastChunks)
        Me.NflGroupBox4.Controls.Add(Me.chkShowEndzoneChunks)
        Me.NflGroupBox4.Controls.Add(Me.chkShowSidelineChunks)
        Me.NflGroupBox4.Controls.Add(Me.chkShowScoreboardChunks)
        Me.NflGroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.NflGroupBox4.ForeColor = System.Drawing.Color.White
        Me.NflGroupBox4.Location = New System.Drawing.Point(5, 110)
        Me.NflGroupBox4.Name = "NflGroupBox4"
        Me.NflGroupBox4.Size = New System.Drawing.Size(378, 44)
        Me.NflGroupBox4.TabIndex = 19
        Me.NflGroupBox4.TabStop = False
        Me.NflGroupBox4.Text = "Show in-between chunks   "
        '
        'chkShowEndzone2Chunks
        '
        Me.chkShowEndzone2Chunks.AutoSize = True
        Me.chkShowEndzone2Chunks.Checked = True
        Me.chkShowEndzone2Chunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowEndzone2Chunks.ForeColor = System.Drawing.Color.White
        Me.chkShowEndzone2Chunks.Location = New System.Drawing.Point(156, 19)
        Me.chkShowEndzone2Chunks.Name = "chkShowEndzone2Chunks"
        Me.chkShowEndzone2Chunks.Size = New System.Drawing.Size(46, 17)
        Me.chkShowEndzone2Chunks.TabIndex = 19
        Me.chkShowEndzone2Chunks.Text = "EZ2"
        Me.chkShowEndzone2Chunks.UseVisualStyleBackColor = True
        '
        'chkShowAll29Chunks
        '
        Me.chkShowAll29Chunks.AutoSize = True
        Me.chkShowAll29Chunks.Checked = True
        Me.chkShowAll29Chunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll29Chunks.ForeColor = System.Drawing.Color.White
        Me.chkShowAll29Chunks.Location = New System.Drawing.Point(258, 19)
        Me.chkShowAll29Chunks.Name = "chkShowAll29Chunks"
        Me.chkShowAll29Chunks.Size = New System.Drawing.Size(49, 17)
        Me.chkShowAll29Chunks.TabIndex = 18
        Me.chkShowAll29Chunks.Text = "All29"
        Me.chkShowAll29Chunks.UseVisualStyleBackColor = True
        '
        'chkShowTVBroadcastChunks
        '
        Me.chkShowTVBroadcastChunks.AutoSize = True
        Me.chkShowTVBroadcastChunks.Checked = True
        Me.chkShowTVBroadcastChunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowTVBroadcastChunks.ForeColor = System.Drawing.Color.White
        Me.chkShowTVBroadcastChunks.Location = New System.Drawing.Point(210, 19)
        Me.chkShowTVBroadcastChunks.Name = "chkShowTVBroadcastChunks"
        Me.chkShowTVBroadcastChunks.Size = New System.Drawing.Size(40, 17)
        Me.chkShowTVBroadcastChunks.TabIndex = 17
        Me.chkShowTVBroadcastChunks.Text = "TV"
        Me.chkShowTVBroadcastChunks.UseVisualStyleBackColor = True
        '
        'chkShowEndzoneChunks
        '
        Me.chkShowEndzoneChunks.AutoSize = True
        Me.chkShowEndzoneChunks.Checked = True
        Me.chkShowEndzoneChunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowEndzoneChunks.ForeColor = System.Drawing.Color.White
        Me.chkShowEndzoneChunks.Location = New System.Drawing.Point(106, 19)
        Me.chkShowEndzoneChunks.Name = "chkShowEndzoneChunks"
        Me.chkShowEndzoneChunks.Size = New System.Drawing.Size(40, 17)
        Me.chkShowEndzoneChunks.TabIndex = 16
        Me.chkShowEndzoneChunks.Text = "EZ"
        Me.chkShowEndzoneChunks.UseVisualStyleBackColor = True
        '
        'chkShowSidelineChunks
        '
        Me.chkShowSidelineChunks.AutoSize = True
        Me.chkShowSidelineChunks.Checked = True
        Me.chkShowSidelineChunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowSidelineChunks.ForeColor = System.Drawing.Color.White
        Me.chkShowSidelineChunks.Location = New System.Drawing.Point(58, 19)
        Me.chkShowSidelineChunks.Name = "chkShowSidelineChunks"
        Me.chkShowSidelineChunks.Size = New System.Drawing.Size(39, 17)
        Me.chkShowSidelineChunks.TabIndex = 15
        Me.chkShowSidelineChunks.Text = "SL"
        Me.chkShowSidelineChunks.UseVisualStyleBackColor = True
        '
        'chkShowScoreboardChunks
        '
        Me.chkShowScoreboardChunks.AutoSize = True
        Me.chkShowScoreboardChunks.Checked = True
        Me.chkShowScoreboardChunks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowScoreboardChunks.ForeColor = System.Drawing.Color.White
        Me.chkShowScoreboardChunks.Location = New System.Drawing.Point(6, 19)
        Me.chkShowScoreboardChunks.Name = "chkShowScoreboardChunks"
        Me.chkShowScoreboardChunks.Size = New System.Drawing.Size(40, 17)
        Me.chkShowScoreboardChunks.TabIndex = 14
        Me.chkShowScoreboardChunks.Text = "SB"
        Me.chkShowScoreboardChunks.UseVisualStyleBackColor = True
        '
        'txtSpeedJumpingSeconds
        '
        Me.txtSpeedJumpingSeconds.BackColor = System.Drawing.Color.DimGray
        Me.txtSpeedJumpingSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSpeedJumpingSeconds.ForeColor = System.Drawing.Color.White
        Me.txtSpeedJumpingSeconds.Location = New System.Drawing.Point(245, 33)
        Me.txtSpeedJumpingSeconds.Name = "txtSpeedJumpingSeconds"
        Me.txtSpeedJumpingSeconds.Size = New System.Drawing.Size(43, 20)
        Me.txtSpeedJumpingSeconds.TabIndex = 6
        '
        'NflGroupBox3
        '
        Me.NflGroupBox3.Controls.Add(Me.chkShowEndzone2)
        Me.NflGroupBox3.Controls.Add(Me.chkShowAll29)
        Me.NflGroupBox3.Controls.Add(Me.chkShowTVBroadcast)
        Me.NflGroupBox3.Controls.Add(Me.chkShowEndzone)
        Me.NflGroupBox3.Controls.Add(Me.chkShowSideline)
        Me.NflGroupBox3.Controls.Add(Me.chkShowScoreboard)
        Me.NflGroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.NflGroupBox3.ForeColor = System.Drawing.Color.White
        Me.NflGroupBox3.Location = New System.Drawing.Point(5, 160)
        Me.NflGroupBox3.Name = "NflGroupBox3"
        Me.NflGroupBox3.Size = New System.Drawing.Size(378, 44)
        Me.NflGroupBox3.TabIndex = 14
        Me.NflGroupBox3.TabStop = False
        Me.NflGroupBox3.Text = "Angle Selections   "
        '
        'chkShowEndzone2
        '
        Me.chkShowEndzone2.AutoSize = True
        Me.chkShowEndzone2.Checked = True
        Me.chkShowEndzone2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowEndzone2.ForeColor = System.Drawing.Color.White
        Me.chkShowEndzone2.Location = New System.Drawing.Point(156, 19)
        Me.chkShowEndzone2.Name = "chkShowEndzone2"
        Me.chkShowEndzone2.Size = New System.Drawing.Size(46, 17)
        Me.chkShowEndzone2.TabIndex = 19
        Me.chkShowEndzone2.Text = "EZ2"
        Me.chkShowEndzone2.UseVisualStyleBackColor = True
        '
        'chkShowAll29
        '
        Me.chkShowAll29.AutoSize = True
        Me.chkShowAll29.Checked = True
        Me.chkShowAll29.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll29.ForeColor = System.Drawing.Color.White
        Me.chkShowAll29.Location = New System.Drawing.Point(258, 19)
        Me.chkShowAll29.Name = "chkShowAll29"
        Me.chkShowAll29.Size = New System.Drawing.Size(49, 17)
        Me.chkShowAll29.TabIndex = 18
        Me.chkShowAll29.Text = "All29"
        Me.chkShowAll29.UseVisualStyleBackColor = True
        '
        'chkShowTVBroadcast
        '
        Me.chkShowTVBroadcast.AutoSize = True
        Me.chkShowTVBroadcast.Checked = True
        Me.chkShowTVBroadcast.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowTVBroadcast.ForeColor = System.Drawing.Color.White
        Me.chkShowTVBroadcast.Location = New System.Drawing.Point(210, 19)
        Me.chkShowTVBroadcast.Name = "chkShowTVBroadcast"
        Me.chkShowTVBroadcast.Size = New System.Drawing.Size(40, 17)
        Me.chkShowTVBroadcast.TabIndex = 17
        Me.chkShowTVBroadcast.Text = "TV"
        Me.chkShowTVBroadcast.UseVisualStyleBackColor = True
        '
        'chkShowEndzone
        '
        Me.chkShowEndzone.AutoSize = True
        Me.chkShowEndzone.Checked = True
        Me.chkShowEndzone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowEndzone.ForeColor = System.Drawing.Color.White
        Me.chkShowEndzone.Location = New System.Drawing.Point(106, 19)
        Me.chkShowEndzone.Name = "chkShowEndzone"
        Me.chkShowEndzone.Size = New System.Drawing.Size(40, 17)
        Me.chkShowEndzone.TabIndex = 16
        Me.chkShowEndzone.Text = "EZ"
        Me.chkShowEndzone.UseVisualStyleBackColor = True
        '
        'chkShowSideline
        '
        Me.chkShowSideline.AutoSize = True
        Me.chkShowSideline.Checked = True
        Me.chkShowSideline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowSideline.ForeColor = System.Drawing.Color.White
        Me.chkShowSideline.Location = New System.Drawing.Point(58, 19)
        Me.chkShowSideline.Name = "chkShowSideline"
        Me.chkShowSideline.Size = New System.Drawing.Size(39, 17)
        Me.chkShowSideline.TabIndex = 15
        Me.chkShowSideline.Text = "SL"
        Me.chkShowSideline.UseVisualStyleBackColor = True
        '
        'chkShowScoreboard
        '
        Me.chkShowScoreboard.AutoSize = True
        Me.chkShowScoreboard.Checked = True
        Me.chkShowScoreboard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowScoreboard.ForeColor = System.Drawing.Color.White
        Me.chkShowScoreboard.Location = New System.Drawing.Point(6, 19)
        Me.chkShowScoreboard.Name = "chkShowScoreboard"
        Me.chkShowScoreboard.Size = New System.Drawing.Size(40, 17)
        Me.chkShowScoreboard.TabIndex = 14
        Me.chkShowScoreboard.Text = "SB"
        Me.chkShowScoreboard.UseVisualStyleBackColor = True
        '
        'NflGroupBox2
        '
        Me.NflGroupBox2.Controls.Add(Me.Label16)
        Me.NflGroupBox2.Controls.Add(Me.cmbSpeedRev)
        Me.NflGroupBox2.Controls.Add(Me.cmbSpeedFF)
        Me.NflGroupBox2.Controls.Add(Me.Label17)
        Me.NflGroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.NflGroupBox2.ForeColor = System.Drawing.Color.White
        Me.NflGroupBox2.Location = New System.Drawing.Point(6, 58)
        Me.NflGroupBox2.Name = "NflGroupBox2"
        Me.NflGroupBox2.Size = New System.Drawing.Size(166, 44)
        Me.NflGroupBox2.TabIndex = 13
        Me.NflGroupBox2.TabStop = False
        Me.NflGroupBox2.Text = "Playback Speed  "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(6, 21)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(22, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "FF:"
        '
        'cmbSpeedRev
        '
        Me.cmbSpeedRev.BackColor = System.Drawing.Color.DimGray
        Me.cmbSpeedRev.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbSpeedRev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeedRev.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbSpeedRev.FormattingEnabled = True
        Me.cmbSpeedRev.Items.AddRange(New Object() {"-2x", "-3x", "-4x", "-5x", "-6x", "-7x", "-8x"})
        Me.cmbSpeedRev.Location = New System.Drawing.Point(114, 17)
        Me.cmbSpeedRev.Name = "cmbSpeedRev"
        Me.cmbSpeedRev.Size = New System.Drawing.Size(43, 21)
        Me.cmbSpeedRev.TabIndex = 11
        '
        'cmbSpeedFF
        '
        Me.cmbSpeedFF.BackColor = System.Drawing.Color.DimGray
        Me.cmbSpeedFF.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbSpeedFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeedFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbSpeedFF.FormattingEnabled = True
        Me.cmbSpeedFF.Items.AddRange(New Object() {"2x", "3x", "4x", "5x", "6x", "7x", "8x"})
        Me.cmbSpeedFF.Location = New System.Drawing.Point(29, 17)
        Me.cmbSpeedFF.Name = "cmbSpeedFF"
        Me.cmbSpeedFF.Size = New System.Drawing.Size(43, 21)
        Me.cmbSpeedFF.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(83, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 13)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Rev:"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(4, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(225, 18)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Seconds video will jump forward or back:"
        '
        'txtBallsnapSeconds
        '
        Me.txtBallsnapSeconds.BackColor = System.Drawing.Color.DimGray
        Me.txtBallsnapSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBallsnapSeconds.ForeColor = System.Drawing.Color.White
        Me.txtBallsnapSeconds.Location = New System.Drawing.Point(245, 5)
        Me.txtBallsnapSeconds.Name = "txtBallsnapSeconds"
        Me.txtBallsnapSeconds.Size = New System.Drawing.Size(43, 20)
        Me.txtBallsnapSeconds.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(3, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(281, 19)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Seconds before ball snap to start playing video:"
        '
        'tabSearch
        '
        Me.tabSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabSearch.Controls.Add(Me.NflGroupBox5)
        Me.tabSearch.Location = New System.Drawing.Point(4, 24)
        Me.tabSearch.Name = "tabSearch"
        Me.tabSearch.Size = New System.Drawing.Size(387, 206)
        Me.tabSearch.TabIndex = 3
        Me.tabSearch.Text = "Data"
        '
        'NflGroupBox5
        '
        Me.NflGroupBox5.Controls.Add(Me.lblSeasonUrl)
        Me.NflGroupBox5.Controls.Add(Me.txtCloudApiSeasonUrl)
        Me.NflGroupBox5.Controls.Add(Me.Label20)
        Me.NflGroupBox5.Controls.Add(Me.txtCloudAPIServiceURL)
        Me.NflGroupBox5.ForeColor = System.Drawing.Color.White
        Me.NflGroupBox5.Location = New System.Drawing.Point(3, 6)
        Me.NflGroupBox5.Name = "NflGroupBox5"
        Me.NflGroupBox5.Size = New System.Drawing.Size(380, 74)
        Me.NflGroupBox5.TabIndex = 17
        Me.NflGroupBox5.TabStop = False
        Me.NflGroupBox5.Text = "Cloud Data API   "
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(4, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Service URL:"
        '
        'txtCloudAPIServiceURL
        '
        Me.txtCloudAPIServiceURL.BackColor = System.Drawing.Color.DimGray
        Me.txtCloudAPIServiceURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudAPIServiceURL.ForeColor = System.Drawing.Color.White
        Me.txtCloudAPIServiceURL.Location = New System.Drawing.Point(81, 15)
        Me.txtCloudAPIServiceURL.Multiline = True
        Me.txtCloudAPIServiceURL.Name = "txtCloudAPIServiceURL"
        Me.txtCloudAPIServiceURL.Size = New System.Drawing.Size(295, 18)
        Me.txtCloudAPIServiceURL.TabIndex = 15
        '
        'tabUserInterface
        '
        Me.tabUserInterface.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabUserInterface.Controls.Add(Me.NflGroupBox1)
        Me.tabUserInterface.Controls.Add(Me.GroupBox1)
        Me.tabUserInterface.Location = New System.Drawing.Point(4, 24)
        Me.tabUserInterface.Name = "tabUserInterface"
        Me.tabUserInterface.Size = New System.Drawing.Size(387, 206)
        Me.tabUserInterface.TabIndex = 4
        Me.tabUserInterface.Text = "User Interface"
        '
        'NflGroupBox1
        '
        Me.NflGroupBox1.Controls.Add(Me.chkUIAltColors)
        Me.NflGroupBox1.ForeColor = System.Drawing.Color.White
        Me.NflGroupBox1.Location = New System.Drawing.Point(8, 5)
        Me.NflGroupBox1.Name = "NflGroupBox1"
        Me.NflGroupBox1.Size = New System.Drawing.Size(298, 49)
        Me.NflGroupBox1.TabIndex = 10
        Me.NflGroupBox1.TabStop = False
        Me.NflGroupBox1.Text = "General  "
        '
        'chkUIAltColors
        '
        Me.chkUIAltColors.AutoSize = True
        Me.chkUIAltColors.Checked = True
        Me.chkUIAltColors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUIAltColors.ForeColor = System.Drawing.Color.White
        Me.chkUIAltColors.Location = New System.Drawing.Point(9, 19)
        Me.chkUIAltColors.Name = "chkUIAltColors"
        Me.chkUIAltColors.Size = New System.Drawing.Size(172, 17)
        Me.chkUIAltColors.TabIndex = 6
        Me.chkUIAltColors.Text = "Alternate colors of playlist items"
        Me.chkUIAltColors.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radTabletOff)
        Me.GroupBox1.Controls.Add(Me.radTabletLeft)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.radTabletRight)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cboTabletMode)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(8, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(298, 72)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tablet Mode  "
        Me.GroupBox1.Visible = False
        '
        'radTabletOff
        '
        Me.radTabletOff.AutoSize = True
        Me.radTabletOff.Location = New System.Drawing.Point(251, 46)
        Me.radTabletOff.Name = "radTabletOff"
        Me.radTabletOff.Size = New System.Drawing.Size(39, 17)
        Me.radTabletOff.TabIndex = 12
        Me.radTabletOff.Text = "Off"
        Me.radTabletOff.UseVisualStyleBackColor = True
        '
        'radTabletLeft
        '
        Me.radTabletLeft.AutoSize = True
        Me.radTabletLeft.Checked = True
        Me.radTabletLeft.Location = New System.Drawing.Point(144, 46)
        Me.radTabletLeft.Name = "radTabletLeft"
        Me.radTabletLeft.Size = New System.Drawing.Size(43, 17)
        Me.radTabletLeft.TabIndex = 9
        Me.radTabletLeft.TabStop = True
        Me.radTabletLeft.Text = "Left"
        Me.radTabletLeft.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(6, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(135, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Tablet Controller Position:"
        '
        'radTabletRight
        '
        Me.radTabletRight.AutoSize = True
        Me.radTabletRight.Location = New System.Drawing.Point(195, 46)
        Me.radTabletRight.Name = "radTabletRight"
        Me.radTabletRight.Size = New System.Drawing.Size(50, 17)
        Me.radTabletRight.TabIndex = 10
        Me.radTabletRight.Text = "Right"
        Me.radTabletRight.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Startup:"
        '
        'cboTabletMode
        '
        Me.cboTabletMode.BackColor = System.Drawing.Color.DimGray
        Me.cboTabletMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboTabletMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabletMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTabletMode.FormattingEnabled = True
        Me.cboTabletMode.Items.AddRange(New Object() {"Auto Select", "Always Regular Mode", "Always Tablet Mode"})
        Me.cboTabletMode.Location = New System.Drawing.Point(52, 19)
        Me.cboTabletMode.Name = "cboTabletMode"
        Me.cboTabletMode.Size = New System.Drawing.Size(135, 21)
        Me.cboTabletMode.TabIndex = 7
        '
        'tabMessaging
        '
        Me.tabMessaging.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabMessaging.Controls.Add(Me.Label13)
        Me.tabMessaging.Controls.Add(Me.txtHttpListenerPort)
        Me.tabMessaging.Controls.Add(Me.Label12)
        Me.tabMessaging.Location = New System.Drawing.Point(4, 24)
        Me.tabMessaging.Name = "tabMessaging"
        Me.tabMessaging.Size = New System.Drawing.Size(387, 206)
        Me.tabMessaging.TabIndex = 1
        Me.tabMessaging.Text = "Messaging"
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(5, 35)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(379, 33)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Changing this setting requires elevated privileges. Right click on CalmeTia and" & _
    " select ""Run as administrator"" before changing this value."
        '
        'txtHttpListenerPort
        '
        Me.txtHttpListenerPort.BackColor = System.Drawing.Color.DimGray
        Me.txtHttpListenerPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHttpListenerPort.ForeColor = System.Drawing.Color.White
        Me.txtHttpListenerPort.Location = New System.Drawing.Point(109, 6)
        Me.txtHttpListenerPort.Name = "txtHttpListenerPort"
        Me.txtHttpListenerPort.Size = New System.Drawing.Size(61, 20)
        Me.txtHttpListenerPort.TabIndex = 8
        Me.txtHttpListenerPort.Text = "8345"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(4, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(101, 13)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "HTTP Listener Port:"
        '
        'tabCloud
        '
        Me.tabCloud.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabCloud.Controls.Add(Me.grpCloudVideo)
        Me.tabCloud.Controls.Add(Me.grpCloudPlaylists)
        Me.tabCloud.Location = New System.Drawing.Point(4, 24)
        Me.tabCloud.Name = "tabCloud"
        Me.tabCloud.Size = New System.Drawing.Size(387, 206)
        Me.tabCloud.TabIndex = 5
        Me.tabCloud.Text = "Cloud"
        '
        'grpCloudVideo
        '
        Me.grpCloudVideo.Controls.Add(Me.Label7)
        Me.grpCloudVideo.Controls.Add(Me.panelCLoudVideoQuality)
        Me.grpCloudVideo.Controls.Add(Me.Label18)
        Me.grpCloudVideo.Controls.Add(Me.radCloudVideoEnable)
        Me.grpCloudVideo.Controls.Add(Me.radCloudVideoDisable)
        Me.grpCloudVideo.Controls.Add(Me.Label19)
        Me.grpCloudVideo.Controls.Add(Me.txtCloudVideoDownloadPath)
        Me.grpCloudVideo.ForeColor = System.Drawing.Color.White
        Me.grpCloudVideo.Location = New System.Drawing.Point(6, 94)
        Me.grpCloudVideo.Name = "grpCloudVideo"
        Me.grpCloudVideo.Size = New System.Drawing.Size(380, 109)
        Me.grpCloudVideo.TabIndex = 10
        Me.grpCloudVideo.TabStop = False
        Me.grpCloudVideo.Text = "Cloud Video     "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(4, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Video Quality:"
        '
        'panelCLoudVideoQuality
        '
        Me.panelCLoudVideoQuality.Controls.Add(Me.radCloudVideoLow)
        Me.panelCLoudVideoQuality.Controls.Add(Me.radCloudVideoNative)
        Me.panelCLoudVideoQuality.Controls.Add(Me.radCloudVideoMedium)
        Me.panelCLoudVideoQuality.Location = New System.Drawing.Point(89, 61)
        Me.panelCLoudVideoQuality.Name = "panelCLoudVideoQuality"
        Me.panelCLoudVideoQuality.Size = New System.Drawing.Size(278, 27)
        Me.panelCLoudVideoQuality.TabIndex = 16
        '
        'radCloudVideoLow
        '
        Me.radCloudVideoLow.AutoSize = True
        Me.radCloudVideoLow.Checked = True
        Me.radCloudVideoLow.ForeColor = System.Drawing.Color.White
        Me.radCloudVideoLow.Location = New System.Drawing.Point(184, 4)
        Me.radCloudVideoLow.Name = "radCloudVideoLow"
        Me.radCloudVideoLow.Size = New System.Drawing.Size(89, 17)
        Me.radCloudVideoLow.TabIndex = 19
        Me.radCloudVideoLow.TabStop = True
        Me.radCloudVideoLow.Text = "Low (2.5Mbit)"
        Me.radCloudVideoLow.UseVisualStyleBackColor = True
        '
        'radCloudVideoNative
        '
        Me.radCloudVideoNative.AutoSize = True
        Me.radCloudVideoNative.Checked = True
        Me.radCloudVideoNative.ForeColor = System.Drawing.Color.White
        Me.radCloudVideoNative.Location = New System.Drawing.Point(1, 4)
        Me.radCloudVideoNative.Name = "radCloudVideoNative"
        Me.radCloudVideoNative.Size = New System.Drawing.Size(56, 17)
        Me.radCloudVideoNative.TabIndex = 17
        Me.radCloudVideoNative.TabStop = True
        Me.radCloudVideoNative.Text = "Native"
        Me.radCloudVideoNative.UseVisualStyleBackColor = True
        '
        'radCloudVideoMedium
        '
        Me.radCloudVideoMedium.AutoSize = True
        Me.radCloudVideoMedium.ForeColor = System.Drawing.Color.White
        Me.radCloudVideoMedium.Location = New System.Drawing.Point(72, 4)
        Me.radCloudVideoMedium.Name = "radCloudVideoMedium"
        Me.radCloudVideoMedium.Size = New System.Drawing.Size(97, 17)
        Me.radCloudVideoMedium.TabIndex = 18
        Me.radCloudVideoMedium.Text = "Medium (5Mbit)"
        Me.radCloudVideoMedium.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(4, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(37, 13)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Video:"
        '
        'radCloudVideoEnable
        '
        Me.radCloudVideoEnable.AutoSize = True
        Me.radCloudVideoEnable.ForeColor = System.Drawing.Color.White
        Me.radCloudVideoEnable.Location = New System.Drawing.Point(89, 15)
        Me.radCloudVideoEnable.Name = "radCloudVideoEnable"
        Me.radCloudVideoEnable.Size = New System.Drawing.Size(58, 17)
        Me.radCloudVideoEnable.TabIndex = 0
        Me.radCloudVideoEnable.Text = "Enable"
        Me.radCloudVideoEnable.UseVisualStyleBackColor = True
        '
        'radCloudVideoDisable
        '
        Me.radCloudVideoDisable.AutoSize = True
        Me.radCloudVideoDisable.Checked = True
        Me.radCloudVideoDisable.ForeColor = System.Drawing.Color.White
        Me.radCloudVideoDisable.Location = New System.Drawing.Point(160, 15)
        Me.radCloudVideoDisable.Name = "radCloudVideoDisable"
        Me.radCloudVideoDisable.Size = New System.Drawing.Size(60, 17)
        Me.radCloudVideoDisable.TabIndex = 0
        Me.radCloudVideoDisable.TabStop = True
        Me.radCloudVideoDisable.Text = "Disable"
        Me.radCloudVideoDisable.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(4, 41)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(75, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Working Path:"
        '
        'txtCloudVideoDownloadPath
        '
        Me.txtCloudVideoDownloadPath.BackColor = System.Drawing.Color.DimGray
        Me.txtCloudVideoDownloadPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudVideoDownloadPath.ForeColor = System.Drawing.Color.White
        Me.txtCloudVideoDownloadPath.Location = New System.Drawing.Point(90, 39)
        Me.txtCloudVideoDownloadPath.Multiline = True
        Me.txtCloudVideoDownloadPath.Name = "txtCloudVideoDownloadPath"
        Me.txtCloudVideoDownloadPath.Size = New System.Drawing.Size(281, 18)
        Me.txtCloudVideoDownloadPath.TabIndex = 15
        '
        'grpCloudPlaylists
        '
        Me.grpCloudPlaylists.Controls.Add(Me.Label14)
        Me.grpCloudPlaylists.Controls.Add(Me.Label15)
        Me.grpCloudPlaylists.Controls.Add(Me.radCloudEnable)
        Me.grpCloudPlaylists.Controls.Add(Me.radCloudDisable)
        Me.grpCloudPlaylists.Controls.Add(Me.txtCloudServiceURL)
        Me.grpCloudPlaylists.ForeColor = System.Drawing.Color.White
        Me.grpCloudPlaylists.Location = New System.Drawing.Point(6, 8)
        Me.grpCloudPlaylists.Name = "grpCloudPlaylists"
        Me.grpCloudPlaylists.Size = New System.Drawing.Size(380, 82)
        Me.grpCloudPlaylists.TabIndex = 9
        Me.grpCloudPlaylists.TabStop = False
        Me.grpCloudPlaylists.Text = "Cloud Playlists     "
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(4, 14)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Playlists:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(4, 39)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Service URL:"
        '
        'radCloudEnable
        '
        Me.radCloudEnable.AutoSize = True
        Me.radCloudEnable.ForeColor = System.Drawing.Color.White
        Me.radCloudEnable.Location = New System.Drawing.Point(89, 12)
        Me.radCloudEnable.Name = "radCloudEnable"
        Me.radCloudEnable.Size = New System.Drawing.Size(58, 17)
        Me.radCloudEnable.TabIndex = 0
        Me.radCloudEnable.Text = "Enable"
        Me.radCloudEnable.UseVisualStyleBackColor = True
        '
        'radCloudDisable
        '
        Me.radCloudDisable.AutoSize = True
        Me.radCloudDisable.Checked = True
        Me.radCloudDisable.ForeColor = System.Drawing.Color.White
        Me.radCloudDisable.Location = New System.Drawing.Point(160, 12)
        Me.radCloudDisable.Name = "radCloudDisable"
        Me.radCloudDisable.Size = New System.Drawing.Size(60, 17)
        Me.radCloudDisable.TabIndex = 1
        Me.radCloudDisable.TabStop = True
        Me.radCloudDisable.Text = "Disable"
        Me.radCloudDisable.UseVisualStyleBackColor = True
        '
        'txtCloudServiceURL
        '
        Me.txtCloudServiceURL.BackColor = System.Drawing.Color.DimGray
        Me.txtCloudServiceURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudServiceURL.ForeColor = System.Drawing.Color.White
        Me.txtCloudServiceURL.Location = New System.Drawing.Point(90, 36)
        Me.txtCloudServiceURL.Multiline = True
        Me.txtCloudServiceURL.Name = "txtCloudServiceURL"
        Me.txtCloudServiceURL.Size = New System.Drawing.Size(286, 38)
        Me.txtCloudServiceURL.TabIndex = 13
        '
        'lblSeasonUrl
        '
        Me.lblSeasonUrl.AutoSize = True
        Me.lblSeasonUrl.ForeColor = System.Drawing.Color.White
        Me.lblSeasonUrl.Location = New System.Drawing.Point(4, 48)
        Me.lblSeasonUrl.Name = "lblSeasonUrl"
        Me.lblSeasonUrl.Size = New System.Drawing.Size(71, 13)
        Me.lblSeasonUrl.TabIndex = 16
        Me.lblSeasonUrl.Text = "Season URL:"
        '
        'txtCloudApiSeasonUrl
        '
        Me.txtCloudApiSeasonUrl.BackColor = System.Drawing.Color.DimGray
        Me.txtCloudApiSeasonUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudApiSeasonUrl.ForeColor = System.Drawing.Color.White
        Me.txtCloudApiSeasonUrl.Location = New System.Drawing.Point(81, 45)
        Me.txtCloudApiSeasonUrl.Multiline = True
        Me.txtCloudApiSeasonUrl.Name = "txtCloudApiSeasonUrl"
        Me.txtCloudApiSeasonUrl.Size = New System.Drawing.Size(295, 18)
        Me.txtCloudApiSeasonUrl.TabIndex = 17
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(403, 270)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.TabControl1.ResumeLayout(False)
        Me.tabPlaylists.ResumeLayout(False)
        Me.tabPlaylists.PerformLayout()
        Me.tabVideo.ResumeLayout(False)
        Me.tabVideo.PerformLayout()
        Me.NflGroupBox4.ResumeLayout(False)
        Me.NflGroupBox4.PerformLayout()
        Me.NflGroupBox3.ResumeLayout(False)
        Me.NflGroupBox3.PerformLayout()
        Me.NflGroupBox2.ResumeLayout(False)
        Me.NflGroupBox2.PerformLayout()
        Me.tabSearch.ResumeLayout(False)
        Me.NflGroupBox5.ResumeLayout(False)
        Me.NflGroupBox5.PerformLayout()
        Me.tabUserInterface.ResumeLayout(False)
        Me.NflGroupBox1.ResumeLayout(False)
        Me.NflGroupBox1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabMessaging.ResumeLayout(False)
        Me.tabMessaging.PerformLayout()
        Me.tabCloud.ResumeLayout(False)
        Me.grpCloudVideo.ResumeLayout(False)
        Me.grpCloudVideo.PerformLayout()
        Me.panelCLoudVideoQuality.ResumeLayout(False)
        Me.panelCLoudVideoQuality.PerformLayout()
        Me.grpCloudPlaylists.ResumeLayout(False)
        Me.grpCloudPlaylists.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As SYRITRATabControl
    Friend WithEvents tabPlaylists As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radAllSelectedVideoClips As System.Windows.Forms.RadioButton
    Friend WithEvents radCurVideoClip As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPromptForComments As System.Windows.Forms.CheckBox
    Friend WithEvents tabMessaging As System.Windows.Forms.TabPage
    Friend WithEvents tabVideo As System.Windows.Forms.TabPage
    Friend WithEvents txtBallsnapSeconds As CalmeTia.SYRITRATextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tabSearch As System.Windows.Forms.TabPage
    Friend WithEvents tabUserInterface As System.Windows.Forms.TabPage
    Friend WithEvents chkUIAltColors As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboTabletMode As CalmeTia.NFLComboBox
    Friend WithEvents GroupBox1 As CalmeTia.NFLGroupBox
    Friend WithEvents grpCloudPlaylists As CalmeTia.NFLGroupBox
    Friend WithEvents grpCloudVideo As CalmeTia.NFLGroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents radTabletRight As System.Windows.Forms.RadioButton
    Friend WithEvents radTabletLeft As System.Windows.Forms.RadioButton
    Friend WithEvents radTabletOff As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSpeedJumpingSeconds As CalmeTia.SYRITRATextBox
    Friend WithEvents txtHttpListenerPort As CalmeTia.SYRITRATextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tabCloud As System.Windows.Forms.TabPage
    Friend WithEvents radCloudEnable As System.Windows.Forms.RadioButton
    Friend WithEvents radCloudVideoEnable As System.Windows.Forms.RadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCloudVideoDownloadPath As CalmeTia.SYRITRATextBox
    Friend WithEvents radCloudVideoDisable As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents radCloudDisable As System.Windows.Forms.RadioButton
    Friend WithEvents txtCloudServiceURL As CalmeTia.SYRITRATextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents radAllVideoClips As System.Windows.Forms.RadioButton
    Friend WithEvents NflGroupBox1 As CalmeTia.NFLGroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbSpeedFF As CalmeTia.NFLComboBox
    Friend WithEvents cmbSpeedRev As CalmeTia.NFLComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents NflGroupBox2 As CalmeTia.NFLGroupBox
    Friend WithEvents NflGroupBox3 As CalmeTia.NFLGroupBox
    Friend WithEvents chkShowScoreboard As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAll29 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTVBroadcast As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEndzone As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSideline As System.Windows.Forms.CheckBox
    Friend WithEvents NflGroupBox5 As CalmeTia.NFLGroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtCloudAPIServiceURL As CalmeTia.SYRITRATextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents panelCLoudVideoQuality As System.Windows.Forms.Panel
    Friend WithEvents radCloudVideoLow As System.Windows.Forms.RadioButton
    Friend WithEvents radCloudVideoNative As System.Windows.Forms.RadioButton
    Friend WithEvents radCloudVideoMedium As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeChunks As System.Windows.Forms.CheckBox
    Friend WithEvents NflGroupBox4 As CalmeTia.NFLGroupBox
    Friend WithEvents chkShowAll29Chunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTVBroadcastChunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEndzoneChunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSidelineChunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowScoreboardChunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEndzone2Chunks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEndzone2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblSeasonUrl As Label
    Friend WithEvents txtCloudApiSeasonUrl As SYRITRATextBox
End Class
