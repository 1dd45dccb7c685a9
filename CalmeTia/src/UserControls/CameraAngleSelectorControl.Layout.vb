Namespace UserControls
Partial Class CameraAngleSelectorControl

    ''' <summary>
    ''' The grid of camera angle tiles with the player in its middle cell, the off-field cameras on the right and the play controls at the bottom.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlPlayNavControls = New Panel()
        Me.btnNextPlay = New Button()
        Me.btnPrevPlay = New Button()
        Me.LorleNia = New AxLorleNia.AxLorleNiaAx()
        Me.pnlOffFieldCameras = New PanelDoubleBuffered()
        Me.panBottom = New Panel()
        Me.ctlTrackBar = New Telerik.WinControls.UI.RadTrackBar()
        Me.lblPosition = New Label()
        Me.btnReturn = New Button()
        Me.panMiddle = New Panel()
        Me.tlpnlCameraAngles = New TableLayoutPanel()
        Me.pnlMediaPlayerBorder = New Panel()
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        Me.ucPlayList = New PlayListControl()
        Me.btnPlay = New Telerik.WinControls.UI.RadButton()
        Me.llPlayDescription = New LinkLabel()
        Me.lblDuration = New Label()

        'pnlPlayNavControls
        Me.pnlPlayNavControls.Name = "pnlPlayNavControls"
        Me.pnlPlayNavControls.Location = New Point(210, 28)
        Me.pnlPlayNavControls.Size = New Size(100, 28)
        'btnNextPlay
        Me.btnNextPlay.Name = "btnNextPlay"
        Me.btnNextPlay.Text = ">>"
        Me.btnNextPlay.Dock = DockStyle.Right
        Me.btnNextPlay.Width = 48
        'btnPrevPlay
        Me.btnPrevPlay.Name = "btnPrevPlay"
        Me.btnPrevPlay.Text = "<<"
        Me.btnPrevPlay.Dock = DockStyle.Left
        Me.btnPrevPlay.Width = 48
        'LorleNia
        Me.LorleNia.Name = "LorleNia"
        Me.LorleNia.Visible = False
        'pnlOffFieldCameras
        Me.pnlOffFieldCameras.Name = "pnlOffFieldCameras"
        Me.pnlOffFieldCameras.Dock = DockStyle.Right
        Me.pnlOffFieldCameras.Width = 180
        'panBottom
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Dock = DockStyle.Bottom
        Me.panBottom.Height = 60
        'ctlTrackBar
        Me.ctlTrackBar.Name = "ctlTrackBar"
        Me.ctlTrackBar.Dock = DockStyle.Top
        Me.ctlTrackBar.Height = 24
        'lblPosition
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Text = "00:00"
        Me.lblPosition.Location = New Point(4, 32)
        Me.lblPosition.AutoSize = True
        'btnReturn
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Text = "Return"
        Me.btnReturn.Location = New Point(320, 28)
        Me.btnReturn.Size = New Size(70, 26)
        'panMiddle
        Me.panMiddle.Name = "panMiddle"
        Me.panMiddle.Dock = DockStyle.Fill
        'tlpnlCameraAngles
        Me.tlpnlCameraAngles.Name = "tlpnlCameraAngles"
        Me.tlpnlCameraAngles.Dock = DockStyle.Fill
        Me.tlpnlCameraAngles.ColumnCount = 7
        Me.tlpnlCameraAngles.RowCount = 8
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.28F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5F))
        Me.tlpnlCameraAngles.Controls.Add(Me.pnlMediaPlayerBorder, 2, 3)
        Me.tlpnlCameraAngles.SetColumnSpan(Me.pnlMediaPlayerBorder, 3)
        Me.tlpnlCameraAngles.SetRowSpan(Me.pnlMediaPlayerBorder, 2)
        'pnlMediaPlayerBorder
        Me.pnlMediaPlayerBorder.Name = "pnlMediaPlayerBorder"
        Me.pnlMediaPlayerBorder.Dock = DockStyle.Fill
        Me.pnlMediaPlayerBorder.Padding = New Padding(2)
        Me.pnlMediaPlayerBorder.BackColor = Color.Gray
        'CalroMex
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.Dock = DockStyle.Fill
        'ucPlayList
        Me.ucPlayList.Name = "ucPlayList"
        Me.ucPlayList.Visible = False
        'btnPlay
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Text = "Play"
        Me.btnPlay.Location = New Point(140, 28)
        Me.btnPlay.Size = New Size(60, 26)
        'llPlayDescription
        Me.llPlayDescription.Name = "llPlayDescription"
        Me.llPlayDescription.Text = ""
        Me.llPlayDescription.Location = New Point(400, 32)
        Me.llPlayDescription.AutoSize = True
        'lblDuration
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Text = "00:00"
        Me.lblDuration.Location = New Point(70, 32)
        Me.lblDuration.AutoSize = True

        Me.Controls.Add(Me.panMiddle)
        Me.Controls.Add(Me.pnlOffFieldCameras)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.ucPlayList)
        Me.Controls.Add(Me.LorleNia)
        Me.panMiddle.Controls.Add(Me.tlpnlCameraAngles)
        Me.pnlMediaPlayerBorder.Controls.Add(Me.CalroMex)
        Me.panBottom.Controls.Add(Me.ctlTrackBar)
        Me.panBottom.Controls.Add(Me.llPlayDescription)
        Me.panBottom.Controls.Add(Me.lblPosition)
        Me.panBottom.Controls.Add(Me.lblDuration)
        Me.panBottom.Controls.Add(Me.btnPlay)
        Me.panBottom.Controls.Add(Me.pnlPlayNavControls)
        Me.panBottom.Controls.Add(Me.btnReturn)
        Me.pnlPlayNavControls.Controls.Add(Me.btnPrevPlay)
        Me.pnlPlayNavControls.Controls.Add(Me.btnNextPlay)
        Me.BackColor = Color.FromArgb(37, 37, 38)
        Me.ForeColor = Color.White
        Me.Size = New Size(1200, 700)
    End Sub

End Class
End Namespace
