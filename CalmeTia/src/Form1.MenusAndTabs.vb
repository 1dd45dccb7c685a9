Imports System.Windows
Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ServiceModel

Imports System.Management

Imports System.Net.Mail
Imports System.ComponentModel
Imports System.CodeDom.Compiler
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        '
        'lblVideoNotFoundPath
        '
        Me.lblVideoNotFoundPath.TabIndex = 57
        Me.lblVideoNotFoundPath.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMnuStrip
        '
        Me.MainMnuStrip.BackColor = System.Drawing.Color.Silver
        Me.MainMnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuCapture, Me.mnuVideo, Me.mnuTools, Me.mnuHelp, Me.txtMenuFind})
        Me.MainMnuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainMnuStrip.Name = "MainMnuStrip"
        Me.MainMnuStrip.Size = New System.Drawing.Size(1032, 27)
        Me.MainMnuStrip.TabIndex = 58
        Me.MainMnuStrip.Text = "MainMenuStrip"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_OpenVideoFile, Me.mnuOpenVendorDisk, Me.mnuFile_OpenVisionDVRRecording, Me.mnuImportDVD, Me.ToolStripSeparator7, Me.mnuVideoPath, Me.mnuConfigureConns, Me.ToolStripSeparator8, Me.mnuPrintPlays, Me.ToolStripSeparator9, Me.mnuFile_Exit})
        Me.mnuFile.ForeColor = System.Drawing.Color.Black
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 23)
        Me.mnuFile.Text = "File"
        '
        'mnuFile_OpenVideoFile
        '
        Me.mnuFile_OpenVideoFile.ForeColor = System.Drawing.Color.Black
        Me.mnuFile_OpenVideoFile.Name = "mnuFile_OpenVideoFile"
        Me.mnuFile_OpenVideoFile.Size = New System.Drawing.Size(220, 22)
        Me.mnuFile_OpenVideoFile.Text = "Open Video File"
        '
        'mnuOpenVendorDisk
        '
        Me.mnuOpenVendorDisk.ForeColor = System.Drawing.Color.Black
        Me.mnuOpenVendorDisk.Name = "mnuOpenVendorDisk"
        Me.mnuOpenVendorDisk.Size = New System.Drawing.Size(220, 22)
        Me.mnuOpenVendorDisk.Text = "Open Vendor Disk"
        '
        'mnuFile_OpenVisionDVRRecording
        '
        Me.mnuFile_OpenVisionDVRRecording.Name = "mnuFile_OpenVisionDVRRecording"
        Me.mnuFile_OpenVisionDVRRecording.Size = New System.Drawing.Size(220, 22)
        Me.mnuFile_OpenVisionDVRRecording.Text = "Open Vision DVR Recording"
        '
        'mnuImportDVD
        '
        Me.mnuImportDVD.ForeColor = System.Drawing.Color.Black
        Me.mnuImportDVD.Name = "mnuImportDVD"
        Me.mnuImportDVD.Size = New System.Drawing.Size(220, 22)
        Me.mnuImportDVD.Text = "Import DVD"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(217, 6)
        '
        'mnuVideoPath
        '
        Me.mnuVideoPath.ForeColor = System.Drawing.Color.Black
        Me.mnuVideoPath.Name = "mnuVideoPath"
        Me.mnuVideoPath.Size = New System.Drawing.Size(220, 22)
        Me.mnuVideoPath.Text = "Manage Video Paths"
        '
        'mnuConfigureConns
        '
        Me.mnuConfigureConns.ForeColor = System.Drawing.Color.Black
        Me.mnuConfigureConns.Name = "mnuConfigureConns"
        Me.mnuConfigureConns.Size = New System.Drawing.Size(220, 22)
        Me.mnuConfigureConns.Text = "Configure DB Connections"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(217, 6)
        '
        'mnuPrintPlays
        '
        Me.mnuPrintPlays.ForeColor = System.Drawing.Color.Black
        Me.mnuPrintPlays.Name = "mnuPrintPlays"
        Me.mnuPrintPlays.Size = New System.Drawing.Size(220, 22)
        Me.mnuPrintPlays.Text = "Print Plays"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.ForeColor = System.Drawing.Color.Black
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(217, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.ForeColor = System.Drawing.Color.Black
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.Size = New System.Drawing.Size(220, 22)
        Me.mnuFile_Exit.Text = "Exit"
        '
        'mnuCapture
        '
        Me.mnuCapture.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCaptureCurrentFrame, Me.mnuCaptureToClipboard, Me.mnuSetPath})
        Me.mnuCapture.Name = "mnuCapture"
        Me.mnuCapture.Size = New System.Drawing.Size(61, 23)
        Me.mnuCapture.Text = "Capture"
        '
        'mnuCaptureCurrentFrame
        '
        Me.mnuCaptureCurrentFrame.Name = "mnuCaptureCurrentFrame"
        Me.mnuCaptureCurrentFrame.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuCaptureCurrentFrame.Size = New System.Drawing.Size(223, 22)
        Me.mnuCaptureCurrentFrame.Text = "Current Frame Image"
        '
        'mnuCaptureToClipboard
        '
        Me.mnuCaptureToClipboard.Name = "mnuCaptureToClipboard"
        Me.mnuCaptureToClipboard.Size = New System.Drawing.Size(223, 22)
        Me.mnuCaptureToClipboard.Text = "Copy to Clipboard"
        '
        'mnuSetPath
        '
        Me.mnuSetPath.Name = "mnuSetPath"
        Me.mnuSetPath.Size = New System.Drawing.Size(223, 22)
        Me.mnuSetPath.Text = "Set Capture Path"
        '
        'mnuVideo
        '
        Me.mnuVideo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoPlay, Me.mnuDualVideo, Me.mnuAdjustBrightness, Me.mnuGammaCorrection, Me.mnuVolumeMixer, Me.mnuFullScreenOptions, Me.mnuFullScreen, Me.mnuHardwareAcceleration, Me.ToolStripSeparator10, Me.mnu1MinForward, Me.mnu1MinBack, Me.mnuGoToPosition, Me.ToolStripSeparator11, Me.mnuRemoteEnabled, Me.ToolStripSeparator13, Me.TimeCodeDisplayToolStripMenuItem})
        Me.mnuVideo.Name = "mnuVideo"
        Me.mnuVideo.Size = New System.Drawing.Size(49, 23)
        Me.mnuVideo.Text = "Video"
        '
        'mnuAutoPlay
        '
        Me.mnuAutoPlay.Checked = True
        Me.mnuAutoPlay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAutoPlay.Name = "mnuAutoPlay"
        Me.mnuAutoPlay.Size = New System.Drawing.Size(217, 22)
        Me.mnuAutoPlay.Text = "Auto Play"
        '
        'mnuDualVideo
        '
        Me.mnuDualVideo.Name = "mnuDualVideo"
        Me.mnuDualVideo.Size = New System.Drawing.Size(217, 22)
        Me.mnuDualVideo.Text = "Dual Monitor Video Clone"
        '
        'mnuAdjustBrightness
        '
        Me.mnuAdjustBrightness.Name = "mnuAdjustBrightness"
        Me.mnuAdjustBrightness.Size = New System.Drawing.Size(217, 22)
        Me.mnuAdjustBrightness.Text = "Adjust Brightness"
        '
        'mnuGammaCorrection
        '
        Me.mnuGammaCorrection.Name = "mnuGammaCorrection"
        Me.mnuGammaCorrection.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuGammaCorrection.Size = New System.Drawing.Size(217, 22)
        Me.mnuGammaCorrection.Text = "Gamma Correction"
        '
        'mnuVolumeMixer
        '
        Me.mnuVolumeMixer.Name = "mnuVolumeMixer"
        Me.mnuVolumeMixer.Size = New System.Drawing.Size(217, 22)
        Me.mnuVolumeMixer.Text = "Volume Mixer"
        '
        'mnuFullScreenOptions
        '
        Me.mnuFullScreenOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMaintainAspectRatio, Me.mnuDisplayTopText, Me.mnuDisplayBottomText, Me.mnuFullScreenMonitor})
        Me.mnuFullScreenOptions.Name = "mnuFullScreenOptions"
        Me.mnuFullScreenOptions.Size = New System.Drawing.Size(217, 22)
        Me.mnuFullScreenOptions.Text = "Full Screen Options"
        '
        'mnuMaintainAspectRatio
        '
        Me.mnuMaintainAspectRatio.Checked = True
        Me.mnuMaintainAspectRatio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMaintainAspectRatio.Name = "mnuMaintainAspectRatio"
        Me.mnuMaintainAspectRatio.Size = New System.Drawing.Size(190, 22)
        Me.mnuMaintainAspectRatio.Text = "Maintain Aspect Ratio"
        '
        'mnuDisplayTopText
        '
        Me.mnuDisplayTopText.Checked = True
        Me.mnuDisplayTopText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDisplayTopText.Name = "mnuDisplayTopText"
        Me.mnuDisplayTopText.Size = New System.Drawing.Size(190, 22)
        Me.mnuDisplayTopText.Text = "Display Top Text"
        '
        'mnuDisplayBottomText
        '
        Me.mnuDisplayBottomText.Checked = True
        Me.mnuDisplayBottomText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDisplayBottomText.Name = "mnuDisplayBottomText"
        Me.mnuDisplayBottomText.Size = New System.Drawing.Size(190, 22)
        Me.mnuDisplayBottomText.Text = "Display Bottom Text"
        '
        'mnuFullScreenMonitor
        '
        Me.mnuFullScreenMonitor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrpFullScreenMonitor})
        Me.mnuFullScreenMonitor.Name = "mnuFullScreenMonitor"
        Me.mnuFullScreenMonitor.Size = New System.Drawing.Size(190, 22)
        Me.mnuFullScreenMonitor.Text = "Full Screen Monitor"
        '
        'mnuDrpFullScreenMonitor
        '
        Me.mnuDrpFullScreenMonitor.AutoSize = False
        Me.mnuDrpFullScreenMonitor.BackColor = System.Drawing.Color.DimGray
        Me.mnuDrpFullScreenMonitor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnuDrpFullScreenMonitor.DropDownWidth = 40
        Me.mnuDrpFullScreenMonitor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.mnuDrpFullScreenMonitor.ForeColor = System.Drawing.Color.White
        Me.mnuDrpFullScreenMonitor.Name = "mnuDrpFullScreenMonitor"
        Me.mnuDrpFullScreenMonitor.Size = New System.Drawing.Size(40, 23)
        Me.mnuDrpFullScreenMonitor.Sorted = True
        '
        'mnuFullScreen
        '
        Me.mnuFullScreen.Name = "mnuFullScreen"
        Me.mnuFullScreen.Size = New System.Drawing.Size(217, 22)
        Me.mnuFullScreen.Text = "Full Screen        (Esc)"
        '
        'mnuHardwareAcceleration
        '
        Me.mnuHardwareAcceleration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAccelerateH264, Me.mnuAccelerateMPEG2})
        Me.mnuHardwareAcceleration.Name = "mnuHardwareAcceleration"
        Me.mnuHardwareAcceleration.Size = New System.Drawing.Size(217, 22)
        Me.mnuHardwareAcceleration.Text = "Hardware Acceleration"
        '
        'mnuAccelerateH264
        '
        Me.mnuAccelerateH264.Name = "mnuAccelerateH264"
        Me.mnuAccelerateH264.Size = New System.Drawing.Size(229, 22)
        Me.mnuAccelerateH264.Text = "Accelerate H.264 Decoding"
        '
        'mnuAccelerateMPEG2
        '
        Me.mnuAccelerateMPEG2.Name = "mnuAccelerateMPEG2"
        Me.mnuAccelerateMPEG2.Size = New System.Drawing.Size(229, 22)
        Me.mnuAccelerateMPEG2.Text = "Accelerate MPEG-2 Decoding"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(214, 6)
        '
        'mnu1MinForward
        '
        Me.mnu1MinForward.Name = "mnu1MinForward"
        Me.mnu1MinForward.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.mnu1MinForward.Size = New System.Drawing.Size(217, 22)
        Me.mnu1MinForward.Text = "Jump Forward"
        '
        'mnu1MinBack
        '
        Me.mnu1MinBack.Name = "mnu1MinBack"
        Me.mnu1MinBack.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.mnu1MinBack.Size = New System.Drawing.Size(217, 22)
        Me.mnu1MinBack.Text = "Jump Back"
        '
        'mnuGoToPosition
        '
        Me.mnuGoToPosition.Name = "mnuGoToPosition"
        Me.mnuGoToPosition.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuGoToPosition.Size = New System.Drawing.Size(217, 22)
        Me.mnuGoToPosition.Text = "Jump To Position"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(214, 6)
        '
        'mnuRemoteEnabled
        '
        Me.mnuRemoteEnabled.Checked = True
        Me.mnuRemoteEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuRemoteEnabled.Name = "mnuRemoteEnabled"
        Me.mnuRemoteEnabled.Size = New System.Drawing.Size(217, 22)
        Me.mnuRemoteEnabled.Text = "Remote Enabled"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(214, 6)
        '
        'TimeCodeDisplayToolStripMenuItem
        '
        Me.TimeCodeDisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDropFrame, Me.mnuNonDropFrame, Me.mnuFrameCount})
        Me.TimeCodeDisplayToolStripMenuItem.Name = "TimeCodeDisplayToolStripMenuItem"
        Me.TimeCodeDisplayToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.TimeCodeDisplayToolStripMenuItem.Text = "Time Code Display"
        '
        'mnuDropFrame
        '
        Me.mnuDropFrame.Checked = True
        Me.mnuDropFrame.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDropFrame.Name = "mnuDropFrame"
        Me.mnuDropFrame.Size = New System.Drawing.Size(164, 22)
        Me.mnuDropFrame.Text = "Drop Frame"
        '
        'mnuNonDropFrame
        '
        Me.mnuNonDropFrame.Name = "mnuNonDropFrame"
        Me.mnuNonDropFrame.Size = New System.Drawing.Size(164, 22)
        Me.mnuNonDropFrame.Text = "Non-Drop Frame"
        '
        'mnuFrameCount
        '
        Me.mnuFrameCount.Name = "mnuFrameCount"
        Me.mnuFrameCount.Size = New System.Drawing.Size(164, 22)
        Me.mnuFrameCount.Text = "Frame Count"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGameRoster, Me.mnuQuickSearch, Me.mnuPresentationMode, Me.mnuTrainingVideoMode, Me.mnuTelestration, Me.mnuTabletMode, Me.ToolStripSeparator14, Me.mnuTaggingShortcuts, Me.mnuPreferences})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 23)
        Me.mnuTools.Text = "Tools"
        '
        'mnuGameRoster
        '
        Me.mnuGameRoster.Name = "mnuGameRoster"
        Me.mnuGameRoster.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuGameRoster.Size = New System.Drawing.Size(186, 22)
        Me.mnuGameRoster.Text = "Game Roster"
        '
        'mnuQuickSearch
        '
        Me.mnuQuickSearch.Name = "mnuQuickSearch"
        Me.mnuQuickSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuQuickSearch.Size = New System.Drawing.Size(186, 22)
        Me.mnuQuickSearch.Text = "Quick Search"
        '
        'mnuPresentationMode
        '
        Me.mnuPresentationMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPresenter, Me.mnuRegainControl, Me.separatorRegainControl, Me.mnuAttendee})
        Me.mnuPresentationMode.Name = "mnuPresentationMode"
        Me.mnuPresentationMode.Size = New System.Drawing.Size(186, 22)
        Me.mnuPresentationMode.Text = "Collaboration Mode"
        '
        'mnuPresenter
        '
        Me.mnuPresenter.Name = "mnuPresenter"
        Me.mnuPresenter.Size = New System.Drawing.Size(153, 22)
        Me.mnuPresenter.Text = "Presenter"
        '
        'mnuRegainControl
        '
        Me.mnuRegainControl.Name = "mnuRegainControl"
        Me.mnuRegainControl.Size = New System.Drawing.Size(153, 22)
        Me.mnuRegainControl.Text = "Regain Control"
        Me.mnuRegainControl.Visible = False
        '
        'separatorRegainControl
        '
        Me.separatorRegainControl.Name = "separatorRegainControl"
        Me.separatorRegainControl.Size = New System.Drawing.Size(150, 6)
        Me.separatorRegainControl.Visible = False
        '
        'mnuAttendee
        '
        Me.mnuAttendee.Name = "mnuAttendee"
        Me.mnuAttendee.Size = New System.Drawing.Size(153, 22)
        Me.mnuAttendee.Text = "Attendee"
        '
        'mnuTrainingVideoMode
        '
        Me.mnuTrainingVideoMode.Name = "mnuTrainingVideoMode"
        Me.mnuTrainingVideoMode.Size = New System.Drawing.Size(186, 22)
        Me.mnuTrainingVideoMode.Text = "Training Video Mode"
        '
        'mnuTelestration
        '
        Me.mnuTelestration.Name = "mnuTelestration"
        Me.mnuTelestration.Size = New System.Drawing.Size(186, 22)
        Me.mnuTelestration.Text = "Telestration"
        '
        'mnuTabletMode
        '
        Me.mnuTabletMode.Name = "mnuTabletMode"
        Me.mnuTabletMode.Size = New System.Drawing.Size(186, 22)
        Me.mnuTabletMode.Text = "Tablet Mode"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(183, 6)
        '
        'mnuTaggingShortcuts
        '
        Me.mnuTaggingShortcuts.Name = "mnuTaggingShortcuts"
        Me.mnuTaggingShortcuts.Size = New System.Drawing.Size(186, 22)
        Me.mnuTaggingShortcuts.Text = "Tagging Shortcuts"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Name = "mnuPreferences"
        Me.mnuPreferences.Size = New System.Drawing.Size(186, 22)
        Me.mnuPreferences.Text = "Preferences"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUserGuide, Me.mnuTechnicalGuide, Me.mnuReleaseNotes, Me.ToolStripSeparator12, Me.mnuDebug, Me.ToolStripSeparator21, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 23)
        Me.mnuHelp.Text = "Help"
        '
        'mnuUserGuide
        '
        Me.mnuUserGuide.Name = "mnuUserGuide"
        Me.mnuUserGuide.Size = New System.Drawing.Size(181, 22)
        Me.mnuUserGuide.Text = "User Guide"
        '
        'mnuTechnicalGuide
        '
        Me.mnuTechnicalGuide.Name = "mnuTechnicalGuide"
        Me.mnuTechnicalGuide.Size = New System.Drawing.Size(181, 22)
        Me.mnuTechnicalGuide.Text = "Technical Guide"
        '
        'mnuReleaseNotes
        '
        Me.mnuReleaseNotes.Name = "mnuReleaseNotes"
        Me.mnuReleaseNotes.Size = New System.Drawing.Size(181, 22)
        Me.mnuReleaseNotes.Text = "Latest Release Notes"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(178, 6)
        '
        'mnuDebug
        '
        Me.mnuDebug.Name = "mnuDebug"
        Me.mnuDebug.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDebug.Size = New System.Drawing.Size(181, 22)
        Me.mnuDebug.Text = "Debug"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(181, 22)
        Me.mnuAbout.Text = "About"
        '
        'txtMenuFind
        '
        Me.txtMenuFind.AutoToolTip = True
        Me.txtMenuFind.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMenuFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMenuFind.ForeColor = System.Drawing.Color.DarkGray
        Me.txtMenuFind.Name = "txtMenuFind"
        Me.txtMenuFind.Size = New System.Drawing.Size(100, 23)
        Me.txtMenuFind.Text = "Find..."
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.DimGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.panPlayCount, Me.panRemote, Me.panCommand, Me.panMonitors, Me.panSearchTime, Me.panProgressLbl, Me.panProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 694)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1032, 22)
        Me.StatusStrip1.TabIndex = 59
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'panPlayCount
        '
        Me.panPlayCount.AutoSize = False
        Me.panPlayCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.panPlayCount.ForeColor = System.Drawing.Color.White
        Me.panPlayCount.Name = "panPlayCount"
        Me.panPlayCount.Size = New System.Drawing.Size(100, 17)
        Me.panPlayCount.Text = "Play Count:"
        Me.panPlayCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panRemote
        '
        Me.panRemote.AutoSize = False
        Me.panRemote.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.panRemote.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.panRemote.ForeColor = System.Drawing.Color.White
        Me.panRemote.Name = "panRemote"
        Me.panRemote.Size = New System.Drawing.Size(200, 17)
        Me.panRemote.Text = "Remote:"
        Me.panRemote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panCommand
        '
        Me.panCommand.AutoSize = False
        Me.panCommand.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.panCommand.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.panCommand.ForeColor = System.Drawing.Color.White
        Me.panCommand.Name = "panCommand"
        Me.panCommand.Size = New System.Drawing.Size(150, 17)
        Me.panCommand.Text = "Command:"
        Me.panCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panMonitors
        '
        Me.panMonitors.AutoSize = False
        Me.panMonitors.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.panMonitors.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.panMonitors.ForeColor = System.Drawing.Color.White
        Me.panMonitors.Name = "panMonitors"
        Me.panMonitors.Size = New System.Drawing.Size(100, 17)
        Me.panMonitors.Text = "Monitors:"
        Me.panMonitors.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panSearchTime
        '
        Me.panSearchTime.AutoSize = False
        Me.panSearchTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.panSearchTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.panSearchTime.ForeColor = System.Drawing.Color.White
        Me.panSearchTime.Name = "panSearchTime"
        Me.panSearchTime.Size = New System.Drawing.Size(130, 17)
        Me.panSearchTime.Text = "Search Time:"
        Me.panSearchTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panProgressLbl
        '
        Me.panProgressLbl.ForeColor = System.Drawing.Color.White
        Me.panProgressLbl.Name = "panProgressLbl"
        Me.panProgressLbl.Size = New System.Drawing.Size(89, 17)
        Me.panProgressLbl.Text = "Finding Video..."
        Me.panProgressLbl.Visible = False
        '
        'panProgress
        '
        Me.panProgress.Name = "panProgress"
        Me.panProgress.Size = New System.Drawing.Size(100, 16)
        Me.panProgress.Visible = False
        '
        'cMnuExplore
        '
        Me.cMnuExplore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefreshExploreNode})
        Me.cMnuExplore.Name = "cMnuExplore"
        Me.cMnuExplore.Size = New System.Drawing.Size(114, 26)
        '
        'mnuRefreshExploreNode
        '
        Me.mnuRefreshExploreNode.Name = "mnuRefreshExploreNode"
        Me.mnuRefreshExploreNode.Size = New System.Drawing.Size(113, 22)
        Me.mnuRefreshExploreNode.Text = "Refresh"
        '
        'cMnuPrintAggStats
        '
        Me.cMnuPrintAggStats.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddToPlaylistAggStats, Me.mnuPrintAggStats})
        Me.cMnuPrintAggStats.Name = "cMnuExplore"
        Me.cMnuPrintAggStats.Size = New System.Drawing.Size(151, 48)
        '
        'mnuAddToPlaylistAggStats
        '
        Me.mnuAddToPlaylistAggStats.Name = "mnuAddToPlaylistAggStats"
        Me.mnuAddToPlaylistAggStats.Size = New System.Drawing.Size(150, 22)
        Me.mnuAddToPlaylistAggStats.Text = "Add to Playlist"
        '
        'mnuPrintAggStats
        '
        Me.mnuPrintAggStats.Name = "mnuPrintAggStats"
        Me.mnuPrintAggStats.Size = New System.Drawing.Size(150, 22)
        Me.mnuPrintAggStats.Text = "Print"
        '
        'CalroMex
        '
        Me.CalroMex.Enabled = True
        Me.CalroMex.Location = New System.Drawing.Point(334, 58)
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.OcxState = CType(resources.GetObject("CalroMex.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CalroMex.Size = New System.Drawing.Size(640, 480)
        Me.CalroMex.TabIndex = 56
        '
        'LorleNia
        '
        Me.LorleNia.Enabled = True
        Me.LorleNia.Location = New System.Drawing.Point(83, 185)
        Me.LorleNia.Name = "LorleNia"
        Me.LorleNia.OcxState = CType(resources.GetObject("LorleNia.OcxState"), System.Windows.Forms.AxHost.State)
        Me.LorleNia.Size = New System.Drawing.Size(192, 192)
        Me.LorleNia.TabIndex = 1
        Me.LorleNia.Visible = False
        '
        'cMnuPlays
        '
        Me.cMnuPlays.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToPlaylistToolStripMenuItem, Me.cMnuPlaySendTo, Me.cMnuPlayDelete, Me.ToolStripSeparator23, Me.cMnuPlayLoadGame, Me.cMnuPlayExtractVideoClips, Me.cMnuPlayTakeOffline, Me.ToolStripSeparator22, Me.mnuVideoProperties})
        Me.cMnuPlays.Name = "cMnuPlays"
        Me.cMnuPlays.Size = New System.Drawing.Size(172, 170)
        '
        'AddToPlaylistToolStripMenuItem
        '
        Me.AddToPlaylistToolStripMenuItem.Name = "AddToPlaylistToolStripMenuItem"
        Me.AddToPlaylistToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.AddToPlaylistToolStripMenuItem.Text = "Add to Playlist"
        '
        'cMnuPlaySendTo
        '
        Me.cMnuPlaySendTo.Name = "cMnuPlaySendTo"
        Me.cMnuPlaySendTo.Size = New System.Drawing.Size(171, 22)
        Me.cMnuPlaySendTo.Text = "Send To..."
        '
        'cMnuPlayDelete
        '
        Me.cMnuPlayDelete.Name = "cMnuPlayDelete"
        Me.cMnuPlayDelete.Size = New System.Drawing.Size(171, 22)
        Me.cMnuPlayDelete.Text = "Delete"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(168, 6)
        '
        'cMnuPlayLoadGame
        '
        Me.cMnuPlayLoadGame.Name = "cMnuPlayLoadGame"
        Me.cMnuPlayLoadGame.Size = New System.Drawing.Size(171, 22)
        Me.cMnuPlayLoadGame.Text = "Load Game"
        '
        'cMnuPlayExtractVideoClips
        '
        Me.cMnuPlayExtractVideoClips.Name = "cMnuPlayExtractVideoClips"
        Me.cMnuPlayExtractVideoClips.Size = New System.Drawing.Size(171, 22)
        Me.cMnuPlayExtractVideoClips.Text = "Extract Video Clips"
        '
        'cMnuPlayTakeOffline
        '
        Me.cMnuPlayTakeOffline.Name = "cMnuPlayTakeOffline"
        Me.cMnuPlayTakeOffline.Size = New System.Drawing.Size(171, 22)
        Me.cMnuPlayTakeOffline.Text = "Take Offline"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(168, 6)
        '
        'mnuVideoProperties
        '
        Me.mnuVideoProperties.Name = "mnuVideoProperties"
        Me.mnuVideoProperties.Size = New System.Drawing.Size(171, 22)
        Me.mnuVideoProperties.Text = "Properties"
        '
        'timerListenToMicrophone
        '
        Me.timerListenToMicrophone.Interval = 50
        '
        'txtNotes
        '
        Me.txtNotes.Enabled = False
        Me.txtNotes.Location = New System.Drawing.Point(182, 530)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(0, 20)
        Me.txtNotes.TabIndex = 55
        Me.txtNotes.TabStop = False
        '
        'picFullScreen
        '
        Me.picFullScreen.BackColor = System.Drawing.Color.Black
        Me.picFullScreen.BackgroundImage = CType(resources.GetObject("picFullScreen.BackgroundImage"), System.Drawing.Image)
        Me.picFullScreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picFullScreen.Location = New System.Drawing.Point(933, 418)
        Me.picFullScreen.Name = "picFullScreen"
        Me.picFullScreen.Size = New System.Drawing.Size(41, 32)
        Me.picFullScreen.TabIndex = 71
        Me.picFullScreen.TabStop = False
        '
        'cMnuCloudPlaylist
        '
        Me.cMnuCloudPlaylist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCloudRefreshPlaylist})
        Me.cMnuCloudPlaylist.Name = "cMnuCloudPlaylist"
        Me.cMnuCloudPlaylist.Size = New System.Drawing.Size(114, 26)
        '
        'mnuCloudRefreshPlaylist
        '
        Me.mnuCloudRefreshPlaylist.Name = "mnuCloudRefreshPlaylist"
        Me.mnuCloudRefreshPlaylist.Size = New System.Drawing.Size(113, 22)
        Me.mnuCloudRefreshPlaylist.Text = "Refresh"
        '
        'lblFindStatus
        '
        Me.lblFindStatus.AutoSize = True
        Me.lblFindStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFindStatus.ForeColor = System.Drawing.Color.White
        Me.lblFindStatus.Location = New System.Drawing.Point(464, 7)
        Me.lblFindStatus.Name = "lblFindStatus"
        Me.lblFindStatus.Size = New System.Drawing.Size(0, 15)
        Me.lblFindStatus.TabIndex = 73
        Me.lblFindStatus.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.AllowDrop = True
        Me.TabControl1.BackColor = System.Drawing.Color.Gray
        Me.TabControl1.Controls.Add(Me.tabBasic)
        Me.TabControl1.Controls.Add(Me.tabTeam)
        Me.TabControl1.Controls.Add(Me.tabExplore)
        Me.TabControl1.Controls.Add(Me.tabGSIS)
        Me.TabControl1.Controls.Add(Me.tabPlaylists)
        Me.TabControl1.Controls.Add(Me.tabSearchGradedPlays)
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
        Me.TabControl1.Location = New System.Drawing.Point(2, 28)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 1)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(325, 139)
        Me.TabControl1.TabIndex = 0
        '
        'tabBasic
        '
        Me.tabBasic.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabBasic.Controls.Add(Me.btnRefreshGames)
        Me.tabBasic.Controls.Add(Me.cboLeague)
        Me.tabBasic.Controls.Add(Me.cboSeason)
        Me.tabBasic.Controls.Add(Me.cboPlayType)
        Me.tabBasic.Controls.Add(Me.drpGames)
        Me.tabBasic.Controls.Add(Me.Label1)
        Me.tabBasic.Controls.Add(Me.Label2)
        Me.tabBasic.Controls.Add(Me.Label3)
        Me.tabBasic.Controls.Add(Me.cboWeek)
        Me.tabBasic.Controls.Add(Me.cboSeasonType)
        Me.tabBasic.ForeColor = System.Drawing.Color.White
        Me.tabBasic.Location = New System.Drawing.Point(4, 24)
        Me.tabBasic.Name = "tabBasic"
        Me.tabBasic.Size = New System.Drawing.Size(317, 111)
        Me.tabBasic.TabIndex = 0
        Me.tabBasic.Text = "Week"
        '
        'btnRefreshGames
        '
        Me.btnRefreshGames.BackColor = System.Drawing.Color.DimGray
        Me.btnRefreshGames.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnRefreshGames.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshGames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshGames.ForeColor = System.Drawing.Color.White
        Me.btnRefreshGames.Location = New System.Drawing.Point(237, 74)
        Me.btnRefreshGames.Name = "btnRefreshGames"
        Me.btnRefreshGames.Size = New System.Drawing.Size(65, 23)
        Me.btnRefreshGames.TabIndex = 60
        Me.btnRefreshGames.Text = "Refresh"
        Me.btnRefreshGames.UseVisualStyleBackColor = False
        '
        'cboLeague
        '
        Me.cboLeague.BackColor = System.Drawing.Color.DimGray
        Me.cboLeague.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboLeague.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeague.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboLeague.Location = New System.Drawing.Point(47, 10)
        Me.cboLeague.Name = "cboLeague"
        Me.cboLeague.Size = New System.Drawing.Size(58, 21)
        Me.cboLeague.TabIndex = 1
        '
        'cboSeason
        '
        Me.cboSeason.BackColor = System.Drawing.Color.DimGray
        Me.cboSeason.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeason.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeason.Location = New System.Drawing.Point(115, 10)
        Me.cboSeason.Name = "cboSeason"
        Me.cboSeason.Size = New System.Drawing.Size(58, 21)
        Me.cboSeason.TabIndex = 1
        '
        'cboPlayType
        '
        Me.cboPlayType.BackColor = System.Drawing.Color.DimGray
        Me.cboPlayType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboPlayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboPlayType.Items.AddRange(New Object() {"Offense", "Defense", "Kicks", "All"})
        Me.cboPlayType.Location = New System.Drawing.Point(47, 74)
        Me.cboPlayType.Name = "cboPlayType"
        Me.cboPlayType.Size = New System.Drawing.Size(68, 21)
        Me.cboPlayType.TabIndex = 5
        '
        'drpGames
        '
        Me.drpGames.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.drpGames.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.drpGames.BackColor = System.Drawing.Color.DimGray
        Me.drpGames.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.drpGames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drpGames.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.drpGames.Location = New System.Drawing.Point(47, 42)
        Me.drpGames.MaxDropDownItems = 17
        Me.drpGames.Name = "drpGames"
        Me.drpGames.Size = New System.Drawing.Size(255, 21)
        Me.drpGames.Sorted = True
        Me.drpGames.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "Week:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Games:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Plays:"
        '
        'cboWeek
        '
        Me.cboWeek.BackColor = System.Drawing.Color.DimGray
        Me.cboWeek.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeek.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboWeek.Location = New System.Drawing.Point(252, 10)
        Me.cboWeek.MaxDropDownItems = 17
        Me.cboWeek.Name = "cboWeek"
        Me.cboWeek.Size = New System.Drawing.Size(50, 21)
        Me.cboWeek.Sorted = True
        Me.cboWeek.TabIndex = 3
        '
        'cboSeasonType
        '
        Me.cboSeasonType.BackColor = System.Drawing.Color.DimGray
        Me.cboSeasonType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboSeasonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeasonType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeasonType.Location = New System.Drawing.Point(183, 10)
        Me.cboSeasonType.Name = "cboSeasonType"
        Me.cboSeasonType.Size = New System.Drawing.Size(58, 21)
        Me.cboSeasonType.TabIndex = 2
        '
        'tabTeam
        '
        Me.tabTeam.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabTeam.Controls.Add(Me.cboPlayTypeTeam)
        Me.tabTeam.Controls.Add(Me.Label47)
        Me.tabTeam.Controls.Add(Me.cboLeagueTeam)
        Me.tabTeam.Controls.Add(Me.Label46)
        Me.tabTeam.Controls.Add(Me.cboSeasonTeam)
        Me.tabTeam.Controls.Add(Me.cboGamesTeam)
        Me.tabTeam.Controls.Add(Me.Label45)
        Me.tabTeam.Controls.Add(Me.Label43)
        Me.tabTeam.Controls.Add(Me.cboClubTeam)
        Me.tabTeam.Controls.Add(Me.Label44)
        Me.tabTeam.Location = New System.Drawing.Point(4, 24)
        Me.tabTeam.Name = "tabTeam"
        Me.tabTeam.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTeam.Size = New System.Drawing.Size(317, 111)
        Me.tabTeam.TabIndex = 5
        Me.tabTeam.Text = "Team"
        '
        'cboPlayTypeTeam
        '
        Me.cboPlayTypeTeam.BackColor = System.Drawing.Color.DimGray
        Me.cboPlayTypeTeam.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboPlayTypeTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayTypeTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboPlayTypeTeam.Items.AddRange(New Object() {"Offense", "Defense", "Kicks", "All"})
        Me.cboPlayTypeTeam.Location = New System.Drawing.Point(244, 10)
        Me.cboPlayTypeTeam.Name = "cboPlayTypeTeam"
        Me.cboPlayTypeTeam.Size = New System.Drawing.Size(66, 21)
        Me.cboPlayTypeTeam.TabIndex = 60
        '
        'Label47
        '
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Location = New System.Drawing.Point(209, 15)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(48, 16)
        Me.Label47.TabIndex = 61
        Me.Label47.Text = "Plays:"
        '
        'cboLeagueTeam
        '
        Me.cboLeagueTeam.BackColor = System.Drawing.Color.DimGray
        Me.cboLeagueTeam.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboLeagueTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeagueTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboLeagueTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLeagueTeam.Items.AddRange(New Object() {"NFL", "NCAA"})
        Me.cboLeagueTeam.Location = New System.Drawing.Point(47, 10)
        Me.cboLeagueTeam.Name = "cboLeagueTeam"
        Me.cboLeagueTeam.Size = New System.Drawing.Size(58, 21)
        Me.cboLeagueTeam.TabIndex = 56
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Location = New System.Drawing.Point(3, 15)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(56, 16)
        Me.Label46.TabIndex = 57
        Me.Label46.Text = "League:"
        '
        'cboSeasonTeam
        '
        Me.cboSeasonTeam.BackColor = System.Drawing.Color.DimGray
        Me.cboSeasonTeam.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboSeasonTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeasonTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeasonTeam.Location = New System.Drawing.Point(150, 10)
        Me.cboSeasonTeam.Name = "cboSeasonTeam"
        Me.cboSeasonTeam.Size = New System.Drawing.Size(58, 21)
        Me.cboSeasonTeam.TabIndex = 55
        '
        'cboGamesTeam
        '
        Me.cboGamesTeam.BackColor = System.Drawing.Color.DimGray
        Me.cboGamesTeam.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboGamesTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGamesTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboGamesTeam.Location = New System.Drawing.Point(47, 74)
        Me.cboGamesTeam.MaxDropDownItems = 17
        Me.cboGamesTeam.Name = "cboGamesTeam"
        Me.cboGamesTeam.Size = New System.Drawing.Size(263, 21)
        Me.cboGamesTeam.TabIndex = 53
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.White
        Me.Label45.Location = New System.Drawing.Point(3, 79)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(53, 16)
        Me.Label45.TabIndex = 54
        Me.Label45.Text = "Games:"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Location = New System.Drawing.Point(106, 15)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(56, 16)
        Me.Label43.TabIndex = 12
        Me.Label43.Text = "Season:"
        '
        'cboClubTeam
        '
        Me.cboClubTeam.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboClubTeam.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboClubTeam.BackColor = System.Drawing.Color.DimGray
        Me.cboClubTeam.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboClubTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClubTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboClubTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClubTeam.Location = New System.Drawing.Point(47, 42)
        Me.cboClubTeam.Name = "cboClubTeam"
        Me.cboClubTeam.Size = New System.Drawing.Size(263, 21)
        Me.cboClubTeam.TabIndex = 13
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.White
        Me.Label44.Location = New System.Drawing.Point(3, 48)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(40, 16)
        Me.Label44.TabIndex = 14
        Me.Label44.Text = "Team:"
        '
        'tabExplore
        '
        Me.tabExplore.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabExplore.Controls.Add(Me.cboViewExplore)
        Me.tabExplore.Controls.Add(Me.cboPlayTypeExplore)
        Me.tabExplore.Controls.Add(Me.btnMinimizeExplore)
        Me.tabExplore.Controls.Add(Me.trvExplore)
        Me.tabExplore.Controls.Add(Me.Label11)
        Me.tabExplore.Location = New System.Drawing.Point(4, 24)
        Me.tabExplore.Name = "tabExplore"
        Me.tabExplore.Size = New System.Drawing.Size(317, 111)
        Me.tabExplore.TabIndex = 3
        Me.tabExplore.Text = "Explore"
        '
        'cboViewExplore
        '
        Me.cboViewExplore.BackColor = System.Drawing.Color.DimGray
        Me.cboViewExplore.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboViewExplore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewExplore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboViewExplore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboViewExplore.Items.AddRange(New Object() {"Simple View", "Detailed View"})
        Me.cboViewExplore.Location = New System.Drawing.Point(85, 502)
        Me.cboViewExplore.Name = "cboViewExplore"
        Me.cboViewExplore.Size = New System.Drawing.Size(98, 21)
        Me.cboViewExplore.TabIndex = 74
        '
        'cboPlayTypeExplore
        '
        Me.cboPlayTypeExplore.BackColor = System.Drawing.Color.DimGray
        Me.cboPlayTypeExplore.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboPlayTypeExplore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayTypeExplore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboPlayTypeExplore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPlayTypeExplore.Items.AddRange(New Object() {"Offense", "Defense", "Kicks", "All"})
        Me.cboPlayTypeExplore.Location = New System.Drawing.Point(2, 502)
        Me.cboPlayTypeExplore.Name = "cboPlayTypeExplore"
        Me.cboPlayTypeExplore.Size = New System.Drawing.Size(68, 21)
        Me.cboPlayTypeExplore.TabIndex = 64
        '
        'trvExplore
        '
        Me.trvExplore.AllowDrop = True
        Me.trvExplore.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.trvExplore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvExplore.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvExplore.ForeColor = System.Drawing.Color.White
        Me.trvExplore.HideSelection = False
        Me.trvExplore.Location = New System.Drawing.Point(1, 22)
        Me.trvExplore.Name = "trvExplore"
        Me.trvExplore.Size = New System.Drawing.Size(1013, 478)
        Me.trvExplore.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(-1, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Media"
        '
        'tabGSIS
        '
        Me.tabGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabGSIS.Controls.Add(Me.grpPlayStatistics)
        Me.tabGSIS.Controls.Add(Me.grpSortingGSIS)
        Me.tabGSIS.Controls.Add(Me.btnLoadSearch)
        Me.tabGSIS.Controls.Add(Me.btnSaveSearch)
        Me.tabGSIS.Controls.Add(Me.grpBoxPP)
        Me.tabGSIS.Controls.Add(Me.grpPlayDescription)
        Me.tabGSIS.Controls.Add(Me.btnMinimizeAdvanced)
    End Sub
End Class
