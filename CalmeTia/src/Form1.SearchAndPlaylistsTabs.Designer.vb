Partial Class Form1
    Inherits System.Windows.Forms.Form

    ' The third slice of InitializeComponent: the rest of the Search (GSIS) tab that Part 2
    ' begins, and the Playlists tab with its cloud pane, up to where Part 4 carries on.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim SeasonAllGSIS As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim WeekAllGSIS As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim PlayTypeAllGSIS As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim QtrAllGSIS As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim DownAllGSIS As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Me.tabGSIS.Controls.Add(Me.grpPlaySituation)
        Me.tabGSIS.Controls.Add(Me.grpGameSelection)
        Me.tabGSIS.Controls.Add(Me.btnClear)
        Me.tabGSIS.Controls.Add(Me.btnSearch)
        Me.tabGSIS.Location = New System.Drawing.Point(4, 24)
        Me.tabGSIS.Name = "tabGSIS"
        Me.tabGSIS.Size = New System.Drawing.Size(317, 111)
        Me.tabGSIS.TabIndex = 1
        Me.tabGSIS.Text = "Search"
        '
        'grpPlayStatistics
        '
        Me.grpPlayStatistics.Controls.Add(Me.radTeam)
        Me.grpPlayStatistics.Controls.Add(Me.radKicks)
        Me.grpPlayStatistics.Controls.Add(Me.radOther)
        Me.grpPlayStatistics.Controls.Add(Me.radDefense)
        Me.grpPlayStatistics.Controls.Add(Me.radOffense)
        Me.grpPlayStatistics.Controls.Add(Me.grpStatisticYards)
        Me.grpPlayStatistics.Controls.Add(Me.txtPlayerGSIS)
        Me.grpPlayStatistics.Controls.Add(Me.btnPlayerLookup)
        Me.grpPlayStatistics.Controls.Add(Me.btnPlayerClear)
        Me.grpPlayStatistics.Controls.Add(Me.lvwStatisticsGSIS)
        Me.grpPlayStatistics.Controls.Add(Me.Label15)
        Me.grpPlayStatistics.Controls.Add(Me.Label16)
        Me.grpPlayStatistics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlayStatistics.ForeColor = System.Drawing.Color.White
        Me.grpPlayStatistics.Location = New System.Drawing.Point(512, 4)
        Me.grpPlayStatistics.Name = "grpPlayStatistics"
        Me.grpPlayStatistics.Size = New System.Drawing.Size(480, 319)
        Me.grpPlayStatistics.TabIndex = 0
        Me.grpPlayStatistics.TabStop = False
        Me.grpPlayStatistics.Text = "Play Statistics"
        '
        'radTeam
        '
        Me.radTeam.AutoSize = True
        Me.radTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radTeam.ForeColor = System.Drawing.Color.White
        Me.radTeam.Location = New System.Drawing.Point(214, 18)
        Me.radTeam.Name = "radTeam"
        Me.radTeam.Size = New System.Drawing.Size(52, 17)
        Me.radTeam.TabIndex = 1
        Me.radTeam.Text = "Team"
        Me.radTeam.UseVisualStyleBackColor = True
        '
        'radKicks
        '
        Me.radKicks.AutoSize = True
        Me.radKicks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radKicks.ForeColor = System.Drawing.Color.White
        Me.radKicks.Location = New System.Drawing.Point(150, 18)
        Me.radKicks.Name = "radKicks"
        Me.radKicks.Size = New System.Drawing.Size(50, 17)
        Me.radKicks.TabIndex = 2
        Me.radKicks.Text = "Kicks"
        Me.radKicks.UseVisualStyleBackColor = True
        '
        'radOther
        '
        Me.radOther.AutoSize = True
        Me.radOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOther.ForeColor = System.Drawing.Color.White
        Me.radOther.Location = New System.Drawing.Point(280, 18)
        Me.radOther.Name = "radOther"
        Me.radOther.Size = New System.Drawing.Size(51, 17)
        Me.radOther.TabIndex = 3
        Me.radOther.Text = "Other"
        Me.radOther.UseVisualStyleBackColor = True
        '
        'radDefense
        '
        Me.radDefense.AutoSize = True
        Me.radDefense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radDefense.ForeColor = System.Drawing.Color.White
        Me.radDefense.Location = New System.Drawing.Point(76, 18)
        Me.radDefense.Name = "radDefense"
        Me.radDefense.Size = New System.Drawing.Size(64, 17)
        Me.radDefense.TabIndex = 4
        Me.radDefense.Text = "Defense"
        Me.radDefense.UseVisualStyleBackColor = True
        '
        'radOffense
        '
        Me.radOffense.AutoSize = True
        Me.radOffense.Checked = True
        Me.radOffense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOffense.ForeColor = System.Drawing.Color.White
        Me.radOffense.Location = New System.Drawing.Point(8, 18)
        Me.radOffense.Name = "radOffense"
        Me.radOffense.Size = New System.Drawing.Size(62, 17)
        Me.radOffense.TabIndex = 5
        Me.radOffense.TabStop = True
        Me.radOffense.Text = "Offense"
        Me.radOffense.UseVisualStyleBackColor = True
        '
        'grpStatisticYards
        '
        Me.grpStatisticYards.Controls.Add(Me.txtYardsFromGSIS)
        Me.grpStatisticYards.Controls.Add(Me.Label17)
        Me.grpStatisticYards.Controls.Add(Me.txtYardsThruGSIS)
        Me.grpStatisticYards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStatisticYards.ForeColor = System.Drawing.Color.White
        Me.grpStatisticYards.Location = New System.Drawing.Point(276, 40)
        Me.grpStatisticYards.Name = "grpStatisticYards"
        Me.grpStatisticYards.Size = New System.Drawing.Size(190, 46)
        Me.grpStatisticYards.TabIndex = 6
        Me.grpStatisticYards.TabStop = False
        Me.grpStatisticYards.Text = "Statistic Yards"
        '
        'txtYardsFromGSIS
        '
        Me.txtYardsFromGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYardsFromGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYardsFromGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYardsFromGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYardsFromGSIS.Location = New System.Drawing.Point(8, 18)
        Me.txtYardsFromGSIS.Name = "txtYardsFromGSIS"
        Me.txtYardsFromGSIS.Size = New System.Drawing.Size(70, 20)
        Me.txtYardsFromGSIS.TabIndex = 7
        Me.txtYardsFromGSIS.MaxLength = 4
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(84, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 16)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "to"
        '
        'txtYardsThruGSIS
        '
        Me.txtYardsThruGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYardsThruGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYardsThruGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYardsThruGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYardsThruGSIS.Location = New System.Drawing.Point(110, 18)
        Me.txtYardsThruGSIS.Name = "txtYardsThruGSIS"
        Me.txtYardsThruGSIS.Size = New System.Drawing.Size(70, 20)
        Me.txtYardsThruGSIS.TabIndex = 9
        Me.txtYardsThruGSIS.MaxLength = 4
        '
        'txtPlayerGSIS
        '
        Me.txtPlayerGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtPlayerGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlayerGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlayerGSIS.ForeColor = System.Drawing.Color.White
        Me.txtPlayerGSIS.Location = New System.Drawing.Point(278, 112)
        Me.txtPlayerGSIS.Name = "txtPlayerGSIS"
        Me.txtPlayerGSIS.Size = New System.Drawing.Size(188, 20)
        Me.txtPlayerGSIS.TabIndex = 10
        Me.txtPlayerGSIS.ReadOnly = True
        '
        'btnPlayerLookup
        '
        Me.btnPlayerLookup.BackColor = System.Drawing.Color.DimGray
        Me.btnPlayerLookup.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlayerLookup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayerLookup.ForeColor = System.Drawing.Color.White
        Me.btnPlayerLookup.Location = New System.Drawing.Point(278, 138)
        Me.btnPlayerLookup.Name = "btnPlayerLookup"
        Me.btnPlayerLookup.Size = New System.Drawing.Size(75, 23)
        Me.btnPlayerLookup.TabIndex = 11
        Me.btnPlayerLookup.Text = "Lookup"
        Me.btnPlayerLookup.UseVisualStyleBackColor = False
        '
        'btnPlayerClear
        '
        Me.btnPlayerClear.BackColor = System.Drawing.Color.DimGray
        Me.btnPlayerClear.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlayerClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayerClear.ForeColor = System.Drawing.Color.White
        Me.btnPlayerClear.Location = New System.Drawing.Point(359, 138)
        Me.btnPlayerClear.Name = "btnPlayerClear"
        Me.btnPlayerClear.Size = New System.Drawing.Size(75, 23)
        Me.btnPlayerClear.TabIndex = 12
        Me.btnPlayerClear.Text = "Clear"
        Me.btnPlayerClear.UseVisualStyleBackColor = False
        '
        'lvwStatisticsGSIS
        '
        Me.lvwStatisticsGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwStatisticsGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwStatisticsGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwStatisticsGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwStatisticsGSIS.HideSelection = False
        Me.lvwStatisticsGSIS.Location = New System.Drawing.Point(8, 57)
        Me.lvwStatisticsGSIS.Name = "lvwStatisticsGSIS"
        Me.lvwStatisticsGSIS.Size = New System.Drawing.Size(260, 254)
        Me.lvwStatisticsGSIS.TabIndex = 13
        Me.lvwStatisticsGSIS.OwnerDraw = True
        Me.lvwStatisticsGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwStatisticsGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(6, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Statistics"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(276, 95)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 16)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Player"
        '
        'grpSortingGSIS
        '
        Me.grpSortingGSIS.Controls.Add(Me.chkSortMostRecentFirstGSIS)
        Me.grpSortingGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSortingGSIS.ForeColor = System.Drawing.Color.White
        Me.grpSortingGSIS.Location = New System.Drawing.Point(7, 289)
        Me.grpSortingGSIS.Name = "grpSortingGSIS"
        Me.grpSortingGSIS.Size = New System.Drawing.Size(499, 46)
        Me.grpSortingGSIS.TabIndex = 16
        Me.grpSortingGSIS.TabStop = False
        Me.grpSortingGSIS.Text = "Sorting"
        '
        'chkSortMostRecentFirstGSIS
        '
        Me.chkSortMostRecentFirstGSIS.AutoSize = True
        Me.chkSortMostRecentFirstGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSortMostRecentFirstGSIS.ForeColor = System.Drawing.Color.White
        Me.chkSortMostRecentFirstGSIS.Location = New System.Drawing.Point(8, 19)
        Me.chkSortMostRecentFirstGSIS.Name = "chkSortMostRecentFirstGSIS"
        Me.chkSortMostRecentFirstGSIS.Size = New System.Drawing.Size(141, 17)
        Me.chkSortMostRecentFirstGSIS.TabIndex = 17
        Me.chkSortMostRecentFirstGSIS.Text = "Most recent games first"
        Me.chkSortMostRecentFirstGSIS.UseVisualStyleBackColor = True
        '
        'btnLoadSearch
        '
        Me.btnLoadSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnLoadSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnLoadSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoadSearch.ForeColor = System.Drawing.Color.White
        Me.btnLoadSearch.Location = New System.Drawing.Point(609, 497)
        Me.btnLoadSearch.Name = "btnLoadSearch"
        Me.btnLoadSearch.Size = New System.Drawing.Size(91, 23)
        Me.btnLoadSearch.TabIndex = 18
        Me.btnLoadSearch.Text = "Load Search"
        Me.btnLoadSearch.UseVisualStyleBackColor = False
        '
        'btnSaveSearch
        '
        Me.btnSaveSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnSaveSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSaveSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveSearch.ForeColor = System.Drawing.Color.White
        Me.btnSaveSearch.Location = New System.Drawing.Point(512, 497)
        Me.btnSaveSearch.Name = "btnSaveSearch"
        Me.btnSaveSearch.Size = New System.Drawing.Size(91, 23)
        Me.btnSaveSearch.TabIndex = 19
        Me.btnSaveSearch.Text = "Save Search"
        Me.btnSaveSearch.UseVisualStyleBackColor = False
        '
        'grpBoxPP
        '
        Me.grpBoxPP.Controls.Add(Me.radNOTSearch)
        Me.grpBoxPP.Controls.Add(Me.radOrSearch)
        Me.grpBoxPP.Controls.Add(Me.radAndSearch)
        Me.grpBoxPP.Controls.Add(Me.panlstPlayersPP)
        Me.grpBoxPP.Controls.Add(Me.btnPlayerDeletePP)
        Me.grpBoxPP.Controls.Add(Me.btnPlayerLookupPP)
        Me.grpBoxPP.Controls.Add(Me.Label18)
        Me.grpBoxPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBoxPP.ForeColor = System.Drawing.Color.White
        Me.grpBoxPP.Location = New System.Drawing.Point(512, 326)
        Me.grpBoxPP.Name = "grpBoxPP"
        Me.grpBoxPP.Size = New System.Drawing.Size(480, 116)
        Me.grpBoxPP.TabIndex = 20
        Me.grpBoxPP.TabStop = False
        Me.grpBoxPP.Text = "Players in Play"
        '
        'panlstPlayersPP
        '
        Me.panlstPlayersPP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panlstPlayersPP.Controls.Add(Me.lstPlayersPP)
        Me.panlstPlayersPP.Location = New System.Drawing.Point(8, 34)
        Me.panlstPlayersPP.Name = "panlstPlayersPP"
        Me.panlstPlayersPP.Size = New System.Drawing.Size(300, 52)
        Me.panlstPlayersPP.TabIndex = 21
        '
        'lstPlayersPP
        '
        Me.lstPlayersPP.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lstPlayersPP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPlayersPP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPlayersPP.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstPlayersPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPlayersPP.ForeColor = System.Drawing.Color.White
        Me.lstPlayersPP.FormattingEnabled = True
        Me.lstPlayersPP.Location = New System.Drawing.Point(0, 0)
        Me.lstPlayersPP.Name = "lstPlayersPP"
        Me.lstPlayersPP.Size = New System.Drawing.Size(298, 50)
        Me.lstPlayersPP.TabIndex = 22
        '
        'btnPlayerDeletePP
        '
        Me.btnPlayerDeletePP.BackColor = System.Drawing.Color.DimGray
        Me.btnPlayerDeletePP.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlayerDeletePP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayerDeletePP.ForeColor = System.Drawing.Color.White
        Me.btnPlayerDeletePP.Location = New System.Drawing.Point(316, 61)
        Me.btnPlayerDeletePP.Name = "btnPlayerDeletePP"
        Me.btnPlayerDeletePP.Size = New System.Drawing.Size(91, 23)
        Me.btnPlayerDeletePP.TabIndex = 23
        Me.btnPlayerDeletePP.Text = "Remove"
        Me.btnPlayerDeletePP.UseVisualStyleBackColor = False
        '
        'btnPlayerLookupPP
        '
        Me.btnPlayerLookupPP.BackColor = System.Drawing.Color.DimGray
        Me.btnPlayerLookupPP.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlayerLookupPP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayerLookupPP.ForeColor = System.Drawing.Color.White
        Me.btnPlayerLookupPP.Location = New System.Drawing.Point(316, 34)
        Me.btnPlayerLookupPP.Name = "btnPlayerLookupPP"
        Me.btnPlayerLookupPP.Size = New System.Drawing.Size(91, 23)
        Me.btnPlayerLookupPP.TabIndex = 24
        Me.btnPlayerLookupPP.Text = "Add Player"
        Me.btnPlayerLookupPP.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(6, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 16)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Players"
        '
        'grpPlayDescription
        '
        Me.grpPlayDescription.Controls.Add(Me.txtPlayDescGSIS)
        Me.grpPlayDescription.Controls.Add(Me.Label19)
        Me.grpPlayDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlayDescription.ForeColor = System.Drawing.Color.White
        Me.grpPlayDescription.Location = New System.Drawing.Point(7, 239)
        Me.grpPlayDescription.Name = "grpPlayDescription"
        Me.grpPlayDescription.Size = New System.Drawing.Size(499, 46)
        Me.grpPlayDescription.TabIndex = 26
        Me.grpPlayDescription.TabStop = False
        Me.grpPlayDescription.Text = "Play Description"
        '
        'txtPlayDescGSIS
        '
        Me.txtPlayDescGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtPlayDescGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlayDescGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlayDescGSIS.ForeColor = System.Drawing.Color.White
        Me.txtPlayDescGSIS.Location = New System.Drawing.Point(78, 17)
        Me.txtPlayDescGSIS.Name = "txtPlayDescGSIS"
        Me.txtPlayDescGSIS.Size = New System.Drawing.Size(414, 20)
        Me.txtPlayDescGSIS.TabIndex = 27
        Me.txtPlayDescGSIS.MaxLength = 1000
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(6, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(66, 16)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Contains"
        '
        'grpPlaySituation
        '
        Me.grpPlaySituation.Controls.Add(Me.grpRemaining)
        Me.grpPlaySituation.Controls.Add(Me.grpScoreDiff)
        Me.grpPlaySituation.Controls.Add(Me.grpYardLine)
        Me.grpPlaySituation.Controls.Add(Me.gprYardsToGo)
        Me.grpPlaySituation.Controls.Add(Me.lvwVideoTypeGSIS)
        Me.grpPlaySituation.Controls.Add(Me.Label7)
        Me.grpPlaySituation.Controls.Add(Me.lvwQtrGSIS)
        Me.grpPlaySituation.Controls.Add(Me.Label9)
        Me.grpPlaySituation.Controls.Add(Me.lvwDownGSIS)
        Me.grpPlaySituation.Controls.Add(Me.Label10)
        Me.grpPlaySituation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlaySituation.ForeColor = System.Drawing.Color.White
        Me.grpPlaySituation.Location = New System.Drawing.Point(7, 123)
        Me.grpPlaySituation.Name = "grpPlaySituation"
        Me.grpPlaySituation.Size = New System.Drawing.Size(499, 112)
        Me.grpPlaySituation.TabIndex = 29
        Me.grpPlaySituation.TabStop = False
        Me.grpPlaySituation.Text = "Play Situation"
        '
        'grpRemaining
        '
        Me.grpRemaining.Controls.Add(Me.Label26)
        Me.grpRemaining.Controls.Add(Me.txtTimeRemainingGSIS)
        Me.grpRemaining.Controls.Add(Me.Label25)
        Me.grpRemaining.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRemaining.ForeColor = System.Drawing.Color.White
        Me.grpRemaining.Location = New System.Drawing.Point(356, 60)
        Me.grpRemaining.Name = "grpRemaining"
        Me.grpRemaining.Size = New System.Drawing.Size(136, 46)
        Me.grpRemaining.TabIndex = 30
        Me.grpRemaining.TabStop = False
        Me.grpRemaining.Text = "Time Remaining"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(94, 21)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 16)
        Me.Label26.TabIndex = 31
        Me.Label26.Text = "mm:ss"
        '
        'txtTimeRemainingGSIS
        '
        Me.txtTimeRemainingGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtTimeRemainingGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeRemainingGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeRemainingGSIS.ForeColor = System.Drawing.Color.White
        Me.txtTimeRemainingGSIS.Location = New System.Drawing.Point(48, 18)
        Me.txtTimeRemainingGSIS.Name = "txtTimeRemainingGSIS"
        Me.txtTimeRemainingGSIS.Size = New System.Drawing.Size(44, 20)
        Me.txtTimeRemainingGSIS.TabIndex = 32
        Me.txtTimeRemainingGSIS.MaxLength = 5
        Me.txtTimeRemainingGSIS.Text = "15:00"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(6, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(42, 16)
        Me.Label25.TabIndex = 33
        Me.Label25.Text = "Under"
        '
        'grpScoreDiff
        '
        Me.grpScoreDiff.Controls.Add(Me.txtScoreDiffToGSIS)
        Me.grpScoreDiff.Controls.Add(Me.txtScoreDiffFromGSIS)
        Me.grpScoreDiff.Controls.Add(Me.Label22)
        Me.grpScoreDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScoreDiff.ForeColor = System.Drawing.Color.White
        Me.grpScoreDiff.Location = New System.Drawing.Point(216, 60)
        Me.grpScoreDiff.Name = "grpScoreDiff"
        Me.grpScoreDiff.Size = New System.Drawing.Size(136, 46)
        Me.grpScoreDiff.TabIndex = 34
        Me.grpScoreDiff.TabStop = False
        Me.grpScoreDiff.Text = "Score Differential"
        '
        'txtScoreDiffToGSIS
        '
        Me.txtScoreDiffToGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtScoreDiffToGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScoreDiffToGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScoreDiffToGSIS.ForeColor = System.Drawing.Color.White
        Me.txtScoreDiffToGSIS.Location = New System.Drawing.Point(80, 18)
        Me.txtScoreDiffToGSIS.Name = "txtScoreDiffToGSIS"
        Me.txtScoreDiffToGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtScoreDiffToGSIS.TabIndex = 35
        Me.txtScoreDiffToGSIS.MaxLength = 3
        '
        'txtScoreDiffFromGSIS
        '
        Me.txtScoreDiffFromGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtScoreDiffFromGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScoreDiffFromGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScoreDiffFromGSIS.ForeColor = System.Drawing.Color.White
        Me.txtScoreDiffFromGSIS.Location = New System.Drawing.Point(8, 18)
        Me.txtScoreDiffFromGSIS.Name = "txtScoreDiffFromGSIS"
        Me.txtScoreDiffFromGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtScoreDiffFromGSIS.TabIndex = 36
        Me.txtScoreDiffFromGSIS.MaxLength = 3
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(58, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(20, 16)
        Me.Label22.TabIndex = 37
        Me.Label22.Text = "to"
        '
        'grpYardLine
        '
        Me.grpYardLine.Controls.Add(Me.txtYardLineThruGSIS)
        Me.grpYardLine.Controls.Add(Me.txtYardLineFromGSIS)
        Me.grpYardLine.Controls.Add(Me.Label13)
        Me.grpYardLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpYardLine.ForeColor = System.Drawing.Color.White
        Me.grpYardLine.Location = New System.Drawing.Point(356, 8)
        Me.grpYardLine.Name = "grpYardLine"
        Me.grpYardLine.Size = New System.Drawing.Size(136, 46)
        Me.grpYardLine.TabIndex = 38
        Me.grpYardLine.TabStop = False
        Me.grpYardLine.Text = "Yard Line"
        '
        'txtYardLineThruGSIS
        '
        Me.txtYardLineThruGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYardLineThruGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYardLineThruGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYardLineThruGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYardLineThruGSIS.Location = New System.Drawing.Point(80, 18)
        Me.txtYardLineThruGSIS.Name = "txtYardLineThruGSIS"
        Me.txtYardLineThruGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtYardLineThruGSIS.TabIndex = 39
        Me.txtYardLineThruGSIS.MaxLength = 3
        '
        'txtYardLineFromGSIS
        '
        Me.txtYardLineFromGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYardLineFromGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYardLineFromGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYardLineFromGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYardLineFromGSIS.Location = New System.Drawing.Point(8, 18)
        Me.txtYardLineFromGSIS.Name = "txtYardLineFromGSIS"
        Me.txtYardLineFromGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtYardLineFromGSIS.TabIndex = 40
        Me.txtYardLineFromGSIS.MaxLength = 3
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(58, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 16)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "to"
        '
        'gprYardsToGo
        '
        Me.gprYardsToGo.Controls.Add(Me.txtYDGThruGSIS)
        Me.gprYardsToGo.Controls.Add(Me.txtYDGFromGSIS)
        Me.gprYardsToGo.Controls.Add(Me.Label12)
        Me.gprYardsToGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gprYardsToGo.ForeColor = System.Drawing.Color.White
        Me.gprYardsToGo.Location = New System.Drawing.Point(216, 8)
        Me.gprYardsToGo.Name = "gprYardsToGo"
        Me.gprYardsToGo.Size = New System.Drawing.Size(136, 46)
        Me.gprYardsToGo.TabIndex = 42
        Me.gprYardsToGo.TabStop = False
        Me.gprYardsToGo.Text = "Yards to Go"
        '
        'txtYDGThruGSIS
        '
        Me.txtYDGThruGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYDGThruGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYDGThruGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYDGThruGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYDGThruGSIS.Location = New System.Drawing.Point(80, 18)
        Me.txtYDGThruGSIS.Name = "txtYDGThruGSIS"
        Me.txtYDGThruGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtYDGThruGSIS.TabIndex = 43
        Me.txtYDGThruGSIS.MaxLength = 2
        '
        'txtYDGFromGSIS
        '
        Me.txtYDGFromGSIS.BackColor = System.Drawing.Color.DimGray
        Me.txtYDGFromGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYDGFromGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYDGFromGSIS.ForeColor = System.Drawing.Color.White
        Me.txtYDGFromGSIS.Location = New System.Drawing.Point(8, 18)
        Me.txtYDGFromGSIS.Name = "txtYDGFromGSIS"
        Me.txtYDGFromGSIS.Size = New System.Drawing.Size(48, 20)
        Me.txtYDGFromGSIS.TabIndex = 44
        Me.txtYDGFromGSIS.MaxLength = 2
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(58, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 16)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "to"
        '
        'lvwVideoTypeGSIS
        '
        Me.lvwVideoTypeGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwVideoTypeGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwVideoTypeGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwVideoTypeGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwVideoTypeGSIS.HideSelection = False
        PlayTypeAllGSIS.Tag = "0"
        Me.lvwVideoTypeGSIS.Items.AddRange(New System.Windows.Forms.ListViewItem() {PlayTypeAllGSIS})
        Me.lvwVideoTypeGSIS.Location = New System.Drawing.Point(8, 34)
        Me.lvwVideoTypeGSIS.Name = "lvwVideoTypeGSIS"
        Me.lvwVideoTypeGSIS.Size = New System.Drawing.Size(84, 71)
        Me.lvwVideoTypeGSIS.TabIndex = 46
        Me.lvwVideoTypeGSIS.OwnerDraw = True
        Me.lvwVideoTypeGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwVideoTypeGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(6, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Play Type"
        '
        'lvwQtrGSIS
        '
        Me.lvwQtrGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwQtrGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwQtrGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwQtrGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwQtrGSIS.HideSelection = False
        QtrAllGSIS.Tag = "0"
        Me.lvwQtrGSIS.Items.AddRange(New System.Windows.Forms.ListViewItem() {QtrAllGSIS})
        Me.lvwQtrGSIS.Location = New System.Drawing.Point(100, 34)
        Me.lvwQtrGSIS.Name = "lvwQtrGSIS"
        Me.lvwQtrGSIS.Size = New System.Drawing.Size(52, 71)
        Me.lvwQtrGSIS.TabIndex = 48
        Me.lvwQtrGSIS.OwnerDraw = True
        Me.lvwQtrGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwQtrGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(98, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Qtr"
        '
        'lvwDownGSIS
        '
        Me.lvwDownGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwDownGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwDownGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwDownGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwDownGSIS.HideSelection = False
        DownAllGSIS.Tag = "0"
        Me.lvwDownGSIS.Items.AddRange(New System.Windows.Forms.ListViewItem() {DownAllGSIS})
        Me.lvwDownGSIS.Location = New System.Drawing.Point(158, 34)
        Me.lvwDownGSIS.Name = "lvwDownGSIS"
        Me.lvwDownGSIS.Size = New System.Drawing.Size(52, 71)
        Me.lvwDownGSIS.TabIndex = 50
        Me.lvwDownGSIS.OwnerDraw = True
        Me.lvwDownGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwDownGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(156, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 16)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Down"
        '
        'grpGameSelection
        '
        Me.grpGameSelection.Controls.Add(Me.Label21)
        Me.grpGameSelection.Controls.Add(Me.cboLeagueGSIS)
        Me.grpGameSelection.Controls.Add(Me.lvwSeasonGSIS)
        Me.grpGameSelection.Controls.Add(Me.Label5)
        Me.grpGameSelection.Controls.Add(Me.lvwWeekGSIS)
        Me.grpGameSelection.Controls.Add(Me.Label4)
        Me.grpGameSelection.Controls.Add(Me.cboSeasonTypeGSIS)
        Me.grpGameSelection.Controls.Add(Me.cboClubGSIS)
        Me.grpGameSelection.Controls.Add(Me.Label8)
        Me.grpGameSelection.Controls.Add(Me.Label6)
        Me.grpGameSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGameSelection.ForeColor = System.Drawing.Color.White
        Me.grpGameSelection.Location = New System.Drawing.Point(7, 4)
        Me.grpGameSelection.Name = "grpGameSelection"
        Me.grpGameSelection.Size = New System.Drawing.Size(499, 117)
        Me.grpGameSelection.TabIndex = 52
        Me.grpGameSelection.TabStop = False
        Me.grpGameSelection.Text = "Game Selection"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(6, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 16)
        Me.Label21.TabIndex = 53
        Me.Label21.Text = "League"
        '
        'cboLeagueGSIS
        '
        Me.cboLeagueGSIS.BackColor = System.Drawing.Color.DimGray
        Me.cboLeagueGSIS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboLeagueGSIS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeagueGSIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboLeagueGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLeagueGSIS.Location = New System.Drawing.Point(8, 34)
        Me.cboLeagueGSIS.Name = "cboLeagueGSIS"
        Me.cboLeagueGSIS.Size = New System.Drawing.Size(96, 21)
        Me.cboLeagueGSIS.TabIndex = 54
        '
        'lvwSeasonGSIS
        '
        Me.lvwSeasonGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwSeasonGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwSeasonGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSeasonGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwSeasonGSIS.HideSelection = False
        SeasonAllGSIS.Tag = "0"
        Me.lvwSeasonGSIS.Items.AddRange(New System.Windows.Forms.ListViewItem() {SeasonAllGSIS})
        Me.lvwSeasonGSIS.Location = New System.Drawing.Point(112, 34)
        Me.lvwSeasonGSIS.Name = "lvwSeasonGSIS"
        Me.lvwSeasonGSIS.Size = New System.Drawing.Size(56, 77)
        Me.lvwSeasonGSIS.TabIndex = 55
        Me.lvwSeasonGSIS.OwnerDraw = True
        Me.lvwSeasonGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwSeasonGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(110, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Season"
        '
        'lvwWeekGSIS
        '
        Me.lvwWeekGSIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwWeekGSIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwWeekGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWeekGSIS.ForeColor = System.Drawing.Color.White
        Me.lvwWeekGSIS.HideSelection = False
        WeekAllGSIS.Tag = "0"
        Me.lvwWeekGSIS.Items.AddRange(New System.Windows.Forms.ListViewItem() {WeekAllGSIS})
        Me.lvwWeekGSIS.Location = New System.Drawing.Point(276, 34)
        Me.lvwWeekGSIS.Name = "lvwWeekGSIS"
        Me.lvwWeekGSIS.Size = New System.Drawing.Size(88, 77)
        Me.lvwWeekGSIS.TabIndex = 57
        Me.lvwWeekGSIS.OwnerDraw = True
        Me.lvwWeekGSIS.UseCompatibleStateImageBehavior = False
        Me.lvwWeekGSIS.View = System.Windows.Forms.View.SmallIcon
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(274, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Week"
        '
        'cboSeasonTypeGSIS
        '
        Me.cboSeasonTypeGSIS.BackColor = System.Drawing.Color.DimGray
        Me.cboSeasonTypeGSIS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboSeasonTypeGSIS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeasonTypeGSIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeasonTypeGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeasonTypeGSIS.Location = New System.Drawing.Point(176, 34)
        Me.cboSeasonTypeGSIS.Name = "cboSeasonTypeGSIS"
        Me.cboSeasonTypeGSIS.Size = New System.Drawing.Size(92, 21)
        Me.cboSeasonTypeGSIS.TabIndex = 59
        '
        'cboClubGSIS
        '
        Me.cboClubGSIS.BackColor = System.Drawing.Color.DimGray
        Me.cboClubGSIS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboClubGSIS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClubGSIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboClubGSIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClubGSIS.Location = New System.Drawing.Point(372, 34)
        Me.cboClubGSIS.Name = "cboClubGSIS"
        Me.cboClubGSIS.Size = New System.Drawing.Size(120, 21)
        Me.cboClubGSIS.TabIndex = 60
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(370, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Club"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(174, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 16)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Season Type"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.DimGray
        Me.btnClear.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.Location = New System.Drawing.Point(88, 497)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 63
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(7, 497)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 64
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'tabPlaylists
        '
        Me.tabPlaylists.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabPlaylists.Controls.Add(Me.panelCloudPlaylistDetails)
        Me.tabPlaylists.Controls.Add(Me.btnMinimizePlaylists)
        Me.tabPlaylists.Controls.Add(Me.trvPlaylists)
        Me.tabPlaylists.Controls.Add(Me.Label20)
        Me.tabPlaylists.Controls.Add(Me.lvwPlaylistItems)
        Me.tabPlaylists.Controls.Add(Me.lblPlaylistItems)
        Me.tabPlaylists.Location = New System.Drawing.Point(4, 24)
        Me.tabPlaylists.Name = "tabPlaylists"
        Me.tabPlaylists.Size = New System.Drawing.Size(317, 111)
        Me.tabPlaylists.TabIndex = 2
        Me.tabPlaylists.Text = "Playlists"
        '
        'panelCloudPlaylistDetails
        '
        Me.panelCloudPlaylistDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lvwCloudMediaItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudStatusMediaItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudStatusPlaylist)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudInitError)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.picCloudLarge)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.btnCloudDownloadPlaylist)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.btnCloudDownloadItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudPlaylistCreatedDate)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudPlaylistName)
        Me.panelCloudPlaylistDetails.Location = New System.Drawing.Point(280, 22)
        Me.panelCloudPlaylistDetails.Name = "panelCloudPlaylistDetails"
        Me.panelCloudPlaylistDetails.Size = New System.Drawing.Size(736, 503)
        Me.panelCloudPlaylistDetails.TabIndex = 7
        '
        'lvwCloudMediaItems
        '
        Me.lvwCloudMediaItems.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwCloudMediaItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwCloudMediaItems.CheckBoxes = True
        Me.lvwCloudMediaItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvwCloudMediaItems.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwCloudMediaItems.ForeColor = System.Drawing.Color.White
        Me.lvwCloudMediaItems.FullRowSelect = True
        Me.lvwCloudMediaItems.HideSelection = False
        Me.lvwCloudMediaItems.Location = New System.Drawing.Point(0, 132)
        Me.lvwCloudMediaItems.Name = "lvwCloudMediaItems"
        Me.lvwCloudMediaItems.Size = New System.Drawing.Size(734, 369)
        Me.lvwCloudMediaItems.TabIndex = 0
        Me.lvwCloudMediaItems.UseCompatibleStateImageBehavior = False
        Me.lvwCloudMediaItems.View = System.Windows.Forms.View.Details
        Me.lvwCloudMediaItems.Visible = False
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = ""
        Me.ColumnHeader6.Width = 22
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "#"
        Me.ColumnHeader1.Width = 40
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 40
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Source"
        Me.ColumnHeader3.Width = 77
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Name"
        Me.ColumnHeader4.Width = 110
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Description"
        Me.ColumnHeader5.Width = 280
        '
        'lblCloudStatusMediaItems
        '
        Me.lblCloudStatusMediaItems.AutoSize = True
        Me.lblCloudStatusMediaItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudStatusMediaItems.ForeColor = System.Drawing.Color.White
        Me.lblCloudStatusMediaItems.Location = New System.Drawing.Point(196, 108)
        Me.lblCloudStatusMediaItems.Name = "lblCloudStatusMediaItems"
        Me.lblCloudStatusMediaItems.Size = New System.Drawing.Size(0, 20)
        Me.lblCloudStatusMediaItems.TabIndex = 70
        Me.lblCloudStatusMediaItems.Visible = False
    End Sub
End Class
