Partial Class frmMain

    ''' <summary>
    ''' The main window: the top bar with logo, menu links, search box and window buttons; the play selector; the status bar; the volume panel; and the menus the links open.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rpbxSearch = New Telerik.WinControls.UI.RadPictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSearchStatus = New System.Windows.Forms.Label()
        Me.pbxNFLShield = New System.Windows.Forms.PictureBox()
        Me.llFile = New System.Windows.Forms.LinkLabel()
        Me.pnlTopBar = New System.Windows.Forms.Panel()
        Me.llMedia = New System.Windows.Forms.LinkLabel()
        Me.pnlControlButtons = New System.Windows.Forms.Panel()
        Me.btnSearchPrev = New System.Windows.Forms.Button()
        Me.btnSearchNext = New System.Windows.Forms.Button()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnMaximize = New System.Windows.Forms.Button()
        Me.rpnlSearch = New Telerik.WinControls.UI.RadPanel()
        Me.rtxtSearch = New Telerik.WinControls.UI.RadTextBoxControl()
        Me.ucStatusBar = New UserControls.VisionStatusBarControl()
        Me.rmnuFile = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuOpenVideoFile = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuOpenVisionDvrRecording = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuPlayList = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuSelectGame = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuExplore = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFileSep1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuManageVideoPaths = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuConfigureDbConnections = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFileSep2 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuPrintPlays = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFileSep3 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuExit = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuHelp = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuUserGuide = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuTechnicalGuide = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuLatestReleaseNotes = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuHelpSep1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuDebug = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuHelpSep2 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuAbout = New Telerik.WinControls.UI.RadMenuItem()
        Me.llHelp = New System.Windows.Forms.LinkLabel()
        Me.llVideo = New LinkLabel()
        Me.rmnuVideo = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuAutoPlay = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuDualMonitorVideoClone = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuAdjustBrightness = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuVolumeMixer = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFullScreenOptions = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuMaintainAspectRatio = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuDisplayTopText = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuDisplayBottomText = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFullScreenMonitor = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFullScreen = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuHardwareAcceleration = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuAccelerateH264Decoding = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuAccelerateMPEG2Decoding = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuVideoSep1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuJumpForward = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuJumpBack = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuJumpToPosition = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuVideoSep2 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuRemoteEnabled = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuTimeCodeDisplay = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuDropFrame = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuNonDropFrame = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFrameCount = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuTimeCodeLocal = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuTimeCodeUtc = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuVideoSep3 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuFullScreenMonitorCombo = New Telerik.WinControls.UI.RadMenuComboItem()
        Me.rbtnClose = New Telerik.WinControls.UI.RadButton()
        Me.rmnuCapture = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuCurrentFrameImage = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuCopyToClipboard = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuSetCapturePath = New Telerik.WinControls.UI.RadMenuItem()
        Me.llCapture = New LinkLabel()
        Me.rmnuTools = New Telerik.WinControls.UI.RadContextMenu()
        Me.rmnuGameRoster = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuQuickSearch = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuCollaborationMode = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuTrainingVideoMode = New Telerik.WinControls.UI.RadMenuItem()
        Me.pbxSYRITRAShield = New System.Windows.Forms.PictureBox()
        Me.rmnuTelestration = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuToolsSep1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuTaggingShortcuts = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuPreferences = New Telerik.WinControls.UI.RadMenuItem()
        Me.llTools = New System.Windows.Forms.LinkLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.rmnuPresenter = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuAttendee = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuRegainControl = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuCollaborationModeSep1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.rmnuOpenPlayLists = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuPlaySearch = New Telerik.WinControls.UI.RadMenuItem()
        Me.rpnlVolumeMixer = New Telerik.WinControls.UI.RadPanel()
        Me.rtbVolume = New Telerik.WinControls.UI.RadTrackBar()
        Me.rbtnMute = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.FluentTheme1 = New Telerik.WinControls.Themes.FluentTheme()
        Me.CrystalDarkTheme1 = New Telerik.WinControls.Themes.CrystalDarkTheme()
        Me.rmnuAutoUpdate = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuHelpSep3 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
        Me.tblLayoutPnl = New TableLayoutPanel()
        Me.flPnlMenu = New FlowLayoutPanel()
        Me.flPnlLogo = New FlowLayoutPanel()
        Me.flPnlSearch = New FlowLayoutPanel()
        Me.tblPnlControls = New TableLayoutPanel()
        Me.ucPlaySelector = New UserControls.PlaySelectorControl()

        'rpbxSearch
        Me.rpbxSearch.Name = "rpbxSearch"
        Me.rpbxSearch.Size = New Size(24, 24)
        Me.rpbxSearch.Margin = New Padding(3, 10, 3, 0)
        'lblTitle
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "CalmeTia"
        Me.lblTitle.AutoSize = True
        Me.lblTitle.ForeColor = Color.White
        Me.lblTitle.Font = New Font("Tahoma", 12.0F, FontStyle.Bold)
        Me.lblTitle.Margin = New Padding(3, 8, 3, 0)
        'lblSearchStatus
        Me.lblSearchStatus.Name = "lblSearchStatus"
        Me.lblSearchStatus.Text = ""
        Me.lblSearchStatus.AutoSize = True
        Me.lblSearchStatus.ForeColor = Color.White
        Me.lblSearchStatus.Margin = New Padding(3, 14, 3, 0)
        'pbxNFLShield
        Me.pbxNFLShield.Name = "pbxNFLShield"
        Me.pbxNFLShield.Size = New Size(32, 32)
        Me.pbxNFLShield.SizeMode = PictureBoxSizeMode.Zoom
        'llFile
        Me.llFile.Name = "llFile"
        Me.llFile.Text = "File"
        Me.llFile.AutoSize = True
        Me.llFile.LinkColor = Color.White
        Me.llFile.Margin = New Padding(6, 12, 6, 0)
        'pnlTopBar
        Me.pnlTopBar.Name = "pnlTopBar"
        Me.pnlTopBar.Dock = DockStyle.Top
        Me.pnlTopBar.Height = 44
        Me.pnlTopBar.BackColor = Color.FromArgb(30, 30, 30)
        'llMedia
        Me.llMedia.Name = "llMedia"
        Me.llMedia.Text = "Media"
        Me.llMedia.AutoSize = True
        Me.llMedia.LinkColor = Color.White
        Me.llMedia.Margin = New Padding(6, 12, 6, 0)
        'pnlControlButtons
        Me.pnlControlButtons.Name = "pnlControlButtons"
        Me.pnlControlButtons.Size = New Size(110, 40)
        'btnSearchPrev
        Me.btnSearchPrev.Name = "btnSearchPrev"
        Me.btnSearchPrev.Text = "<"
        Me.btnSearchPrev.Size = New Size(26, 26)
        Me.btnSearchPrev.Margin = New Padding(3, 9, 3, 0)
        'btnSearchNext
        Me.btnSearchNext.Name = "btnSearchNext"
        Me.btnSearchNext.Text = ">"
        Me.btnSearchNext.Size = New Size(26, 26)
        Me.btnSearchNext.Margin = New Padding(3, 9, 3, 0)
        'btnMinimize
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Text = "_"
        Me.btnMinimize.Location = New Point(2, 6)
        Me.btnMinimize.Size = New Size(32, 28)
        'btnMaximize
        Me.btnMaximize.Name = "btnMaximize"
        Me.btnMaximize.Text = "[ ]"
        Me.btnMaximize.Location = New Point(38, 6)
        Me.btnMaximize.Size = New Size(32, 28)
        'rpnlSearch
        Me.rpnlSearch.Name = "rpnlSearch"
        Me.rpnlSearch.Size = New Size(220, 26)
        Me.rpnlSearch.Margin = New Padding(3, 9, 3, 0)
        'rtxtSearch
        Me.rtxtSearch.Name = "rtxtSearch"
        Me.rtxtSearch.Dock = DockStyle.Fill
        'ucStatusBar
        Me.ucStatusBar.Name = "ucStatusBar"
        Me.ucStatusBar.Dock = DockStyle.Bottom
        Me.ucStatusBar.Height = 28
        'rmnuFile
        'rmnuOpenVideoFile
        Me.rmnuOpenVideoFile.Name = "rmnuOpenVideoFile"
        Me.rmnuOpenVideoFile.Text = "Open Video File..."
        'rmnuOpenVisionDvrRecording
        Me.rmnuOpenVisionDvrRecording.Name = "rmnuOpenVisionDvrRecording"
        Me.rmnuOpenVisionDvrRecording.Text = "Open Vision DVR Recording..."
        'rmnuPlayList
        'rmnuSelectGame
        Me.rmnuSelectGame.Name = "rmnuSelectGame"
        Me.rmnuSelectGame.Text = "Select Game..."
        'rmnuExplore
        Me.rmnuExplore.Name = "rmnuExplore"
        Me.rmnuExplore.Text = "Explore..."
        'rmnuFileSep1
        'rmnuManageVideoPaths
        Me.rmnuManageVideoPaths.Name = "rmnuManageVideoPaths"
        Me.rmnuManageVideoPaths.Text = "Manage Video Paths..."
        'rmnuConfigureDbConnections
        Me.rmnuConfigureDbConnections.Name = "rmnuConfigureDbConnections"
        Me.rmnuConfigureDbConnections.Text = "Configure DB Connections..."
        'rmnuFileSep2
        'rmnuPrintPlays
        Me.rmnuPrintPlays.Name = "rmnuPrintPlays"
        Me.rmnuPrintPlays.Text = "Print Plays..."
        'rmnuFileSep3
        'rmnuExit
        Me.rmnuExit.Name = "rmnuExit"
        Me.rmnuExit.Text = "Exit"
        'rmnuHelp
        'rmnuUserGuide
        Me.rmnuUserGuide.Name = "rmnuUserGuide"
        Me.rmnuUserGuide.Text = "User Guide"
        'rmnuTechnicalGuide
        Me.rmnuTechnicalGuide.Name = "rmnuTechnicalGuide"
        Me.rmnuTechnicalGuide.Text = "Technical Guide"
        'rmnuLatestReleaseNotes
        Me.rmnuLatestReleaseNotes.Name = "rmnuLatestReleaseNotes"
        Me.rmnuLatestReleaseNotes.Text = "Latest Release Notes"
        'rmnuHelpSep1
        'rmnuDebug
        Me.rmnuDebug.Name = "rmnuDebug"
        Me.rmnuDebug.Text = "Debug..."
        'rmnuHelpSep2
        'rmnuAbout
        Me.rmnuAbout.Name = "rmnuAbout"
        Me.rmnuAbout.Text = "About..."
        'llHelp
        Me.llHelp.Name = "llHelp"
        Me.llHelp.Text = "Help"
        Me.llHelp.AutoSize = True
        Me.llHelp.LinkColor = Color.White
        Me.llHelp.Margin = New Padding(6, 12, 6, 0)
        'llVideo
        Me.llVideo.Name = "llVideo"
        Me.llVideo.Text = "Video"
        Me.llVideo.AutoSize = True
        Me.llVideo.LinkColor = Color.White
        Me.llVideo.Margin = New Padding(6, 12, 6, 0)
        'rmnuVideo
        'rmnuAutoPlay
        Me.rmnuAutoPlay.Name = "rmnuAutoPlay"
        Me.rmnuAutoPlay.Text = "Auto Play"
        Me.rmnuAutoPlay.CheckOnClick = True
        'rmnuDualMonitorVideoClone
        Me.rmnuDualMonitorVideoClone.Name = "rmnuDualMonitorVideoClone"
        Me.rmnuDualMonitorVideoClone.Text = "Dual Monitor Video Clone"
        Me.rmnuDualMonitorVideoClone.CheckOnClick = True
        'rmnuAdjustBrightness
        Me.rmnuAdjustBrightness.Name = "rmnuAdjustBrightness"
        Me.rmnuAdjustBrightness.Text = "Adjust Brightness..."
        'rmnuVolumeMixer
        Me.rmnuVolumeMixer.Name = "rmnuVolumeMixer"
        Me.rmnuVolumeMixer.Text = "Volume Mixer..."
        'rmnuFullScreenOptions
        Me.rmnuFullScreenOptions.Name = "rmnuFullScreenOptions"
        Me.rmnuFullScreenOptions.Text = "Full Screen Options"
        'rmnuMaintainAspectRatio
        Me.rmnuMaintainAspectRatio.Name = "rmnuMaintainAspectRatio"
        Me.rmnuMaintainAspectRatio.Text = "Maintain Aspect Ratio"
        Me.rmnuMaintainAspectRatio.CheckOnClick = True
        'rmnuDisplayTopText
        Me.rmnuDisplayTopText.Name = "rmnuDisplayTopText"
        Me.rmnuDisplayTopText.Text = "Display Top Text"
        Me.rmnuDisplayTopText.CheckOnClick = True
        'rmnuDisplayBottomText
        Me.rmnuDisplayBottomText.Name = "rmnuDisplayBottomText"
        Me.rmnuDisplayBottomText.Text = "Display Bottom Text"
        Me.rmnuDisplayBottomText.CheckOnClick = True
        'rmnuFullScreenMonitor
        Me.rmnuFullScreenMonitor.Name = "rmnuFullScreenMonitor"
        Me.rmnuFullScreenMonitor.Text = "Full Screen Monitor"
        'rmnuFullScreen
        Me.rmnuFullScreen.Name = "rmnuFullScreen"
        Me.rmnuFullScreen.Text = "Full Screen"
        'rmnuHardwareAcceleration
        Me.rmnuHardwareAcceleration.Name = "rmnuHardwareAcceleration"
        Me.rmnuHardwareAcceleration.Text = "Hardware Acceleration"
        'rmnuAccelerateH264Decoding
        Me.rmnuAccelerateH264Decoding.Name = "rmnuAccelerateH264Decoding"
        Me.rmnuAccelerateH264Decoding.Text = "Accelerate H.264 Decoding"
        Me.rmnuAccelerateH264Decoding.CheckOnClick = True
        'rmnuAccelerateMPEG2Decoding
        Me.rmnuAccelerateMPEG2Decoding.Name = "rmnuAccelerateMPEG2Decoding"
        Me.rmnuAccelerateMPEG2Decoding.Text = "Accelerate MPEG-2 Decoding"
        Me.rmnuAccelerateMPEG2Decoding.CheckOnClick = True
        'rmnuVideoSep1
        'rmnuJumpForward
        Me.rmnuJumpForward.Name = "rmnuJumpForward"
        Me.rmnuJumpForward.Text = "Jump Forward"
        'rmnuJumpBack
        Me.rmnuJumpBack.Name = "rmnuJumpBack"
        Me.rmnuJumpBack.Text = "Jump Back"
        'rmnuJumpToPosition
        Me.rmnuJumpToPosition.Name = "rmnuJumpToPosition"
        Me.rmnuJumpToPosition.Text = "Jump To Position..."
        'rmnuVideoSep2
        'rmnuRemoteEnabled
        Me.rmnuRemoteEnabled.Name = "rmnuRemoteEnabled"
        Me.rmnuRemoteEnabled.Text = "Remote Enabled"
        Me.rmnuRemoteEnabled.CheckOnClick = True
        'rmnuTimeCodeDisplay
        Me.rmnuTimeCodeDisplay.Name = "rmnuTimeCodeDisplay"
        Me.rmnuTimeCodeDisplay.Text = "Time Code Display"
        'rmnuDropFrame
        Me.rmnuDropFrame.Name = "rmnuDropFrame"
        Me.rmnuDropFrame.Text = "Drop Frame"
        Me.rmnuDropFrame.Tag = "Drop"
        'rmnuNonDropFrame
        Me.rmnuNonDropFrame.Name = "rmnuNonDropFrame"
        Me.rmnuNonDropFrame.Text = "Non-Drop Frame"
        Me.rmnuNonDropFrame.Tag = "NonDrop"
        'rmnuFrameCount
        Me.rmnuFrameCount.Name = "rmnuFrameCount"
        Me.rmnuFrameCount.Text = "Frame Count"
        Me.rmnuFrameCount.Tag = "FrameCount"
        'rmnuTimeCodeLocal
        Me.rmnuTimeCodeLocal.Name = "rmnuTimeCodeLocal"
        Me.rmnuTimeCodeLocal.Text = "Time of Day (Local)"
        Me.rmnuTimeCodeLocal.Tag = "TimecodeLocal"
        'rmnuTimeCodeUtc
        Me.rmnuTimeCodeUtc.Name = "rmnuTimeCodeUtc"
        Me.rmnuTimeCodeUtc.Text = "Time of Day (UTC)"
        Me.rmnuTimeCodeUtc.Tag = "TimecodeUTC"
        'rmnuVideoSep3
        'rmnuFullScreenMonitorCombo
        Me.rmnuFullScreenMonitorCombo.Name = "rmnuFullScreenMonitorCombo"
        'rbtnClose
        Me.rbtnClose.Name = "rbtnClose"
        Me.rbtnClose.Text = "X"
        Me.rbtnClose.Location = New Point(74, 6)
        Me.rbtnClose.Size = New Size(32, 28)
        'rmnuCapture
        'rmnuCurrentFrameImage
        Me.rmnuCurrentFrameImage.Name = "rmnuCurrentFrameImage"
        Me.rmnuCurrentFrameImage.Text = "Current Frame Image"
        'rmnuCopyToClipboard
        Me.rmnuCopyToClipboard.Name = "rmnuCopyToClipboard"
        Me.rmnuCopyToClipboard.Text = "Copy To Clipboard"
        Me.rmnuCopyToClipboard.CheckOnClick = True
        'rmnuSetCapturePath
        Me.rmnuSetCapturePath.Name = "rmnuSetCapturePath"
        Me.rmnuSetCapturePath.Text = "Set Capture Path..."
        'llCapture
        Me.llCapture.Name = "llCapture"
        Me.llCapture.Text = "Capture"
        Me.llCapture.AutoSize = True
        Me.llCapture.LinkColor = Color.White
        Me.llCapture.Margin = New Padding(6, 12, 6, 0)
        'rmnuTools
        'rmnuGameRoster
        Me.rmnuGameRoster.Name = "rmnuGameRoster"
        Me.rmnuGameRoster.Text = "Game Roster..."
        'rmnuQuickSearch
        Me.rmnuQuickSearch.Name = "rmnuQuickSearch"
        Me.rmnuQuickSearch.Text = "Quick Search..."
        'rmnuCollaborationMode
        Me.rmnuCollaborationMode.Name = "rmnuCollaborationMode"
        Me.rmnuCollaborationMode.Text = "Collaboration Mode"
        'rmnuTrainingVideoMode
        Me.rmnuTrainingVideoMode.Name = "rmnuTrainingVideoMode"
        Me.rmnuTrainingVideoMode.Text = "Training Video Mode"
        'pbxSYRITRAShield
        Me.pbxSYRITRAShield.Name = "pbxSYRITRAShield"
        Me.pbxSYRITRAShield.Size = New Size(32, 32)
        Me.pbxSYRITRAShield.SizeMode = PictureBoxSizeMode.Zoom
        'rmnuTelestration
        Me.rmnuTelestration.Name = "rmnuTelestration"
        Me.rmnuTelestration.Text = "Telestration"
        Me.rmnuTelestration.CheckOnClick = True
        'rmnuToolsSep1
        'rmnuTaggingShortcuts
        Me.rmnuTaggingShortcuts.Name = "rmnuTaggingShortcuts"
        Me.rmnuTaggingShortcuts.Text = "Tagging Shortcuts..."
        'rmnuPreferences
        Me.rmnuPreferences.Name = "rmnuPreferences"
        Me.rmnuPreferences.Text = "Preferences..."
        'llTools
        Me.llTools.Name = "llTools"
        Me.llTools.Text = "Tools"
        Me.llTools.AutoSize = True
        Me.llTools.LinkColor = Color.White
        Me.llTools.Margin = New Padding(6, 12, 6, 0)
        'OpenFileDialog1
        'rmnuPresenter
        Me.rmnuPresenter.Name = "rmnuPresenter"
        Me.rmnuPresenter.Text = "Presenter"
        'rmnuAttendee
        Me.rmnuAttendee.Name = "rmnuAttendee"
        Me.rmnuAttendee.Text = "Attendee"
        'rmnuRegainControl
        Me.rmnuRegainControl.Name = "rmnuRegainControl"
        Me.rmnuRegainControl.Text = "Regain Control"
        ' Shown by the code only while presenting.
        Me.rmnuRegainControl.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
        'rmnuCollaborationModeSep1
        Me.rmnuCollaborationModeSep1.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
        'rmnuOpenPlayLists
        Me.rmnuOpenPlayLists.Name = "rmnuOpenPlayLists"
        Me.rmnuOpenPlayLists.Text = "Playlists..."
        'rmnuPlaySearch
        Me.rmnuPlaySearch.Name = "rmnuPlaySearch"
        Me.rmnuPlaySearch.Text = "Play Search..."
        'rpnlVolumeMixer
        Me.rpnlVolumeMixer.Name = "rpnlVolumeMixer"
        Me.rpnlVolumeMixer.Size = New Size(220, 90)
        Me.rpnlVolumeMixer.Location = New Point(400, 60)
        Me.rpnlVolumeMixer.Visible = False
        'rtbVolume
        Me.rtbVolume.Name = "rtbVolume"
        Me.rtbVolume.Location = New Point(8, 30)
        Me.rtbVolume.Size = New Size(200, 24)
        Me.rtbVolume.Maximum = 100
        'rbtnMute
        Me.rbtnMute.Name = "rbtnMute"
        Me.rbtnMute.Text = "Mute"
        Me.rbtnMute.Location = New Point(140, 58)
        Me.rbtnMute.Size = New Size(70, 24)
        'RadLabel2
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Text = ""
        Me.RadLabel2.Location = New Point(8, 60)
        'RadLabel1
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Text = "Volume"
        Me.RadLabel1.Location = New Point(8, 8)
        'FluentTheme1
        'CrystalDarkTheme1
        'rmnuAutoUpdate
        Me.rmnuAutoUpdate.Name = "rmnuAutoUpdate"
        Me.rmnuAutoUpdate.Text = "Automatic Updates"
        Me.rmnuAutoUpdate.CheckOnClick = True
        'rmnuHelpSep3
        'tblLayoutPnl
        Me.tblLayoutPnl.Name = "tblLayoutPnl"
        Me.tblLayoutPnl.Dock = DockStyle.Fill
        Me.tblLayoutPnl.ColumnCount = 1
        Me.tblLayoutPnl.RowCount = 1
        'flPnlMenu
        Me.flPnlMenu.Name = "flPnlMenu"
        Me.flPnlMenu.Dock = DockStyle.Fill
        Me.flPnlMenu.WrapContents = False
        'flPnlLogo
        Me.flPnlLogo.Name = "flPnlLogo"
        Me.flPnlLogo.AutoSize = True
        Me.flPnlLogo.WrapContents = False
        'flPnlSearch
        Me.flPnlSearch.Name = "flPnlSearch"
        Me.flPnlSearch.Dock = DockStyle.Fill
        Me.flPnlSearch.WrapContents = False
        Me.flPnlSearch.FlowDirection = FlowDirection.RightToLeft
        'tblPnlControls
        Me.tblPnlControls.Name = "tblPnlControls"
        Me.tblPnlControls.Dock = DockStyle.Fill
        Me.tblPnlControls.ColumnCount = 4
        Me.tblPnlControls.RowCount = 1
        Me.tblPnlControls.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.tblPnlControls.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        Me.tblPnlControls.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        Me.tblPnlControls.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        'ucPlaySelector
        Me.ucPlaySelector.Name = "ucPlaySelector"
        Me.ucPlaySelector.Dock = DockStyle.Fill

        Me.Controls.Add(Me.tblLayoutPnl)
        Me.Controls.Add(Me.ucStatusBar)
        Me.Controls.Add(Me.pnlTopBar)
        Me.Controls.Add(Me.rpnlVolumeMixer)
        Me.tblLayoutPnl.Controls.Add(Me.ucPlaySelector)
        Me.pnlTopBar.Controls.Add(Me.tblPnlControls)
        Me.tblPnlControls.Controls.Add(Me.flPnlLogo)
        Me.tblPnlControls.Controls.Add(Me.flPnlMenu)
        Me.tblPnlControls.Controls.Add(Me.flPnlSearch)
        Me.tblPnlControls.Controls.Add(Me.pnlControlButtons)
        Me.flPnlLogo.Controls.Add(Me.pbxNFLShield)
        Me.flPnlLogo.Controls.Add(Me.pbxSYRITRAShield)
        Me.flPnlLogo.Controls.Add(Me.lblTitle)
        Me.flPnlMenu.Controls.Add(Me.llFile)
        Me.flPnlMenu.Controls.Add(Me.llMedia)
        Me.flPnlMenu.Controls.Add(Me.llVideo)
        Me.flPnlMenu.Controls.Add(Me.llCapture)
        Me.flPnlMenu.Controls.Add(Me.llTools)
        Me.flPnlMenu.Controls.Add(Me.llHelp)
        Me.flPnlSearch.Controls.Add(Me.rpbxSearch)
        Me.flPnlSearch.Controls.Add(Me.rpnlSearch)
        Me.flPnlSearch.Controls.Add(Me.btnSearchPrev)
        Me.flPnlSearch.Controls.Add(Me.btnSearchNext)
        Me.flPnlSearch.Controls.Add(Me.lblSearchStatus)
        Me.rpnlSearch.Controls.Add(Me.rtxtSearch)
        Me.pnlControlButtons.Controls.Add(Me.btnMinimize)
        Me.pnlControlButtons.Controls.Add(Me.btnMaximize)
        Me.pnlControlButtons.Controls.Add(Me.rbtnClose)
        Me.rpnlVolumeMixer.Controls.Add(Me.RadLabel1)
        Me.rpnlVolumeMixer.Controls.Add(Me.rtbVolume)
        Me.rpnlVolumeMixer.Controls.Add(Me.RadLabel2)
        Me.rpnlVolumeMixer.Controls.Add(Me.rbtnMute)
        Me.rmnuFile.Items.Add(Me.rmnuOpenVideoFile)
        Me.rmnuFile.Items.Add(Me.rmnuOpenVisionDvrRecording)
        Me.rmnuFile.Items.Add(Me.rmnuFileSep1)
        Me.rmnuFile.Items.Add(Me.rmnuManageVideoPaths)
        Me.rmnuFile.Items.Add(Me.rmnuConfigureDbConnections)
        Me.rmnuFile.Items.Add(Me.rmnuFileSep2)
        Me.rmnuFile.Items.Add(Me.rmnuPrintPlays)
        Me.rmnuFile.Items.Add(Me.rmnuFileSep3)
        Me.rmnuFile.Items.Add(Me.rmnuExit)
        Me.rmnuPlayList.Items.Add(Me.rmnuSelectGame)
        Me.rmnuPlayList.Items.Add(Me.rmnuExplore)
        Me.rmnuPlayList.Items.Add(Me.rmnuOpenPlayLists)
        Me.rmnuPlayList.Items.Add(Me.rmnuPlaySearch)
        Me.rmnuVideo.Items.Add(Me.rmnuAutoPlay)
        Me.rmnuVideo.Items.Add(Me.rmnuDualMonitorVideoClone)
        Me.rmnuVideo.Items.Add(Me.rmnuAdjustBrightness)
        Me.rmnuVideo.Items.Add(Me.rmnuVolumeMixer)
        Me.rmnuVideo.Items.Add(Me.rmnuFullScreenOptions)
        Me.rmnuFullScreenOptions.Items.Add(Me.rmnuMaintainAspectRatio)
        Me.rmnuFullScreenOptions.Items.Add(Me.rmnuDisplayTopText)
        Me.rmnuFullScreenOptions.Items.Add(Me.rmnuDisplayBottomText)
        Me.rmnuFullScreenOptions.Items.Add(Me.rmnuFullScreenMonitor)
        Me.rmnuFullScreenMonitor.Items.Add(Me.rmnuFullScreenMonitorCombo)
        Me.rmnuVideo.Items.Add(Me.rmnuFullScreen)
        Me.rmnuVideo.Items.Add(Me.rmnuHardwareAcceleration)
        Me.rmnuHardwareAcceleration.Items.Add(Me.rmnuAccelerateH264Decoding)
        Me.rmnuHardwareAcceleration.Items.Add(Me.rmnuAccelerateMPEG2Decoding)
        Me.rmnuVideo.Items.Add(Me.rmnuVideoSep1)
        Me.rmnuVideo.Items.Add(Me.rmnuJumpForward)
        Me.rmnuVideo.Items.Add(Me.rmnuJumpBack)
        Me.rmnuVideo.Items.Add(Me.rmnuJumpToPosition)
        Me.rmnuVideo.Items.Add(Me.rmnuVideoSep2)
        Me.rmnuVideo.Items.Add(Me.rmnuRemoteEnabled)
        Me.rmnuVideo.Items.Add(Me.rmnuTimeCodeDisplay)
        Me.rmnuTimeCodeDisplay.Items.Add(Me.rmnuDropFrame)
        Me.rmnuTimeCodeDisplay.Items.Add(Me.rmnuNonDropFrame)
        Me.rmnuTimeCodeDisplay.Items.Add(Me.rmnuFrameCount)
        Me.rmnuTimeCodeDisplay.Items.Add(Me.rmnuTimeCodeLocal)
        Me.rmnuTimeCodeDisplay.Items.Add(Me.rmnuTimeCodeUtc)
        Me.rmnuVideo.Items.Add(Me.rmnuVideoSep3)
        Me.rmnuCapture.Items.Add(Me.rmnuCurrentFrameImage)
        Me.rmnuCapture.Items.Add(Me.rmnuCopyToClipboard)
        Me.rmnuCapture.Items.Add(Me.rmnuSetCapturePath)
        Me.rmnuTools.Items.Add(Me.rmnuGameRoster)
        Me.rmnuTools.Items.Add(Me.rmnuQuickSearch)
        Me.rmnuTools.Items.Add(Me.rmnuCollaborationMode)
        Me.rmnuCollaborationMode.Items.Add(Me.rmnuPresenter)
        Me.rmnuCollaborationMode.Items.Add(Me.rmnuAttendee)
        Me.rmnuCollaborationMode.Items.Add(Me.rmnuCollaborationModeSep1)
        Me.rmnuCollaborationMode.Items.Add(Me.rmnuRegainControl)
        Me.rmnuTools.Items.Add(Me.rmnuTrainingVideoMode)
        Me.rmnuTools.Items.Add(Me.rmnuTelestration)
        Me.rmnuTools.Items.Add(Me.rmnuToolsSep1)
        Me.rmnuTools.Items.Add(Me.rmnuTaggingShortcuts)
        Me.rmnuTools.Items.Add(Me.rmnuPreferences)
        Me.rmnuHelp.Items.Add(Me.rmnuUserGuide)
        Me.rmnuHelp.Items.Add(Me.rmnuTechnicalGuide)
        Me.rmnuHelp.Items.Add(Me.rmnuLatestReleaseNotes)
        Me.rmnuHelp.Items.Add(Me.rmnuHelpSep1)
        Me.rmnuHelp.Items.Add(Me.rmnuDebug)
        Me.rmnuHelp.Items.Add(Me.rmnuHelpSep2)
        Me.rmnuHelp.Items.Add(Me.rmnuAbout)
        Me.rmnuHelp.Items.Add(Me.rmnuHelpSep3)
        Me.rmnuHelp.Items.Add(Me.rmnuAutoUpdate)
        Me.ClientSize = New Size(1280, 800)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "frmMain"
        Me.Text = "CalmeTia"
        Me.BackColor = Color.FromArgb(37, 37, 38)
        Me.KeyPreview = True
    End Sub

End Class
