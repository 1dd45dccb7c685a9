Partial Class frmTrimVideo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTrimVideo))
        Me.lblCurPos = New System.Windows.Forms.Label()
        Me.btnSetMarkIn = New System.Windows.Forms.Button()
        Me.btnSetMarkOut = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.btnPrevFrame = New System.Windows.Forms.Button()
        Me.btnNextFrame = New System.Windows.Forms.Button()
        Me.btnGoToMarkIn = New System.Windows.Forms.Button()
        Me.btnGoToMarkOut = New System.Windows.Forms.Button()
        Me.btnPause = New System.Windows.Forms.Button()
        Me.btnAddLeader = New System.Windows.Forms.Button()
        Me.btnAddTrailer = New System.Windows.Forms.Button()
        Me.btnPrevMediaItem = New System.Windows.Forms.Button()
        Me.btnNextMediaItem = New System.Windows.Forms.Button()
        Me.btnAddClip = New System.Windows.Forms.Button()
        Me.btnSaveTelestration = New System.Windows.Forms.Button()
        Me.btnClearTelestration = New System.Windows.Forms.Button()
        Me.btnUpdateTelestration = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblMediaItem = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.oVideoTrimTrackBar = New CalmeTia.videoTrimTrackBar()
        Me.cMnuClip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDelClip = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        Me.cMnuTelestration = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDelTelestration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolJumpToPosition = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SyritraGroupBox1 = New CalmeTia.NFLGroupBox()
        Me.picPencilTool = New System.Windows.Forms.PictureBox()
        Me.txtDurationTelestration = New CalmeTia.SYRITRATextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.drpSize = New CalmeTia.NFLComboBox()
        Me.picSpotlightTool = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.panelColorPicker = New CalmeTia.SYRITRAPanel()
        Me.panelTelestrations = New System.Windows.Forms.Panel()
        Me.picRectangleTool = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picXTool = New System.Windows.Forms.PictureBox()
        Me.lblSpotlight = New System.Windows.Forms.Label()
        Me.picLineTool = New System.Windows.Forms.PictureBox()
        Me.picEllipseTool = New System.Windows.Forms.PictureBox()
        Me.picArrowTool = New System.Windows.Forms.PictureBox()
        Me.lblPencil = New System.Windows.Forms.Label()
        Me.lblArrow = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblEllipse = New System.Windows.Forms.Label()
        Me.lblRectangle = New System.Windows.Forms.Label()
        Me.GroupBox1 = New CalmeTia.NFLGroupBox()
        Me.panelClips = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.cMnuClip.SuspendLayout()
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cMnuTelestration.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SyritraGroupBox1.SuspendLayout()
        CType(Me.picPencilTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpotlightTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRectangleTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picXTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLineTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEllipseTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArrowTool, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCurPos
        '
        Me.lblCurPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurPos.BackColor = System.Drawing.Color.Black
        Me.lblCurPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurPos.ForeColor = System.Drawing.Color.White
        Me.lblCurPos.Location = New System.Drawing.Point(718, 36)
        Me.lblCurPos.Name = "lblCurPos"
        Me.lblCurPos.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblCurPos.Size = New System.Drawing.Size(101, 23)
        Me.lblCurPos.TabIndex = 4
        Me.lblCurPos.Text = "00:00:00.0"
        Me.lblCurPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSetMarkIn
        '
        Me.btnSetMarkIn.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSetMarkIn.BackColor = System.Drawing.Color.DimGray
        Me.btnSetMarkIn.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSetMarkIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetMarkIn.Image = CType(resources.GetObject("btnSetMarkIn.Image"), System.Drawing.Image)
        Me.btnSetMarkIn.Location = New System.Drawing.Point(250, 556)
        Me.btnSetMarkIn.Name = "btnSetMarkIn"
        Me.btnSetMarkIn.Size = New System.Drawing.Size(65, 29)
        Me.btnSetMarkIn.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnSetMarkIn, "Sets the MarkIn frame")
        Me.btnSetMarkIn.UseVisualStyleBackColor = False
        '
        'btnSetMarkOut
        '
        Me.btnSetMarkOut.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSetMarkOut.BackColor = System.Drawing.Color.DimGray
        Me.btnSetMarkOut.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSetMarkOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetMarkOut.Image = CType(resources.GetObject("btnSetMarkOut.Image"), System.Drawing.Image)
        Me.btnSetMarkOut.Location = New System.Drawing.Point(681, 556)
        Me.btnSetMarkOut.Name = "btnSetMarkOut"
        Me.btnSetMarkOut.Size = New System.Drawing.Size(65, 29)
        Me.btnSetMarkOut.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnSetMarkOut, "Sets the MarkOut frame")
        Me.btnSetMarkOut.UseVisualStyleBackColor = False
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPlay.BackColor = System.Drawing.Color.DimGray
        Me.btnPlay.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlay.Image = CType(resources.GetObject("btnPlay.Image"), System.Drawing.Image)
        Me.btnPlay.Location = New System.Drawing.Point(466, 556)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(65, 29)
        Me.btnPlay.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnPlay, "Play / Pause")
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'btnPrevFrame
        '
        Me.btnPrevFrame.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPrevFrame.BackColor = System.Drawing.Color.DimGray
        Me.btnPrevFrame.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPrevFrame.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevFrame.Image = CType(resources.GetObject("btnPrevFrame.Image"), System.Drawing.Image)
        Me.btnPrevFrame.Location = New System.Drawing.Point(394, 556)
        Me.btnPrevFrame.Name = "btnPrevFrame"
        Me.btnPrevFrame.Size = New System.Drawing.Size(65, 29)
        Me.btnPrevFrame.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnPrevFrame, "Previous Frame")
        Me.btnPrevFrame.UseVisualStyleBackColor = False
        '
        'btnNextFrame
        '
        Me.btnNextFrame.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNextFrame.BackColor = System.Drawing.Color.DimGray
        Me.btnNextFrame.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnNextFrame.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNextFrame.Image = CType(resources.GetObject("btnNextFrame.Image"), System.Drawing.Image)
        Me.btnNextFrame.Location = New System.Drawing.Point(537, 556)
        Me.btnNextFrame.Name = "btnNextFrame"
        Me.btnNextFrame.Size = New System.Drawing.Size(65, 29)
        Me.btnNextFrame.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btnNextFrame, "Next Frame")
        Me.btnNextFrame.UseVisualStyleBackColor = False
        '
        'btnGoToMarkIn
        '
        Me.btnGoToMarkIn.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnGoToMarkIn.BackColor = System.Drawing.Color.DimGray
        Me.btnGoToMarkIn.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnGoToMarkIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGoToMarkIn.Image = CType(resources.GetObject("btnGoToMarkIn.Image"), System.Drawing.Image)
        Me.btnGoToMarkIn.Location = New System.Drawing.Point(322, 556)
        Me.btnGoToMarkIn.Name = "btnGoToMarkIn"
        Me.btnGoToMarkIn.Size = New System.Drawing.Size(65, 29)
        Me.btnGoToMarkIn.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnGoToMarkIn, "Go to MarkIn")
        Me.btnGoToMarkIn.UseVisualStyleBackColor = False
        '
        'btnGoToMarkOut
        '
        Me.btnGoToMarkOut.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnGoToMarkOut.BackColor = System.Drawing.Color.DimGray
        Me.btnGoToMarkOut.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnGoToMarkOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGoToMarkOut.Image = CType(resources.GetObject("btnGoToMarkOut.Image"), System.Drawing.Image)
        Me.btnGoToMarkOut.Location = New System.Drawing.Point(609, 556)
        Me.btnGoToMarkOut.Name = "btnGoToMarkOut"
        Me.btnGoToMarkOut.Size = New System.Drawing.Size(65, 29)
        Me.btnGoToMarkOut.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnGoToMarkOut, "Go to MarkOut")
        Me.btnGoToMarkOut.UseVisualStyleBackColor = False
        '
        'btnPause
        '
        Me.btnPause.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPause.BackColor = System.Drawing.Color.DimGray
        Me.btnPause.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPause.Image = CType(resources.GetObject("btnPause.Image"), System.Drawing.Image)
        Me.btnPause.Location = New System.Drawing.Point(466, 556)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(65, 29)
        Me.btnPause.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.btnPause, "Play / Pause")
        Me.btnPause.UseVisualStyleBackColor = False
        '
        'btnAddLeader
        '
        Me.btnAddLeader.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAddLeader.BackColor = System.Drawing.Color.DimGray
        Me.btnAddLeader.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnAddLeader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddLeader.Image = CType(resources.GetObject("btnAddLeader.Image"), System.Drawing.Image)
        Me.btnAddLeader.Location = New System.Drawing.Point(178, 556)
        Me.btnAddLeader.Name = "btnAddLeader"
        Me.btnAddLeader.Size = New System.Drawing.Size(65, 29)
        Me.btnAddLeader.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnAddLeader, "Add 10 sec Leader to Video Clip")
        Me.btnAddLeader.UseVisualStyleBackColor = False
        '
        'btnAddTrailer
        '
        Me.btnAddTrailer.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAddTrailer.BackColor = System.Drawing.Color.DimGray
        Me.btnAddTrailer.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnAddTrailer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddTrailer.Image = CType(resources.GetObject("btnAddTrailer.Image"), System.Drawing.Image)
        Me.btnAddTrailer.Location = New System.Drawing.Point(754, 556)
        Me.btnAddTrailer.Name = "btnAddTrailer"
        Me.btnAddTrailer.Size = New System.Drawing.Size(65, 29)
        Me.btnAddTrailer.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.btnAddTrailer, "Add 10 sec Trailer to Video Clip")
        Me.btnAddTrailer.UseVisualStyleBackColor = False
        '
        'btnPrevMediaItem
        '
        Me.btnPrevMediaItem.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPrevMediaItem.BackColor = System.Drawing.Color.DimGray
        Me.btnPrevMediaItem.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPrevMediaItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevMediaItem.Image = CType(resources.GetObject("btnPrevMediaItem.Image"), System.Drawing.Image)
        Me.btnPrevMediaItem.Location = New System.Drawing.Point(322, 652)
        Me.btnPrevMediaItem.Name = "btnPrevMediaItem"
        Me.btnPrevMediaItem.Size = New System.Drawing.Size(65, 29)
        Me.btnPrevMediaItem.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnPrevMediaItem, "Previous Media Item")
        Me.btnPrevMediaItem.UseVisualStyleBackColor = False
        '
        'btnNextMediaItem
        '
        Me.btnNextMediaItem.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNextMediaItem.BackColor = System.Drawing.Color.DimGray
        Me.btnNextMediaItem.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnNextMediaItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNextMediaItem.ForeColor = System.Drawing.Color.White
        Me.btnNextMediaItem.Image = CType(resources.GetObject("btnNextMediaItem.Image"), System.Drawing.Image)
        Me.btnNextMediaItem.Location = New System.Drawing.Point(537, 652)
        Me.btnNextMediaItem.Name = "btnNextMediaItem"
        Me.btnNextMediaItem.Size = New System.Drawing.Size(65, 29)
        Me.btnNextMediaItem.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnNextMediaItem, "Next Media Item")
        Me.btnNextMediaItem.UseVisualStyleBackColor = False
        '
        'btnAddClip
        '
        Me.btnAddClip.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAddClip.BackColor = System.Drawing.Color.DimGray
        Me.btnAddClip.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnAddClip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddClip.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddClip.ForeColor = System.Drawing.Color.White
        Me.btnAddClip.Location = New System.Drawing.Point(43, 646)
        Me.btnAddClip.Name = "btnAddClip"
        Me.btnAddClip.Size = New System.Drawing.Size(83, 29)
        Me.btnAddClip.TabIndex = 4
        Me.btnAddClip.Text = "Add Clip"
        Me.ToolTip1.SetToolTip(Me.btnAddClip, "Add new Clip")
        Me.btnAddClip.UseVisualStyleBackColor = False
        '
        'btnSaveTelestration
        '
        Me.btnSaveTelestration.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSaveTelestration.BackColor = System.Drawing.Color.DimGray
        Me.btnSaveTelestration.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSaveTelestration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveTelestration.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.btnSaveTelestration.ForeColor = System.Drawing.Color.White
        Me.btnSaveTelestration.Location = New System.Drawing.Point(828, 646)
        Me.btnSaveTelestration.Name = "btnSaveTelestration"
        Me.btnSaveTelestration.Size = New System.Drawing.Size(65, 29)
        Me.btnSaveTelestration.TabIndex = 29
        Me.btnSaveTelestration.Text = "New"
        Me.ToolTip1.SetToolTip(Me.btnSaveTelestration, "Save New Telestration")
        Me.btnSaveTelestration.UseVisualStyleBackColor = False
        '
        'btnClearTelestration
        '
        Me.btnClearTelestration.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnClearTelestration.BackColor = System.Drawing.Color.DimGray
        Me.btnClearTelestration.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearTelestration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearTelestration.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.btnClearTelestration.ForeColor = System.Drawing.Color.White
        Me.btnClearTelestration.Location = New System.Drawing.Point(986, 646)
        Me.btnClearTelestration.Name = "btnClearTelestration"
        Me.btnClearTelestration.Size = New System.Drawing.Size(65, 29)
        Me.btnClearTelestration.TabIndex = 30
        Me.btnClearTelestration.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClearTelestration, "Clear Telestration")
        Me.btnClearTelestration.UseVisualStyleBackColor = False
        '
        'btnUpdateTelestration
        '
        Me.btnUpdateTelestration.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnUpdateTelestration.BackColor = System.Drawing.Color.DimGray
        Me.btnUpdateTelestration.Enabled = False
        Me.btnUpdateTelestration.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnUpdateTelestration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdateTelestration.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.btnUpdateTelestration.ForeColor = System.Drawing.Color.White
        Me.btnUpdateTelestration.Location = New System.Drawing.Point(907, 646)
        Me.btnUpdateTelestration.Name = "btnUpdateTelestration"
        Me.btnUpdateTelestration.Size = New System.Drawing.Size(65, 29)
        Me.btnUpdateTelestration.TabIndex = 31
        Me.btnUpdateTelestration.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.btnUpdateTelestration, "Update Telestration")
        Me.btnUpdateTelestration.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.BackColor = System.Drawing.Color.DimGray
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(394, 652)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 29)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.BackColor = System.Drawing.Color.DimGray
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(466, 652)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 29)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 33
        '
        'lblMediaItem
        '
        Me.lblMediaItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMediaItem.BackColor = System.Drawing.Color.Black
        Me.lblMediaItem.Location = New System.Drawing.Point(179, 36)
        Me.lblMediaItem.Name = "lblMediaItem"
        Me.lblMediaItem.Size = New System.Drawing.Size(539, 23)
        Me.lblMediaItem.TabIndex = 20
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel1.Controls.Add(Me.oVideoTrimTrackBar)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(179, 591)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 55)
        Me.Panel1.TabIndex = 26
        '
        'oVideoTrimTrackBar
        '
        Me.oVideoTrimTrackBar.BackColor = System.Drawing.Color.DimGray
        Me.oVideoTrimTrackBar.Location = New System.Drawing.Point(0, 2)
        Me.oVideoTrimTrackBar.Name = "oVideoTrimTrackBar"
        Me.oVideoTrimTrackBar.Size = New System.Drawing.Size(640, 52)
        Me.oVideoTrimTrackBar.TabIndex = 0
        Me.oVideoTrimTrackBar.TabStop = False
        '
        'cMnuClip
        '
        Me.cMnuClip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelClip})
        Me.cMnuClip.Name = "cMnuClip"
        Me.cMnuClip.Size = New System.Drawing.Size(132, 26)
        '
        'mnuDelClip
        '
        Me.mnuDelClip.Name = "mnuDelClip"
        Me.mnuDelClip.Size = New System.Drawing.Size(131, 22)
        Me.mnuDelClip.Text = "Delete Clip"
        '
        'CalroMex
        '
        Me.CalroMex.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalroMex.Enabled = True
        Me.CalroMex.Location = New System.Drawing.Point(179, 59)
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.OcxState = CType(resources.GetObject("CalroMex.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CalroMex.Size = New System.Drawing.Size(640, 491)
        Me.CalroMex.TabIndex = 12
        Me.CalroMex.TabStop = False
        '
        'cMnuTelestration
        '
        Me.cMnuTelestration.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelTelestration})
        Me.cMnuTelestration.Name = "cMnuClip"
        Me.cMnuTelestration.Size = New System.Drawing.Size(171, 26)
        '
        'mnuDelTelestration
        '
        Me.mnuDelTelestration.Name = "mnuDelTelestration"
        Me.mnuDelTelestration.Size = New System.Drawing.Size(170, 22)
        Me.mnuDelTelestration.Text = "Delete Telestration"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolJumpToPosition, Me.ToolStripSeparator1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1059, 25)
        Me.ToolStrip1.TabIndex = 32
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'toolJumpToPosition
        '
        Me.toolJumpToPosition.Image = CType(resources.GetObject("toolJumpToPosition.Image"), System.Drawing.Image)
        Me.toolJumpToPosition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolJumpToPosition.Name = "toolJumpToPosition"
        Me.toolJumpToPosition.Size = New System.Drawing.Size(56, 22)
        Me.toolJumpToPosition.Text = "Jump"
        Me.toolJumpToPosition.ToolTipText = "Jump To Position (Ctrl+J)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'SyritraGroupBox1
        '
        Me.SyritraGroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.SyritraGroupBox1.Controls.Add(Me.picPencilTool)
        Me.SyritraGroupBox1.Controls.Add(Me.txtDurationTelestration)
        Me.SyritraGroupBox1.Controls.Add(Me.Label2)
        Me.SyritraGroupBox1.Controls.Add(Me.drpSize)
        Me.SyritraGroupBox1.Controls.Add(Me.picSpotlightTool)
        Me.SyritraGroupBox1.Controls.Add(Me.Label3)
        Me.SyritraGroupBox1.Controls.Add(Me.panelColorPicker)
        Me.SyritraGroupBox1.Controls.Add(Me.panelTelestrations)
        Me.SyritraGroupBox1.Controls.Add(Me.picRectangleTool)
        Me.SyritraGroupBox1.Controls.Add(Me.Label1)
        Me.SyritraGroupBox1.Controls.Add(Me.picXTool)
        Me.SyritraGroupBox1.Controls.Add(Me.lblSpotlight)
        Me.SyritraGroupBox1.Controls.Add(Me.picLineTool)
        Me.SyritraGroupBox1.Controls.Add(Me.picEllipseTool)
        Me.SyritraGroupBox1.Controls.Add(Me.picArrowTool)
        Me.SyritraGroupBox1.Controls.Add(Me.lblPencil)
        Me.SyritraGroupBox1.Controls.Add(Me.lblArrow)
        Me.SyritraGroupBox1.Controls.Add(Me.lblLine)
        Me.SyritraGroupBox1.Controls.Add(Me.lblX)
        Me.SyritraGroupBox1.Controls.Add(Me.lblEllipse)
        Me.SyritraGroupBox1.Controls.Add(Me.lblRectangle)
        Me.SyritraGroupBox1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.SyritraGroupBox1.ForeColor = System.Drawing.Color.White
        Me.SyritraGroupBox1.Location = New System.Drawing.Point(825, 35)
        Me.SyritraGroupBox1.Name = "SyritraGroupBox1"
        Me.SyritraGroupBox1.Size = New System.Drawing.Size(229, 608)
        Me.SyritraGroupBox1.TabIndex = 28
        Me.SyritraGroupBox1.TabStop = False
        Me.SyritraGroupBox1.Text = "Telestration   "
        '
        'picPencilTool
        '
        Me.picPencilTool.BackColor = System.Drawing.SystemColors.Control
        Me.picPencilTool.Image = CType(resources.GetObject("picPencilTool.Image"), System.Drawing.Image)
        Me.picPencilTool.Location = New System.Drawing.Point(11, 33)
        Me.picPencilTool.Name = "picPencilTool"
        Me.picPencilTool.Size = New System.Drawing.Size(40, 40)
        Me.picPencilTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPencilTool.TabIndex = 53
        Me.picPencilTool.TabStop = False
        '
        'txtDurationTelestration
        '
        Me.txtDurationTelestration.BackColor = System.Drawing.Color.DimGray
        Me.txtDurationTelestration.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDurationTelestration.ForeColor = System.Drawing.Color.White
        Me.txtDurationTelestration.Location = New System.Drawing.Point(11, 573)
        Me.txtDurationTelestration.Name = "txtDurationTelestration"
        Me.txtDurationTelestration.Size = New System.Drawing.Size(43, 22)
        Me.txtDurationTelestration.TabIndex = 30
        Me.txtDurationTelestration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(7, 556)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 15)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Duration"
        '
        'drpSize
        '
        Me.drpSize.BackColor = System.Drawing.Color.DimGray
        Me.drpSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.drpSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drpSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.drpSize.FormattingEnabled = True
        Me.drpSize.Location = New System.Drawing.Point(5, 528)
        Me.drpSize.Name = "drpSize"
        Me.drpSize.Size = New System.Drawing.Size(55, 23)
        Me.drpSize.TabIndex = 52
        '
        'picSpotlightTool
        '
        Me.picSpotlightTool.BackColor = System.Drawing.SystemColors.Control
        Me.picSpotlightTool.Image = CType(resources.GetObject("picSpotlightTool.Image"), System.Drawing.Image)
        Me.picSpotlightTool.Location = New System.Drawing.Point(11, 401)
        Me.picSpotlightTool.Name = "picSpotlightTool"
        Me.picSpotlightTool.Size = New System.Drawing.Size(40, 40)
        Me.picSpotlightTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSpotlightTool.TabIndex = 66
        Me.picSpotlightTool.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(17, 510)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 15)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Size"
        '
        'panelColorPicker
        '
        Me.panelColorPicker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelColorPicker.Location = New System.Drawing.Point(11, 463)
        Me.panelColorPicker.Name = "panelColorPicker"
        Me.panelColorPicker.Size = New System.Drawing.Size(40, 40)
        Me.panelColorPicker.TabIndex = 49
        '
        'panelTelestrations
        '
        Me.panelTelestrations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panelTelestrations.AutoScroll = True
        Me.panelTelestrations.AutoScrollMargin = New System.Drawing.Size(0, 20)
        Me.panelTelestrations.Location = New System.Drawing.Point(63, 17)
        Me.panelTelestrations.Name = "panelTelestrations"
        Me.panelTelestrations.Size = New System.Drawing.Size(163, 584)
        Me.panelTelestrations.TabIndex = 0
        '
        'picRectangleTool
        '
        Me.picRectangleTool.BackColor = System.Drawing.SystemColors.Control
        Me.picRectangleTool.Image = CType(resources.GetObject("picRectangleTool.Image"), System.Drawing.Image)
        Me.picRectangleTool.Location = New System.Drawing.Point(11, 339)
        Me.picRectangleTool.Name = "picRectangleTool"
        Me.picRectangleTool.Size = New System.Drawing.Size(40, 40)
        Me.picRectangleTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRectangleTool.TabIndex = 57
        Me.picRectangleTool.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(14, 446)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 15)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "Color"
        '
        'picXTool
        '
        Me.picXTool.BackColor = System.Drawing.SystemColors.Control
        Me.picXTool.Image = CType(resources.GetObject("picXTool.Image"), System.Drawing.Image)
        Me.picXTool.Location = New System.Drawing.Point(11, 154)
        Me.picXTool.Name = "picXTool"
        Me.picXTool.Size = New System.Drawing.Size(40, 40)
        Me.picXTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picXTool.TabIndex = 59
        Me.picXTool.TabStop = False
        '
        'lblSpotlight
        '
        Me.lblSpotlight.AutoSize = True
        Me.lblSpotlight.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblSpotlight.ForeColor = System.Drawing.Color.White
        Me.lblSpotlight.Location = New System.Drawing.Point(3, 384)
        Me.lblSpotlight.Name = "lblSpotlight"
        Me.lblSpotlight.Size = New System.Drawing.Size(58, 15)
        Me.lblSpotlight.TabIndex = 64
        Me.lblSpotlight.Text = "Spotlight"
        '
        'picLineTool
        '
        Me.picLineTool.BackColor = System.Drawing.SystemColors.Control
        Me.picLineTool.Image = CType(resources.GetObject("picLineTool.Image"), System.Drawing.Image)
        Me.picLineTool.Location = New System.Drawing.Point(11, 276)
        Me.picLineTool.Name = "picLineTool"
        Me.picLineTool.Size = New System.Drawing.Size(40, 40)
        Me.picLineTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLineTool.TabIndex = 55
        Me.picLineTool.TabStop = False
        '
        'picEllipseTool
        '
        Me.picEllipseTool.BackColor = System.Drawing.SystemColors.Control
        Me.picEllipseTool.Image = CType(resources.GetObject("picEllipseTool.Image"), System.Drawing.Image)
        Me.picEllipseTool.Location = New System.Drawing.Point(11, 215)
        Me.picEllipseTool.Name = "picEllipseTool"
        Me.picEllipseTool.Size = New System.Drawing.Size(40, 40)
        Me.picEllipseTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEllipseTool.TabIndex = 56
        Me.picEllipseTool.TabStop = False
        '
        'picArrowTool
        '
        Me.picArrowTool.BackColor = System.Drawing.SystemColors.Control
        Me.picArrowTool.Image = CType(resources.GetObject("picArrowTool.Image"), System.Drawing.Image)
        Me.picArrowTool.Location = New System.Drawing.Point(11, 93)
        Me.picArrowTool.Name = "picArrowTool"
        Me.picArrowTool.Size = New System.Drawing.Size(40, 40)
        Me.picArrowTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picArrowTool.TabIndex = 58
        Me.picArrowTool.TabStop = False
        '
        'lblPencil
        '
        Me.lblPencil.AutoSize = True
        Me.lblPencil.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPencil.ForeColor = System.Drawing.Color.White
        Me.lblPencil.Location = New System.Drawing.Point(10, 17)
        Me.lblPencil.Name = "lblPencil"
        Me.lblPencil.Size = New System.Drawing.Size(41, 15)
        Me.lblPencil.TabIndex = 54
        Me.lblPencil.Text = "Pencil"
        '
        'lblArrow
        '
        Me.lblArrow.AutoSize = True
        Me.lblArrow.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblArrow.ForeColor = System.Drawing.Color.White
        Me.lblArrow.Location = New System.Drawing.Point(11, 77)
        Me.lblArrow.Name = "lblArrow"
        Me.lblArrow.Size = New System.Drawing.Size(40, 15)
        Me.lblArrow.TabIndex = 60
        Me.lblArrow.Text = "Arrow"
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblLine.ForeColor = System.Drawing.Color.White
        Me.lblLine.Location = New System.Drawing.Point(16, 260)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(30, 15)
        Me.lblLine.TabIndex = 61
        Me.lblLine.Text = "Line"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblX.ForeColor = System.Drawing.Color.White
        Me.lblX.Location = New System.Drawing.Point(9, 138)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(46, 15)
        Me.lblX.TabIndex = 65
        Me.lblX.Text = "X-Mark"
        '
        'lblEllipse
        '
        Me.lblEllipse.AutoSize = True
        Me.lblEllipse.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblEllipse.ForeColor = System.Drawing.Color.White
        Me.lblEllipse.Location = New System.Drawing.Point(10, 199)
        Me.lblEllipse.Name = "lblEllipse"
        Me.lblEllipse.Size = New System.Drawing.Size(43, 15)
        Me.lblEllipse.TabIndex = 62
        Me.lblEllipse.Text = "Ellipse"
        '
        'lblRectangle
        '
        Me.lblRectangle.AutoSize = True
        Me.lblRectangle.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblRectangle.ForeColor = System.Drawing.Color.White
        Me.lblRectangle.Location = New System.Drawing.Point(1, 321)
        Me.lblRectangle.Name = "lblRectangle"
        Me.lblRectangle.Size = New System.Drawing.Size(63, 15)
        Me.lblRectangle.TabIndex = 63
        Me.lblRectangle.Text = "Rectangle"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.panelClips)
        Me.GroupBox1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(6, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(166, 608)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Clips  "
        '
        'panelClips
        '
        Me.panelClips.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panelClips.AutoScroll = True
        Me.panelClips.AutoScrollMargin = New System.Drawing.Size(0, 20)
        Me.panelClips.Location = New System.Drawing.Point(2, 17)
        Me.panelClips.Name = "panelClips"
        Me.panelClips.Size = New System.Drawing.Size(163, 584)
        Me.panelClips.TabIndex = 0
        '
        'frmTrimVideo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1059, 685)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnUpdateTelestration)
        Me.Controls.Add(Me.btnClearTelestration)
        Me.Controls.Add(Me.btnSaveTelestration)
        Me.Controls.Add(Me.SyritraGroupBox1)
        Me.Controls.Add(Me.btnNextMediaItem)
        Me.Controls.Add(Me.btnPrevMediaItem)
        Me.Controls.Add(Me.btnAddClip)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAddTrailer)
        Me.Controls.Add(Me.btnAddLeader)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnGoToMarkOut)
        Me.Controls.Add(Me.btnGoToMarkIn)
        Me.Controls.Add(Me.btnNextFrame)
        Me.Controls.Add(Me.btnPrevFrame)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnPause)
        Me.Controls.Add(Me.lblMediaItem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.CalroMex)
        Me.Controls.Add(Me.btnSetMarkOut)
        Me.Controls.Add(Me.btnSetMarkIn)
        Me.Controls.Add(Me.lblCurPos)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrimVideo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Video Clip"
        Me.Panel1.ResumeLayout(False)
        Me.cMnuClip.ResumeLayout(False)
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cMnuTelestration.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SyritraGroupBox1.ResumeLayout(False)
        Me.SyritraGroupBox1.PerformLayout()
        CType(Me.picPencilTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpotlightTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRectangleTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picXTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLineTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEllipseTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArrowTool, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
