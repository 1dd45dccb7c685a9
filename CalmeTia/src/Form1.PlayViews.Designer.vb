Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lvwPlays.Margin = New System.Windows.Forms.Padding(0)
        Me.lvwPlays.Name = "lvwPlays"
        Me.lvwPlays.OwnerDraw = True
        Me.lvwPlays.Size = New System.Drawing.Size(1016, 233)
        Me.lvwPlays.TabIndex = 9
        Me.lvwPlays.UseCompatibleStateImageBehavior = False
        Me.lvwPlays.View = System.Windows.Forms.View.Details
        '
        'colGame
        '
        Me.colGame.Text = "Game"
        Me.colGame.Width = 137
        '
        'colPlayId
        '
        Me.colPlayId.Text = "ID"
        Me.colPlayId.Width = 43
        '
        'colMark
        '
        Me.colMark.Text = "Mark"
        Me.colMark.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colMark.Width = 0
        '
        'colQtr
        '
        Me.colQtr.Text = "Qtr"
        Me.colQtr.Width = 29
        '
        'colClockTime
        '
        Me.colClockTime.Text = "Clock"
        Me.colClockTime.Width = 45
        '
        'colPossessionTeam
        '
        Me.colPossessionTeam.Text = "Poss"
        Me.colPossessionTeam.Width = 40
        '
        'colDown
        '
        Me.colDown.Text = "Dn"
        Me.colDown.Width = 30
        '
        'colYardsToGo
        '
        Me.colYardsToGo.Text = "Yds"
        Me.colYardsToGo.Width = 35
        '
        'colYardline
        '
        Me.colYardline.Text = "Yardline"
        Me.colYardline.Width = 55
        '
        'colPlayDescription
        '
        Me.colPlayDescription.Text = "Play Description"
        Me.colPlayDescription.Width = 630
        '
        'colSequence
        '
        Me.colSequence.Text = "Sequence"
        Me.colSequence.Width = 0
        '
        'colSeason
        '
        Me.colSeason.Text = "Season"
        Me.colSeason.Width = 0
        '
        'colSeasonType
        '
        Me.colSeasonType.Text = "SeasonType"
        Me.colSeasonType.Width = 0
        '
        'colWeek
        '
        Me.colWeek.Text = "Week"
        Me.colWeek.Width = 0
        '
        'colGameKey
        '
        Me.colGameKey.Text = "GameKey"
        Me.colGameKey.Width = 0
        '
        'tabAggregateStats
        '
        Me.tabAggregateStats.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabAggregateStats.Controls.Add(Me.Panel4)
        Me.tabAggregateStats.Controls.Add(Me.panelNonAggColumns)
        Me.tabAggregateStats.Controls.Add(Me.cmboSort)
        Me.tabAggregateStats.Controls.Add(Me.trvAggStats)
        Me.tabAggregateStats.Controls.Add(Me.Label29)
        Me.tabAggregateStats.Controls.Add(Me.Label27)
        Me.tabAggregateStats.Controls.Add(Me.Label28)
        Me.tabAggregateStats.Controls.Add(Me.moveToAgg)
        Me.tabAggregateStats.Controls.Add(Me.moveToNonAgg)
        Me.tabAggregateStats.Controls.Add(Me.moveDown)
        Me.tabAggregateStats.Controls.Add(Me.moveUp)
        Me.tabAggregateStats.Controls.Add(Me.btnRefresh)
        Me.tabAggregateStats.Location = New System.Drawing.Point(4, 24)
        Me.tabAggregateStats.Name = "tabAggregateStats"
        Me.tabAggregateStats.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAggregateStats.Size = New System.Drawing.Size(1022, 239)
        Me.tabAggregateStats.TabIndex = 1
        Me.tabAggregateStats.Text = " Aggregate Stats "
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.aggColumns)
        Me.Panel4.Location = New System.Drawing.Point(128, 16)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(89, 133)
        Me.Panel4.TabIndex = 88
        '
        'aggColumns
        '
        Me.aggColumns.AllowDrop = True
        Me.aggColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.aggColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.aggColumns.ForeColor = System.Drawing.Color.White
        Me.aggColumns.FormattingEnabled = True
        Me.aggColumns.Location = New System.Drawing.Point(0, 0)
        Me.aggColumns.Name = "aggColumns"
        Me.aggColumns.Size = New System.Drawing.Size(89, 130)
        Me.aggColumns.TabIndex = 78
        '
        'panelNonAggColumns
        '
        Me.panelNonAggColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelNonAggColumns.Controls.Add(Me.nonAggColumns)
        Me.panelNonAggColumns.Location = New System.Drawing.Point(4, 16)
        Me.panelNonAggColumns.Margin = New System.Windows.Forms.Padding(0)
        Me.panelNonAggColumns.Name = "panelNonAggColumns"
        Me.panelNonAggColumns.Size = New System.Drawing.Size(89, 133)
        Me.panelNonAggColumns.TabIndex = 87
        '
        'nonAggColumns
        '
        Me.nonAggColumns.AllowDrop = True
        Me.nonAggColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.nonAggColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nonAggColumns.ForeColor = System.Drawing.Color.White
        Me.nonAggColumns.FormattingEnabled = True
        Me.nonAggColumns.Location = New System.Drawing.Point(0, 0)
        Me.nonAggColumns.Name = "nonAggColumns"
        Me.nonAggColumns.Size = New System.Drawing.Size(89, 130)
        Me.nonAggColumns.TabIndex = 77
        '
        'cmboSort
        '
        Me.cmboSort.BackColor = System.Drawing.Color.DimGray
        Me.cmboSort.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboSort.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmboSort.FormattingEnabled = True
        Me.cmboSort.Items.AddRange(New Object() {"Yards Ascending", "Yards Descending", "Plays Ascending", "Plays Descending", "Avg Ascending", "Avg Descending", "None"})
        Me.cmboSort.Location = New System.Drawing.Point(252, 16)
        Me.cmboSort.Name = "cmboSort"
        Me.cmboSort.Size = New System.Drawing.Size(116, 21)
        Me.cmboSort.TabIndex = 80
        '
        'trvAggStats
        '
        Me.trvAggStats.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvAggStats.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.trvAggStats.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvAggStats.ForeColor = System.Drawing.Color.White
        Me.trvAggStats.HideSelection = False
        Me.trvAggStats.Location = New System.Drawing.Point(370, 2)
        Me.trvAggStats.Name = "trvAggStats"
        Me.trvAggStats.Size = New System.Drawing.Size(649, 237)
        Me.trvAggStats.TabIndex = 86
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(250, 1)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(59, 13)
        Me.Label29.TabIndex = 85
        Me.Label29.Text = "Order by:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(126, 1)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(94, 13)
        Me.Label27.TabIndex = 76
        Me.Label27.Text = "Selected Fields"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(3, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(58, 13)
        Me.Label28.TabIndex = 75
        Me.Label28.Text = "Field List"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(1032, 716)
        Me.Controls.Add(Me.btnClearFind)
        Me.Controls.Add(Me.lblFindStatus)
        Me.Controls.Add(Me.btnCloudDownloadManager)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblBottomText)
        Me.Controls.Add(Me.picFullScreen)
        Me.Controls.Add(Me.grpVideoSelection)
        Me.Controls.Add(Me.btnVolumeMute)
        Me.Controls.Add(Me.btnFindNext)
        Me.Controls.Add(Me.btnFindPrev)
        Me.Controls.Add(Me.CalroMex)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMnuStrip)
        Me.Controls.Add(Me.lblVideoNotFoundPath)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblVideoNotFound)
        Me.Controls.Add(Me.lblTopText)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.tabPlayViews)
        Me.Controls.Add(Me.LorleNia)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMnuStrip
        Me.Name = "Form1"
        Me.Text = "SYRITRA Vision"
        CType(Me.btnMinimizeExplore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMinimizeAdvanced, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMinimizePlaylists, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMinimizeSearchGradedPlays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cMnuPlaylist.ResumeLayout(False)
        Me.cMnuCloudRoot.ResumeLayout(False)
        Me.cMnuDelMediaItem.ResumeLayout(False)
        Me.MainMnuStrip.ResumeLayout(False)
        Me.MainMnuStrip.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cMnuExplore.ResumeLayout(False)
        Me.cMnuPrintAggStats.ResumeLayout(False)
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LorleNia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cMnuPlays.ResumeLayout(False)
        CType(Me.picFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cMnuCloudPlaylist.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabBasic.ResumeLayout(False)
        Me.tabTeam.ResumeLayout(False)
        Me.tabExplore.ResumeLayout(False)
        Me.tabExplore.PerformLayout()
        Me.tabGSIS.ResumeLayout(False)
        Me.grpPlayStatistics.ResumeLayout(False)
        Me.grpPlayStatistics.PerformLayout()
        Me.grpStatisticYards.ResumeLayout(False)
        Me.grpStatisticYards.PerformLayout()
        Me.grpSortingGSIS.ResumeLayout(False)
        Me.grpSortingGSIS.PerformLayout()
        Me.grpBoxPP.ResumeLayout(False)
        Me.grpBoxPP.PerformLayout()
        Me.panlstPlayersPP.ResumeLayout(False)
        Me.grpPlayDescription.ResumeLayout(False)
        Me.grpPlayDescription.PerformLayout()
        Me.grpPlaySituation.ResumeLayout(False)
        Me.grpRemaining.ResumeLayout(False)
        Me.grpRemaining.PerformLayout()
        Me.grpScoreDiff.ResumeLayout(False)
        Me.grpScoreDiff.PerformLayout()
        Me.grpYardLine.ResumeLayout(False)
        Me.grpYardLine.PerformLayout()
        Me.gprYardsToGo.ResumeLayout(False)
        Me.gprYardsToGo.PerformLayout()
        Me.grpGameSelection.ResumeLayout(False)
        Me.tabPlaylists.ResumeLayout(False)
        Me.tabPlaylists.PerformLayout()
        Me.panelCloudPlaylistDetails.ResumeLayout(False)
        Me.panelCloudPlaylistDetails.PerformLayout()
        CType(Me.picCloudLarge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSearchGradedPlays.ResumeLayout(False)
        Me.tabSearchGradedPlays.PerformLayout()
        Me.grpTargetPlaylistOffSearch.ResumeLayout(False)
        Me.grpTargetPlaylistOffSearch.PerformLayout()
        Me.grpFoulOffSearch.ResumeLayout(False)
        Me.panelGradeOff.ResumeLayout(False)
        Me.panelGradeOff.PerformLayout()
        Me.grpOfficialOffSearch.ResumeLayout(False)
        Me.grpPlaySituationOffSearch.ResumeLayout(False)
        Me.grpGameSelectionOffSearch.ResumeLayout(False)
        Me.grpVideoSelection.ResumeLayout(False)
        Me.grpVideoSelection.PerformLayout()
        Me.tabPlayViews.ResumeLayout(False)
        Me.tabPlays.ResumeLayout(False)
        Me.tabAggregateStats.ResumeLayout(False)
        Me.tabAggregateStats.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.panelNonAggColumns.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
