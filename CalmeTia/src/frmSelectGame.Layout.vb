Partial Class frmSelectGame

    ''' <summary>
    ''' League, season, season type, week and team lists above the games of the selection, with Refresh From Cloud, Apply and Close.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim pnlTop As New Panel()
        pnlTop.Dock = DockStyle.Top
        pnlTop.Height = 96
        Dim pnlBottom As New Panel()
        pnlBottom.Dock = DockStyle.Bottom
        pnlBottom.Height = 40
        Me.rlvwGames = New Telerik.WinControls.UI.RadListView()
        Me.toolTip1 = New System.Windows.Forms.ToolTip()
        Me.lblFormTitle = New Label()
        Me.rlblLine1 = New Telerik.WinControls.UI.RadLabel()
        Me.rcboLeague = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblWeek = New Telerik.WinControls.UI.RadLabel()
        Me.rcboWeek = New Telerik.WinControls.UI.RadDropDownList()
        Me.rcboSeason = New Telerik.WinControls.UI.RadDropDownList()
        Me.rcboSeasonType = New Telerik.WinControls.UI.RadDropDownList()
        Me.rcboTeams = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblTeams = New Telerik.WinControls.UI.RadLabel()
        Me.rbtnClose = New Telerik.WinControls.UI.RadButton()
        Me.rbtnRefreshFromCloud = New Telerik.WinControls.UI.RadButton()
        Me.btnClose = New Button()
        Me.btnApply = New Button()
        Me.cbFullCloudGame = New Telerik.WinControls.UI.RadCheckBox()

        'rlvwGames
        Me.rlvwGames.Name = "rlvwGames"
        Me.rlvwGames.Dock = DockStyle.Fill
        'toolTip1
        'lblFormTitle
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Text = "Select Game"
        Me.lblFormTitle.Location = New Point(8, 6)
        Me.lblFormTitle.AutoSize = True
        Me.lblFormTitle.Font = New Font("Tahoma", 11.0F, FontStyle.Bold)
        'rlblLine1
        Me.rlblLine1.Name = "rlblLine1"
        Me.rlblLine1.Text = "League / Season / Season Type"
        Me.rlblLine1.Location = New Point(8, 36)
        'rcboLeague
        Me.rcboLeague.Name = "rcboLeague"
        Me.rcboLeague.Location = New Point(8, 60)
        Me.rcboLeague.Width = 110
        'rlblWeek
        Me.rlblWeek.Name = "rlblWeek"
        Me.rlblWeek.Text = "Week"
        Me.rlblWeek.Location = New Point(316, 36)
        'rcboWeek
        Me.rcboWeek.Name = "rcboWeek"
        Me.rcboWeek.Location = New Point(316, 60)
        Me.rcboWeek.Width = 90
        'rcboSeason
        Me.rcboSeason.Name = "rcboSeason"
        Me.rcboSeason.Location = New Point(124, 60)
        Me.rcboSeason.Width = 90
        'rcboSeasonType
        Me.rcboSeasonType.Name = "rcboSeasonType"
        Me.rcboSeasonType.Location = New Point(220, 60)
        Me.rcboSeasonType.Width = 90
        'rcboTeams
        Me.rcboTeams.Name = "rcboTeams"
        Me.rcboTeams.Location = New Point(412, 60)
        Me.rcboTeams.Width = 200
        Me.rcboTeams.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Select a Team...", 0))
        'rlblTeams
        Me.rlblTeams.Name = "rlblTeams"
        Me.rlblTeams.Text = "Team"
        Me.rlblTeams.Location = New Point(412, 36)
        'rbtnClose
        Me.rbtnClose.Name = "rbtnClose"
        Me.rbtnClose.Text = "X"
        Me.rbtnClose.Location = New Point(612, 4)
        Me.rbtnClose.Size = New Size(28, 24)
        'rbtnRefreshFromCloud
        Me.rbtnRefreshFromCloud.Name = "rbtnRefreshFromCloud"
        Me.rbtnRefreshFromCloud.Text = "Refresh From Cloud"
        Me.rbtnRefreshFromCloud.Location = New Point(180, 6)
        Me.rbtnRefreshFromCloud.Size = New Size(140, 28)
        'btnClose
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        Me.btnClose.Location = New Point(556, 6)
        Me.btnClose.Size = New Size(80, 28)
        'btnApply
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Text = "Apply"
        Me.btnApply.Location = New Point(470, 6)
        Me.btnApply.Size = New Size(80, 28)
        'cbFullCloudGame
        Me.cbFullCloudGame.Name = "cbFullCloudGame"
        Me.cbFullCloudGame.Text = "Download full game"
        Me.cbFullCloudGame.Location = New Point(8, 10)
        Me.cbFullCloudGame.Width = 160

        pnlTop.Controls.AddRange(New Control() {Me.lblFormTitle, Me.rbtnClose, Me.rlblLine1, Me.rcboLeague, Me.rcboSeason, Me.rcboSeasonType, Me.rlblWeek, Me.rcboWeek, Me.rlblTeams, Me.rcboTeams})
        pnlBottom.Controls.AddRange(New Control() {Me.cbFullCloudGame, Me.rbtnRefreshFromCloud, Me.btnApply, Me.btnClose})

        Me.Controls.Add(Me.rlvwGames)
        Me.Controls.Add(pnlTop)
        Me.Controls.Add(pnlBottom)
        Me.ClientSize = New Size(648, 480)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmSelectGame"
        Me.Text = "Select Game"
        Me.ShowInTaskbar = False
    End Sub

End Class
