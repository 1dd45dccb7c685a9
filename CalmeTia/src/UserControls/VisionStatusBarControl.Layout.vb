Namespace UserControls
Partial Class VisionStatusBarControl

    ''' <summary>
    ''' One row of header and value labels, the media center status, the progress bar and the stop and mute buttons.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpnlStatusPanel = New TableLayoutPanel()
        Me.lblStatusHeader = New Label()
        Me.lblStatus = New Label()
        Me.lblPlayHeader = New Label()
        Me.lblPlay = New Label()
        Me.lblRemoteHeader = New Label()
        Me.lblRemote = New Label()
        Me.lblCommand = New Label()
        Me.lblCommandHeader = New Label()
        Me.lblMonitors = New Label()
        Me.lblMonitorsHeader = New Label()
        Me.lblMediaCenterHeader = New Label()
        Me.lblSearchTimeHeader = New Label()
        Me.ToolTip1 = New ToolTip()
        Me.lblSearchTime = New Label()
        Me.btnVolumeMute = New Button()
        Me.lblPlayIdHeader = New Label()
        Me.lblPlayId = New Label()
        Me.lblGameKeyHeader = New Label()
        Me.lblGameKey = New Label()
        Me.lblMediaFileHeader = New Label()
        Me.lblMediaFile = New Label()
        Me.pnlMediaCenter = New Panel()
        Me.lblMediaCenterStatus = New CloudDownloadService.Controls.SYRITRAFlickerToolbarLabel()
        Me.pbxMediaCenterActiveIcon = New Telerik.WinControls.UI.RadPictureBox()
        Me.lblProgressHeader = New Label()
        Me.rpbrProgress = New Telerik.WinControls.UI.RadProgressBar()
        Me.btnStopCloudDownload = New Button()

        'tlpnlStatusPanel
        Me.tlpnlStatusPanel.Name = "tlpnlStatusPanel"
        Me.tlpnlStatusPanel.Dock = DockStyle.Fill
        Me.tlpnlStatusPanel.ColumnCount = 24
        Me.tlpnlStatusPanel.RowCount = 1
        Me.tlpnlStatusPanel.GrowStyle = TableLayoutPanelGrowStyle.AddColumns
        'lblStatusHeader
        Me.lblStatusHeader.Name = "lblStatusHeader"
        Me.lblStatusHeader.Text = "Status:"
        'lblStatus
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Text = ""
        'lblPlayHeader
        Me.lblPlayHeader.Name = "lblPlayHeader"
        Me.lblPlayHeader.Text = "Play:"
        'lblPlay
        Me.lblPlay.Name = "lblPlay"
        Me.lblPlay.Text = ""
        'lblRemoteHeader
        Me.lblRemoteHeader.Name = "lblRemoteHeader"
        Me.lblRemoteHeader.Text = "Remote:"
        'lblRemote
        Me.lblRemote.Name = "lblRemote"
        Me.lblRemote.Text = ""
        'lblCommand
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Text = ""
        'lblCommandHeader
        Me.lblCommandHeader.Name = "lblCommandHeader"
        Me.lblCommandHeader.Text = "Command:"
        'lblMonitors
        Me.lblMonitors.Name = "lblMonitors"
        Me.lblMonitors.Text = ""
        'lblMonitorsHeader
        Me.lblMonitorsHeader.Name = "lblMonitorsHeader"
        Me.lblMonitorsHeader.Text = "Monitors:"
        'lblMediaCenterHeader
        Me.lblMediaCenterHeader.Name = "lblMediaCenterHeader"
        Me.lblMediaCenterHeader.Text = "Downloads:"
        'lblSearchTimeHeader
        Me.lblSearchTimeHeader.Name = "lblSearchTimeHeader"
        Me.lblSearchTimeHeader.Text = "Search Time:"
        'ToolTip1
        'lblSearchTime
        Me.lblSearchTime.Name = "lblSearchTime"
        Me.lblSearchTime.Text = ""
        'btnVolumeMute
        Me.btnVolumeMute.Name = "btnVolumeMute"
        Me.btnVolumeMute.Text = ""
        Me.btnVolumeMute.Size = New Size(28, 24)
        Me.btnVolumeMute.FlatStyle = FlatStyle.Flat
        'lblPlayIdHeader
        Me.lblPlayIdHeader.Name = "lblPlayIdHeader"
        Me.lblPlayIdHeader.Text = "Play ID:"
        'lblPlayId
        Me.lblPlayId.Name = "lblPlayId"
        Me.lblPlayId.Text = ""
        'lblGameKeyHeader
        Me.lblGameKeyHeader.Name = "lblGameKeyHeader"
        Me.lblGameKeyHeader.Text = "Game Key:"
        'lblGameKey
        Me.lblGameKey.Name = "lblGameKey"
        Me.lblGameKey.Text = ""
        'lblMediaFileHeader
        Me.lblMediaFileHeader.Name = "lblMediaFileHeader"
        Me.lblMediaFileHeader.Text = "Media File:"
        'lblMediaFile
        Me.lblMediaFile.Name = "lblMediaFile"
        Me.lblMediaFile.Text = ""
        'pnlMediaCenter
        Me.pnlMediaCenter.Name = "pnlMediaCenter"
        Me.pnlMediaCenter.Size = New Size(90, 22)
        'lblMediaCenterStatus
        Me.lblMediaCenterStatus.Name = "lblMediaCenterStatus"
        Me.lblMediaCenterStatus.Dock = DockStyle.Fill
        'pbxMediaCenterActiveIcon
        Me.pbxMediaCenterActiveIcon.Name = "pbxMediaCenterActiveIcon"
        Me.pbxMediaCenterActiveIcon.Dock = DockStyle.Right
        Me.pbxMediaCenterActiveIcon.Width = 22
        'lblProgressHeader
        Me.lblProgressHeader.Name = "lblProgressHeader"
        Me.lblProgressHeader.Text = "Progress"
        'rpbrProgress
        Me.rpbrProgress.Name = "rpbrProgress"
        Me.rpbrProgress.Size = New Size(100, 18)
        'btnStopCloudDownload
        Me.btnStopCloudDownload.Name = "btnStopCloudDownload"
        Me.btnStopCloudDownload.Text = "Stop"
        Me.btnStopCloudDownload.Size = New Size(45, 24)
        Me.btnStopCloudDownload.FlatStyle = FlatStyle.Flat

        Me.Controls.Add(Me.tlpnlStatusPanel)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblStatusHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblStatus)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblPlayHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblPlay)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblPlayIdHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblPlayId)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblGameKeyHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblGameKey)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblMediaFileHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblMediaFile)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblRemoteHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblRemote)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblCommandHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblCommand)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblMonitorsHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblMonitors)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblMediaCenterHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.pnlMediaCenter)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblSearchTimeHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblSearchTime)
        Me.tlpnlStatusPanel.Controls.Add(Me.lblProgressHeader)
        Me.tlpnlStatusPanel.Controls.Add(Me.rpbrProgress)
        Me.tlpnlStatusPanel.Controls.Add(Me.btnStopCloudDownload)
        Me.tlpnlStatusPanel.Controls.Add(Me.btnVolumeMute)
        Me.pnlMediaCenter.Controls.Add(Me.lblMediaCenterStatus)
        Me.pnlMediaCenter.Controls.Add(Me.pbxMediaCenterActiveIcon)
        Me.BackColor = Color.FromArgb(45, 45, 48)
        Me.ForeColor = Color.White
        Me.Size = New Size(1200, 28)
    End Sub

    ''' <summary>
    ''' Label sizing runs after InitializeComponent, so it covers every label that
    ''' InitializeComponent placed in the status panel.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Only direct children of the table are visited, so the controls inside pnlMediaCenter
        ' keep their own sizing and docking.
        For Each ctl As Control In tlpnlStatusPanel.Controls
            If TypeOf ctl Is Label Then
                CType(ctl, Label).AutoSize = True
                ' A left-only anchor keeps each label at its natural width and centres it
                ' vertically in its cell.
                ctl.Anchor = AnchorStyles.Left
            End If
        Next
    End Sub

    ''' <summary>
    ''' The number of cloud downloads still running, shown as the media center status.
    ''' </summary>
    Public Property MediaCenterActiveCount As String
        Get
            ' The property forwards to MediaCenterStatus both ways, with no conversion or check.
            Return MediaCenterStatus
        End Get
        Set(value As String)
            MediaCenterStatus = value
        End Set
    End Property

End Class
End Namespace
