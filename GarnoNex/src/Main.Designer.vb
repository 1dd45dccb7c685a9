<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Channel Guide", 6)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" NFL Game", 8)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Recordings", 3)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Settings", 1)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Full Screen", 0)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {" Back to Live"}, "disable tv2.jpg", System.Drawing.Color.DimGray, System.Drawing.Color.Empty, Nothing)
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {" Tags"}, 13, System.Drawing.Color.LightCyan, System.Drawing.Color.Empty, Nothing)
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Help", 14)
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(" Exit", 2)
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("User Guide", 16)
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Technical Guide", 15)
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Select Game", 5)
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Play by Play", "NFLGame2.png")
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.lblGame = New System.Windows.Forms.Label()
        Me.txtMode = New System.Windows.Forms.Label()
        Me.lblJump = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBatteryLevelImage = New System.Windows.Forms.Label()
        Me.imgLstBatteryLevel = New System.Windows.Forms.ImageList(Me.components)
        Me.panNav = New System.Windows.Forms.Panel()
        Me.btnBegin = New System.Windows.Forms.Button()
        Me.imgLstNavigation = New System.Windows.Forms.ImageList(Me.components)
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.imgLstBig = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFF = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnRew = New System.Windows.Forms.Button()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.panLeft = New System.Windows.Forms.Panel()
        Me.lblMessageTitle = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblSettings = New System.Windows.Forms.Label()
        Me.lvSettings = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgLstOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.panPlayer = New System.Windows.Forms.Panel()
        Me.lvHelpSubMenu = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblUnavailable = New System.Windows.Forms.Label()
        Me.lvNFLSubMenu = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        Me.LorleNia = New AxLorleNia.AxLorleNiaAx()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timerOverlay = New System.Windows.Forms.Timer(Me.components)
        Me.imgLstXbox = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timerDiskSpace = New System.Windows.Forms.Timer(Me.components)
        Me.panBottom.SuspendLayout()
        Me.panNav.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLeft.SuspendLayout()
        Me.panPlayer.SuspendLayout()
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LorleNia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panBottom
        '
        Me.panBottom.BackColor = System.Drawing.Color.Black
        Me.panBottom.Controls.Add(Me.lblGame)
        Me.panBottom.Controls.Add(Me.txtMode)
        Me.panBottom.Controls.Add(Me.lblJump)
        Me.panBottom.Controls.Add(Me.lblStartTime)
        Me.panBottom.Controls.Add(Me.Label1)
        Me.panBottom.Controls.Add(Me.lblBatteryLevelImage)
        Me.panBottom.Controls.Add(Me.panNav)
        Me.panBottom.Controls.Add(Me.lblEndTime)
        Me.panBottom.Controls.Add(Me.TrackBar1)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 530)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(1093, 96)
        Me.panBottom.TabIndex = 13
        '
        'lblGame
        '
        Me.lblGame.BackColor = System.Drawing.Color.Black
        Me.lblGame.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGame.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblGame.Location = New System.Drawing.Point(167, 62)
        Me.lblGame.Name = "lblGame"
        Me.lblGame.Size = New System.Drawing.Size(198, 20)
        Me.lblGame.TabIndex = 30
        Me.lblGame.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMode
        '
        Me.txtMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMode.BackColor = System.Drawing.Color.Black
        Me.txtMode.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMode.ForeColor = System.Drawing.Color.LimeGreen
        Me.txtMode.Location = New System.Drawing.Point(885, 74)
        Me.txtMode.Name = "txtMode"
        Me.txtMode.Size = New System.Drawing.Size(176, 20)
        Me.txtMode.TabIndex = 29
        Me.txtMode.Text = "Watching Live TV"
        Me.txtMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblJump
        '
        Me.lblJump.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblJump.BackColor = System.Drawing.Color.Black
        Me.lblJump.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJump.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblJump.Location = New System.Drawing.Point(885, 53)
        Me.lblJump.Name = "lblJump"
        Me.lblJump.Size = New System.Drawing.Size(176, 20)
        Me.lblJump.TabIndex = 28
        Me.lblJump.Text = "Click to jump to xx:xx pm"
        Me.lblJump.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblJump.Visible = False
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblStartTime.Location = New System.Drawing.Point(166, 29)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(57, 19)
        Me.lblStartTime.TabIndex = 27
        Me.lblStartTime.Text = "0:00:00"
        Me.lblStartTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 15)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "XBox:"
        '
        'lblBatteryLevelImage
        '
        Me.lblBatteryLevelImage.ImageIndex = 4
        Me.lblBatteryLevelImage.ImageList = Me.imgLstBatteryLevel
        Me.lblBatteryLevelImage.Location = New System.Drawing.Point(40, 71)
        Me.lblBatteryLevelImage.Name = "lblBatteryLevelImage"
        Me.lblBatteryLevelImage.Size = New System.Drawing.Size(41, 21)
        Me.lblBatteryLevelImage.TabIndex = 25
        '
        'imgLstBatteryLevel
        '
        Me.imgLstBatteryLevel.ImageStream = CType(resources.GetObject("imgLstBatteryLevel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstBatteryLevel.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLstBatteryLevel.Images.SetKeyName(0, "Battery-Empty.png")
        Me.imgLstBatteryLevel.Images.SetKeyName(1, "Battery-Low.png")
        Me.imgLstBatteryLevel.Images.SetKeyName(2, "Battery-Medium.png")
        Me.imgLstBatteryLevel.Images.SetKeyName(3, "Battery-Full.png")
        Me.imgLstBatteryLevel.Images.SetKeyName(4, "Battery-Disconnected.png")
        '
        'panNav
        '
        Me.panNav.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.panNav.BackColor = System.Drawing.Color.Black
        Me.panNav.Controls.Add(Me.btnBegin)
        Me.panNav.Controls.Add(Me.btnPlay)
        Me.panNav.Controls.Add(Me.btnFF)
        Me.panNav.Controls.Add(Me.btnEnd)
        Me.panNav.Controls.Add(Me.btnRew)
        Me.panNav.Location = New System.Drawing.Point(482, 31)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(258, 58)
        Me.panNav.TabIndex = 24
        '
        'btnBegin
        '
        Me.btnBegin.BackColor = System.Drawing.Color.Transparent
        Me.btnBegin.FlatAppearance.BorderSize = 0
        Me.btnBegin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnBegin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBegin.ImageKey = "Begin.PNG"
        Me.btnBegin.ImageList = Me.imgLstNavigation
        Me.btnBegin.Location = New System.Drawing.Point(14, 9)
        Me.btnBegin.Name = "btnBegin"
        Me.btnBegin.Size = New System.Drawing.Size(38, 38)
        Me.btnBegin.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnBegin, "Jump to beginning")
        Me.btnBegin.UseVisualStyleBackColor = False
        '
        'imgLstNavigation
        '
        Me.imgLstNavigation.ImageStream = CType(resources.GetObject("imgLstNavigation.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstNavigation.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLstNavigation.Images.SetKeyName(0, "End.JPG")
        Me.imgLstNavigation.Images.SetKeyName(1, "Begin.PNG")
        Me.imgLstNavigation.Images.SetKeyName(2, "rewind.png")
        Me.imgLstNavigation.Images.SetKeyName(3, "Forward.PNG")
        Me.imgLstNavigation.Images.SetKeyName(4, "1302711574_media-playback-start-icon.ico")
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.Color.Transparent
        Me.btnPlay.FlatAppearance.BorderSize = 0
        Me.btnPlay.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlay.ImageKey = "BigPlay.PNG"
        Me.btnPlay.ImageList = Me.imgLstBig
        Me.btnPlay.Location = New System.Drawing.Point(102, 2)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(52, 52)
        Me.btnPlay.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnPlay, "Play the video")
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'imgLstBig
        '
        Me.imgLstBig.ImageStream = CType(resources.GetObject("imgLstBig.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstBig.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLstBig.Images.SetKeyName(0, "BigPlay.PNG")
        Me.imgLstBig.Images.SetKeyName(1, "BigPause.PNG")
        '
        'btnFF
        '
        Me.btnFF.BackColor = System.Drawing.Color.Transparent
        Me.btnFF.FlatAppearance.BorderSize = 0
        Me.btnFF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFF.ImageKey = "Forward.PNG"
        Me.btnFF.ImageList = Me.imgLstNavigation
        Me.btnFF.Location = New System.Drawing.Point(160, 9)
        Me.btnFF.Name = "btnFF"
        Me.btnFF.Size = New System.Drawing.Size(38, 38)
        Me.btnFF.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnFF, "Fast Forward")
        Me.btnFF.UseVisualStyleBackColor = False
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.Transparent
        Me.btnEnd.FlatAppearance.BorderSize = 0
        Me.btnEnd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnd.ImageKey = "End.JPG"
        Me.btnEnd.ImageList = Me.imgLstNavigation
        Me.btnEnd.Location = New System.Drawing.Point(204, 9)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(38, 38)
        Me.btnEnd.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnEnd, "Jump to end")
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'btnRew
        '
        Me.btnRew.BackColor = System.Drawing.Color.Transparent
        Me.btnRew.FlatAppearance.BorderSize = 0
        Me.btnRew.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnRew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRew.ImageKey = "rewind.png"
        Me.btnRew.ImageList = Me.imgLstNavigation
        Me.btnRew.Location = New System.Drawing.Point(58, 9)
        Me.btnRew.Name = "btnRew"
        Me.btnRew.Size = New System.Drawing.Size(38, 38)
        Me.btnRew.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnRew, "Rewind")
        Me.btnRew.UseVisualStyleBackColor = False
        '
        'lblEndTime
        '
        Me.lblEndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndTime.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblEndTime.Location = New System.Drawing.Point(854, 29)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(207, 19)
        Me.lblEndTime.TabIndex = 18
        Me.lblEndTime.Text = "0:00:00"
        Me.lblEndTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(164, 4)
        Me.TrackBar1.Maximum = 0
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(906, 23)
        Me.TrackBar1.TabIndex = 17
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'panLeft
        '
        Me.panLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.panLeft.Controls.Add(Me.lblMessageTitle)
        Me.panLeft.Controls.Add(Me.lblMessage)
        Me.panLeft.Controls.Add(Me.lblSettings)
        Me.panLeft.Controls.Add(Me.lvSettings)
        Me.panLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panLeft.Location = New System.Drawing.Point(0, 0)
        Me.panLeft.Name = "panLeft"
        Me.panLeft.Size = New System.Drawing.Size(164, 530)
        Me.panLeft.TabIndex = 0
        '
        'lblMessageTitle
        '
        Me.lblMessageTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessageTitle.BackColor = System.Drawing.Color.Black
        Me.lblMessageTitle.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessageTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMessageTitle.Location = New System.Drawing.Point(10, 405)
        Me.lblMessageTitle.Name = "lblMessageTitle"
        Me.lblMessageTitle.Size = New System.Drawing.Size(151, 20)
        Me.lblMessageTitle.TabIndex = 2
        Me.lblMessageTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.Black
        Me.lblMessage.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.AliceBlue
        Me.lblMessage.Location = New System.Drawing.Point(10, 424)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(150, 74)
        Me.lblMessage.TabIndex = 0
        '
        'lblSettings
        '
        Me.lblSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSettings.BackColor = System.Drawing.Color.Black
        Me.lblSettings.Image = My.Resources.Resources.settings
        Me.lblSettings.Location = New System.Drawing.Point(9, 505)
        Me.lblSettings.Name = "lblSettings"
        Me.lblSettings.Size = New System.Drawing.Size(149, 19)
        Me.lblSettings.TabIndex = 18
        Me.lblSettings.Visible = False
        '
        'lvSettings
        '
        Me.lvSettings.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.lvSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvSettings.BackColor = System.Drawing.Color.Black
        Me.lvSettings.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSettings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSettings.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvSettings.ForeColor = System.Drawing.Color.LightCyan
        Me.lvSettings.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSettings.HideSelection = False
        ListViewItem3.ToolTipText = "Settings"
        Me.lvSettings.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9})
        Me.lvSettings.LargeImageList = Me.imgLstOptions
        Me.lvSettings.Location = New System.Drawing.Point(7, 6)
        Me.lvSettings.MultiSelect = False
        Me.lvSettings.Name = "lvSettings"
        Me.lvSettings.Scrollable = False
        Me.lvSettings.ShowGroups = False
        Me.lvSettings.Size = New System.Drawing.Size(154, 518)
        Me.lvSettings.TabIndex = 1
        Me.lvSettings.UseCompatibleStateImageBehavior = False
        Me.lvSettings.View = System.Windows.Forms.View.Tile
        '
        'imgLstOptions
        '
        Me.imgLstOptions.ImageStream = CType(resources.GetObject("imgLstOptions.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstOptions.TransparentColor = System.Drawing.Color.Black
        Me.imgLstOptions.Images.SetKeyName(0, "full_screen2.JPG")
        Me.imgLstOptions.Images.SetKeyName(1, "settings.jpg")
        Me.imgLstOptions.Images.SetKeyName(2, "exit.jpg")
        Me.imgLstOptions.Images.SetKeyName(3, "list.jpg")
        Me.imgLstOptions.Images.SetKeyName(4, "tv2.JPG")
        Me.imgLstOptions.Images.SetKeyName(5, "select2.jpg")
        Me.imgLstOptions.Images.SetKeyName(6, "BackToTV.JPG")
        Me.imgLstOptions.Images.SetKeyName(7, "disable tv2.jpg")
        Me.imgLstOptions.Images.SetKeyName(8, "NFL Shield 32x32.png")
        Me.imgLstOptions.Images.SetKeyName(9, "NFLGame2.png")
        Me.imgLstOptions.Images.SetKeyName(10, "BackToTV_disable.jpg")
        Me.imgLstOptions.Images.SetKeyName(11, "NFL Shield 32x32_gray.png")
        Me.imgLstOptions.Images.SetKeyName(12, "imgTag.png")
        Me.imgLstOptions.Images.SetKeyName(13, "imgTagDisabled.png")
        Me.imgLstOptions.Images.SetKeyName(14, "imgHelp.png")
        Me.imgLstOptions.Images.SetKeyName(15, "imgTechnicalGuide.png")
        Me.imgLstOptions.Images.SetKeyName(16, "imgUserGuide.png")
        '
        'panPlayer
        '
        Me.panPlayer.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.panPlayer.Controls.Add(Me.lvHelpSubMenu)
        Me.panPlayer.Controls.Add(Me.lblUnavailable)
        Me.panPlayer.Controls.Add(Me.lvNFLSubMenu)
        Me.panPlayer.Controls.Add(Me.CalroMex)
        Me.panPlayer.Controls.Add(Me.LorleNia)
        Me.panPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panPlayer.Location = New System.Drawing.Point(164, 0)
        Me.panPlayer.Name = "panPlayer"
        Me.panPlayer.Size = New System.Drawing.Size(929, 530)
        Me.panPlayer.TabIndex = 17
        '
        'lvHelpSubMenu
        '
        Me.lvHelpSubMenu.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.lvHelpSubMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(114, Byte), Integer))
        Me.lvHelpSubMenu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvHelpSubMenu.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvHelpSubMenu.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvHelpSubMenu.ForeColor = System.Drawing.Color.LightCyan
        Me.lvHelpSubMenu.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvHelpSubMenu.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem10, ListViewItem11})
        Me.lvHelpSubMenu.LargeImageList = Me.imgLstOptions
        Me.lvHelpSubMenu.Location = New System.Drawing.Point(0, 302)
        Me.lvHelpSubMenu.MultiSelect = False
        Me.lvHelpSubMenu.Name = "lvHelpSubMenu"
        Me.lvHelpSubMenu.Scrollable = False
        Me.lvHelpSubMenu.Size = New System.Drawing.Size(153, 100)
        Me.lvHelpSubMenu.TabIndex = 22
        Me.lvHelpSubMenu.UseCompatibleStateImageBehavior = False
        Me.lvHelpSubMenu.View = System.Windows.Forms.View.Tile
        Me.lvHelpSubMenu.Visible = False
        '
        'lblUnavailable
        '
        Me.lblUnavailable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblUnavailable.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.lblUnavailable.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnavailable.ForeColor = System.Drawing.Color.White
        Me.lblUnavailable.Location = New System.Drawing.Point(137, 224)
        Me.lblUnavailable.Name = "lblUnavailable"
        Me.lblUnavailable.Size = New System.Drawing.Size(647, 75)
        Me.lblUnavailable.TabIndex = 22
        Me.lblUnavailable.Text = "Channel {0} is unavailable at this time"
        Me.lblUnavailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUnavailable.Visible = False
        '
        'lvNFLSubMenu
        '
        Me.lvNFLSubMenu.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.lvNFLSubMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(114, Byte), Integer))
        Me.lvNFLSubMenu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvNFLSubMenu.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvNFLSubMenu.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvNFLSubMenu.ForeColor = System.Drawing.Color.LightCyan
        Me.lvNFLSubMenu.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvNFLSubMenu.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem12, ListViewItem13})
        Me.lvNFLSubMenu.LargeImageList = Me.imgLstOptions
        Me.lvNFLSubMenu.Location = New System.Drawing.Point(0, 55)
        Me.lvNFLSubMenu.MultiSelect = False
        Me.lvNFLSubMenu.Name = "lvNFLSubMenu"
        Me.lvNFLSubMenu.Scrollable = False
        Me.lvNFLSubMenu.Size = New System.Drawing.Size(153, 100)
        Me.lvNFLSubMenu.TabIndex = 21
        Me.lvNFLSubMenu.UseCompatibleStateImageBehavior = False
        Me.lvNFLSubMenu.View = System.Windows.Forms.View.Tile
        Me.lvNFLSubMenu.Visible = False
        '
        'CalroMex
        '
        Me.CalroMex.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalroMex.Enabled = True
        Me.CalroMex.Location = New System.Drawing.Point(6, 6)
        Me.CalroMex.Margin = New System.Windows.Forms.Padding(4)
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.OcxState = CType(resources.GetObject("CalroMex.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CalroMex.Size = New System.Drawing.Size(916, 518)
        Me.CalroMex.TabIndex = 0
        Me.CalroMex.TabStop = False
        '
        'LorleNia
        '
        Me.LorleNia.Enabled = True
        Me.LorleNia.Location = New System.Drawing.Point(10, 640)
        Me.LorleNia.Name = "LorleNia"
        Me.LorleNia.OcxState = CType(resources.GetObject("LorleNia.OcxState"), System.Windows.Forms.AxHost.State)
        Me.LorleNia.Size = New System.Drawing.Size(192, 192)
        Me.LorleNia.TabIndex = 15
        Me.LorleNia.Visible = False
        '
        'imgLstXbox
        '
        Me.imgLstXbox.ImageStream = CType(resources.GetObject("imgLstXbox.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstXbox.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLstXbox.Images.SetKeyName(0, "Green")
        Me.imgLstXbox.Images.SetKeyName(1, "Red")
        Me.imgLstXbox.Images.SetKeyName(2, "Blue")
        Me.imgLstXbox.Images.SetKeyName(3, "Yellow")
        '
        'timerDiskSpace
        '
        Me.timerDiskSpace.Interval = 5000
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1093, 626)
        Me.Controls.Add(Me.panPlayer)
        Me.Controls.Add(Me.panLeft)
        Me.Controls.Add(Me.panBottom)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Text = "CalmeTia DVR"
        Me.panBottom.ResumeLayout(False)
        Me.panBottom.PerformLayout()
        Me.panNav.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLeft.ResumeLayout(False)
        Me.panPlayer.ResumeLayout(False)
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LorleNia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
