Imports Telerik.WinControls.UI

Namespace UserControls
Partial Class PlaySelectorControl

    ''' <summary>
    ''' Each Timer is created in InitializeComponent with this as its container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The timers belong to components, so they stop with the control.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when called from a finalizer, where other managed objects must
            ' not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base control is released even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' The play list and its filter on the left, the camera sources below it, the player on the right and the play description and bottom text under both.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim splitTop As New Telerik.WinControls.UI.SplitPanel()
        Dim splitLeft As New Telerik.WinControls.UI.SplitPanel()
        splitLeft.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Absolute
        splitLeft.SizeInfo.AbsoluteSize = New Size(360, 100)
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        Me.splitLeftBottom = New Telerik.WinControls.UI.SplitPanel()
        Me.pbxStar = New System.Windows.Forms.PictureBox()
        Me.lblMyCameraAngles = New System.Windows.Forms.Label()
        Me.splitMainRight = New Telerik.WinControls.UI.SplitPanel()
        Me.lblAggregate = New Label()
        Me.lblPlaylist = New Label()
        Me.ucPlayList = New PlayListControl()
        Me.Panel1 = New Panel()
        Me.lblMediaList = New Label()
        Me.lblPlayDesc = New Label()
        Me.ctrlCloudDownloadStatus = New CloudDownloadService.Controls.SYRITRACloudDownloadOverlay()
        Me.rddbtnFilter = New Telerik.WinControls.UI.RadDropDownButton()
        Me.rmnuFilterAll = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFilterOffense = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFilterDefense = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFilterKicks = New Telerik.WinControls.UI.RadMenuItem()
        Me.rmnuFilterPregame = New Telerik.WinControls.UI.RadMenuItem()
        Me.rlblVideoNotFound = New Telerik.WinControls.UI.RadLabel()
        Me.rlblVideoNotFoundPath = New Telerik.WinControls.UI.RadLabel()
        Me.rlblTimeCounter = New Telerik.WinControls.UI.RadLabel()
        Me.splitBottomLabel = New Telerik.WinControls.UI.SplitPanel()
        Me.rlblBottomText = New Telerik.WinControls.UI.RadLabel()
        Me.txtNotes = New TextBox()
        Me.cmnuPlays = New ContextMenuStrip()
        Me.mnuAddToPlaylist = New ToolStripMenuItem()
        Me.cMnuPlaySendTo = New ToolStripMenuItem()
        Me.cMnuPlayDelete = New ToolStripMenuItem()
        Me.ToolStripSeparator25 = New ToolStripSeparator()
        Me.cMnuPlayLoadGame = New ToolStripMenuItem()
        Me.ToolStripSeparator23 = New ToolStripSeparator()
        Me.cMnuPlayExtractVideoClips = New ToolStripMenuItem()
        Me.cMnuPlayExportData = New ToolStripMenuItem()
        Me.cMnuPlayTakeOffline = New ToolStripMenuItem()
        Me.ToolStripSeparator22 = New ToolStripSeparator()
        Me.mnuVideoProperties = New ToolStripMenuItem()
        Me.SaveFileDialog1 = New SaveFileDialog()
        Me.mTimerXMLDownloadedDownloadGame = New Timer(Me.components)
        Me.xbox360BatteryCheckTimer = New Timer(Me.components)
        Me.timerCheckMouse = New Timer(Me.components)
        Me.timerFrame = New Timer(Me.components)
        Me.timerAttendee = New Timer(Me.components)
        Me.timerOverlays = New Timer(Me.components)
        Me.timerTelestration = New Timer(Me.components)
        Me.mTimerSelectPlay = New Timer(Me.components)
        Me.rspltHorizontalSplit = New RadSplitContainer()
        Me.rspltVerticalSplit = New RadSplitContainer()
        Me.LorleNia = New AxLorleNia.AxLorleNiaAx()

        'CalroMex
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.Dock = DockStyle.Fill
        'splitLeftBottom
        Me.splitLeftBottom.Name = "splitLeftBottom"
        Me.splitLeftBottom.Dock = DockStyle.Bottom
        Me.splitLeftBottom.Height = 240
        'pbxStar
        Me.pbxStar.Name = "pbxStar"
        Me.pbxStar.Size = New Size(16, 16)
        Me.pbxStar.Location = New Point(130, 2)
        'lblMyCameraAngles
        Me.lblMyCameraAngles.Name = "lblMyCameraAngles"
        Me.lblMyCameraAngles.Text = "My Camera Angles"
        Me.lblMyCameraAngles.Dock = DockStyle.Top
        Me.lblMyCameraAngles.AutoSize = False
        Me.lblMyCameraAngles.Height = 20
        'splitMainRight
        Me.splitMainRight.Name = "splitMainRight"
        'lblAggregate
        Me.lblAggregate.Name = "lblAggregate"
        Me.lblAggregate.Text = "Aggregate"
        Me.lblAggregate.Dock = DockStyle.Left
        Me.lblAggregate.AutoSize = True
        Me.lblAggregate.Visible = False
        'lblPlaylist
        Me.lblPlaylist.Name = "lblPlaylist"
        Me.lblPlaylist.Text = "Playlist"
        Me.lblPlaylist.Dock = DockStyle.Left
        Me.lblPlaylist.AutoSize = True
        'ucPlayList
        Me.ucPlayList.Name = "ucPlayList"
        Me.ucPlayList.Dock = DockStyle.Fill
        'Panel1
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = DockStyle.Top
        Me.Panel1.Height = 30
        'lblMediaList
        Me.lblMediaList.Name = "lblMediaList"
        Me.lblMediaList.Text = "Media List"
        Me.lblMediaList.Dock = DockStyle.Left
        Me.lblMediaList.AutoSize = True
        'lblPlayDesc
        Me.lblPlayDesc.Name = "lblPlayDesc"
        Me.lblPlayDesc.Text = ""
        Me.lblPlayDesc.Dock = DockStyle.Top
        Me.lblPlayDesc.AutoSize = False
        Me.lblPlayDesc.Height = 20
        'ctrlCloudDownloadStatus
        Me.ctrlCloudDownloadStatus.Name = "ctrlCloudDownloadStatus"
        Me.ctrlCloudDownloadStatus.Visible = False
        'rddbtnFilter
        Me.rddbtnFilter.Name = "rddbtnFilter"
        Me.rddbtnFilter.Text = "Filter"
        Me.rddbtnFilter.Dock = DockStyle.Right
        Me.rddbtnFilter.Width = 90
        'rmnuFilterAll
        Me.rmnuFilterAll.Name = "rmnuFilterAll"
        Me.rmnuFilterAll.Text = "All"
        'rmnuFilterOffense
        Me.rmnuFilterOffense.Name = "rmnuFilterOffense"
        Me.rmnuFilterOffense.Text = "Offense"
        'rmnuFilterDefense
        Me.rmnuFilterDefense.Name = "rmnuFilterDefense"
        Me.rmnuFilterDefense.Text = "Defense"
        'rmnuFilterKicks
        Me.rmnuFilterKicks.Name = "rmnuFilterKicks"
        Me.rmnuFilterKicks.Text = "Kicks"
        'rmnuFilterPregame
        Me.rmnuFilterPregame.Name = "rmnuFilterPregame"
        Me.rmnuFilterPregame.Text = "Pregame"
        'rlblVideoNotFound
        Me.rlblVideoNotFound.Name = "rlblVideoNotFound"
        Me.rlblVideoNotFound.Text = "Video Not Found"
        Me.rlblVideoNotFound.Visible = False
        Me.rlblVideoNotFound.Location = New Point(20, 20)
        Me.rlblVideoNotFound.AutoSize = True
        'rlblVideoNotFoundPath
        Me.rlblVideoNotFoundPath.Name = "rlblVideoNotFoundPath"
        Me.rlblVideoNotFoundPath.Text = ""
        Me.rlblVideoNotFoundPath.Visible = False
        Me.rlblVideoNotFoundPath.Location = New Point(20, 45)
        Me.rlblVideoNotFoundPath.AutoSize = True
        'rlblTimeCounter
        Me.rlblTimeCounter.Name = "rlblTimeCounter"
        Me.rlblTimeCounter.Text = "00:00:00;00"
        Me.rlblTimeCounter.Dock = DockStyle.Right
        Me.rlblTimeCounter.AutoSize = False
        Me.rlblTimeCounter.Width = 110
        'splitBottomLabel
        Me.splitBottomLabel.Name = "splitBottomLabel"
        Me.splitBottomLabel.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Absolute
        Me.splitBottomLabel.SizeInfo.AbsoluteSize = New Size(100, 60)
        'rlblBottomText
        Me.rlblBottomText.Name = "rlblBottomText"
        Me.rlblBottomText.Text = ""
        Me.rlblBottomText.Dock = DockStyle.Fill
        'txtNotes
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Dock = DockStyle.Right
        Me.txtNotes.Width = 200
        Me.txtNotes.Visible = False
        'cmnuPlays
        'mnuAddToPlaylist
        Me.mnuAddToPlaylist.Name = "mnuAddToPlaylist"
        Me.mnuAddToPlaylist.Text = "Add To Playlist..."
        'cMnuPlaySendTo
        Me.cMnuPlaySendTo.Name = "cMnuPlaySendTo"
        Me.cMnuPlaySendTo.Text = "Send To..."
        'cMnuPlayDelete
        Me.cMnuPlayDelete.Name = "cMnuPlayDelete"
        Me.cMnuPlayDelete.Text = "Delete"
        'ToolStripSeparator25
        'cMnuPlayLoadGame
        Me.cMnuPlayLoadGame.Name = "cMnuPlayLoadGame"
        Me.cMnuPlayLoadGame.Text = "Load Game"
        'ToolStripSeparator23
        'cMnuPlayExtractVideoClips
        Me.cMnuPlayExtractVideoClips.Name = "cMnuPlayExtractVideoClips"
        Me.cMnuPlayExtractVideoClips.Text = "Extract Video Clips..."
        'cMnuPlayExportData
        Me.cMnuPlayExportData.Name = "cMnuPlayExportData"
        Me.cMnuPlayExportData.Text = "Export Data..."
        'cMnuPlayTakeOffline
        Me.cMnuPlayTakeOffline.Name = "cMnuPlayTakeOffline"
        Me.cMnuPlayTakeOffline.Text = "Take Offline..."
        'ToolStripSeparator22
        'mnuVideoProperties
        Me.mnuVideoProperties.Name = "mnuVideoProperties"
        Me.mnuVideoProperties.Text = "Video Properties..."
        'SaveFileDialog1
        'mTimerXMLDownloadedDownloadGame
        'xbox360BatteryCheckTimer
        'timerCheckMouse
        'timerFrame
        'timerAttendee
        'timerOverlays
        'timerTelestration
        'mTimerSelectPlay
        'rspltHorizontalSplit
        Me.rspltHorizontalSplit.Name = "rspltHorizontalSplit"
        Me.rspltHorizontalSplit.Dock = DockStyle.Fill
        Me.rspltHorizontalSplit.Orientation = Orientation.Horizontal
        'rspltVerticalSplit
        Me.rspltVerticalSplit.Name = "rspltVerticalSplit"
        Me.rspltVerticalSplit.Dock = DockStyle.Fill
        Me.rspltVerticalSplit.Orientation = Orientation.Vertical
        'LorleNia
        Me.LorleNia.Name = "LorleNia"
        Me.LorleNia.Visible = False

        Me.Controls.Add(Me.rspltHorizontalSplit)
        Me.Controls.Add(Me.LorleNia)
        Me.rspltHorizontalSplit.Controls.Add(splitTop)
        Me.rspltHorizontalSplit.Controls.Add(Me.splitBottomLabel)
        splitTop.Controls.Add(Me.rspltVerticalSplit)
        Me.rspltVerticalSplit.Controls.Add(splitLeft)
        Me.rspltVerticalSplit.Controls.Add(Me.splitMainRight)
        splitLeft.Controls.Add(Me.ucPlayList)
        splitLeft.Controls.Add(Me.Panel1)
        splitLeft.Controls.Add(Me.splitLeftBottom)
        Me.Panel1.Controls.Add(Me.rddbtnFilter)
        Me.Panel1.Controls.Add(Me.lblAggregate)
        Me.Panel1.Controls.Add(Me.lblPlaylist)
        Me.Panel1.Controls.Add(Me.lblMediaList)
        Me.splitLeftBottom.Controls.Add(Me.lblMyCameraAngles)
        Me.splitLeftBottom.Controls.Add(Me.pbxStar)
        Me.splitMainRight.Controls.Add(Me.CalroMex)
        Me.splitMainRight.Controls.Add(Me.rlblVideoNotFound)
        Me.splitMainRight.Controls.Add(Me.rlblVideoNotFoundPath)
        Me.splitMainRight.Controls.Add(Me.ctrlCloudDownloadStatus)
        Me.splitBottomLabel.Controls.Add(Me.rlblBottomText)
        Me.splitBottomLabel.Controls.Add(Me.txtNotes)
        Me.splitBottomLabel.Controls.Add(Me.rlblTimeCounter)
        Me.splitBottomLabel.Controls.Add(Me.lblPlayDesc)
        Me.cmnuPlays.Items.Add(Me.mnuAddToPlaylist)
        Me.cmnuPlays.Items.Add(Me.cMnuPlaySendTo)
        Me.cmnuPlays.Items.Add(Me.cMnuPlayDelete)
        Me.cmnuPlays.Items.Add(Me.ToolStripSeparator25)
        Me.cmnuPlays.Items.Add(Me.cMnuPlayLoadGame)
        Me.cmnuPlays.Items.Add(Me.ToolStripSeparator23)
        Me.cmnuPlays.Items.Add(Me.cMnuPlayExtractVideoClips)
        Me.cmnuPlays.Items.Add(Me.cMnuPlayExportData)
        Me.cmnuPlays.Items.Add(Me.cMnuPlayTakeOffline)
        Me.cmnuPlays.Items.Add(Me.ToolStripSeparator22)
        Me.cmnuPlays.Items.Add(Me.mnuVideoProperties)
        Me.rddbtnFilter.Items.Add(Me.rmnuFilterAll)
        Me.rddbtnFilter.Items.Add(Me.rmnuFilterOffense)
        Me.rddbtnFilter.Items.Add(Me.rmnuFilterDefense)
        Me.rddbtnFilter.Items.Add(Me.rmnuFilterKicks)
        Me.rddbtnFilter.Items.Add(Me.rmnuFilterPregame)
        Me.BackColor = Color.FromArgb(37, 37, 38)
        Me.ForeColor = Color.White
        Me.Size = New Size(1200, 700)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
