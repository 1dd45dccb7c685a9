<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExplore
    Inherits VisionDialogFormBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExplore))
        Me.lblFormTitle = New Telerik.WinControls.UI.RadLabel()
        Me.cMnuExplore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRefreshExploreNode = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.spltExploreSplitter = New Telerik.WinControls.UI.RadSplitContainer()
        Me.spnlExploreLeftPanel = New Telerik.WinControls.UI.SplitPanel()
        Me.trvExplore = New CalmeTia.NFLTreeView()
        Me.Label11 = New Telerik.WinControls.UI.RadLabel()
        Me.spnlExploreRightPanel = New Telerik.WinControls.UI.SplitPanel()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.lvwPlays = New CalmeTia.ListViewNoFlicker()
        Me.colGame = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPlayId = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colQtr = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClockTime = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPossessionTeam = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDown = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colYardsToGo = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colYardline = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTODLocal = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPlayDescription = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMark = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSequence = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSeason = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSeasonType = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colWeek = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colGameKey = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rtbViewExplore = New Telerik.WinControls.UI.RadToggleButton()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFormTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cMnuExplore.SuspendLayout()
        CType(Me.spltExploreSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltExploreSplitter.SuspendLayout()
        CType(Me.spnlExploreLeftPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spnlExploreLeftPanel.SuspendLayout()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnlExploreRightPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spnlExploreRightPanel.SuspendLayout()
        CType(Me.rtbViewExplore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rlblLine1
        '
        Me.rlblLine1.Size = New System.Drawing.Size(1333, 2)
        '
        'rlblDialogTitle
        '
        Me.rlblDialogTitle.Location = New System.Drawing.Point(12, 7)
        Me.rlblDialogTitle.Size = New System.Drawing.Size(77, 26)
        Me.rlblDialogTitle.Text = "Explore"
        '
        'rbtnClose
        '
        Me.rbtnClose.Location = New System.Drawing.Point(1298, 6)
        '
        'lblFormTitle
        '
        Me.lblFormTitle.Font = New System.Drawing.Font("Lato", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Size = New System.Drawing.Size(77, 26)
        Me.lblFormTitle.TabIndex = 17
        Me.lblFormTitle.Text = "Explore"
        '
        'cMnuExplore
        '
        Me.cMnuExplore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefreshExploreNode})
        Me.cMnuExplore.Name = "cMnuPlays"
        Me.cMnuExplore.Size = New System.Drawing.Size(114, 26)
        '
        'mnuRefreshExploreNode
        '
        Me.mnuRefreshExploreNode.Name = "mnuRefreshExploreNode"
        Me.mnuRefreshExploreNode.Size = New System.Drawing.Size(113, 22)
        Me.mnuRefreshExploreNode.Text = "Refresh"
        '
        'spltExploreSplitter
        '
        Me.spltExploreSplitter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spltExploreSplitter.Controls.Add(Me.spnlExploreLeftPanel)
        Me.spltExploreSplitter.Controls.Add(Me.spnlExploreRightPanel)
        Me.spltExploreSplitter.Location = New System.Drawing.Point(9, 45)
        Me.spltExploreSplitter.Name = "spltExploreSplitter"
        '
        '
        '
        Me.spltExploreSplitter.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.spltExploreSplitter.Size = New System.Drawing.Size(1315, 626)
        Me.spltExploreSplitter.TabIndex = 88
        Me.spltExploreSplitter.TabStop = False
        CType(Me.spltExploreSplitter.GetChildAt(0).GetChildAt(0), Telerik.WinControls.VisualElement).BackColor = System.Drawing.Color.White
        '
        'spnlExploreLeftPanel
        '
        Me.spnlExploreLeftPanel.Controls.Add(Me.trvExplore)
        Me.spnlExploreLeftPanel.Controls.Add(Me.Label11)
        Me.spnlExploreLeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.spnlExploreLeftPanel.Name = "spnlExploreLeftPanel"
        '
        '
        '
        Me.spnlExploreLeftPanel.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.spnlExploreLeftPanel.Size = New System.Drawing.Size(397, 626)
        Me.spnlExploreLeftPanel.SizeInfo.AutoSizeScale = New System.Drawing.SizeF(-0.1971777!, 0.0!)
        Me.spnlExploreLeftPanel.SizeInfo.SplitterCorrection = New System.Drawing.Size(-259, 0)
        Me.spnlExploreLeftPanel.TabIndex = 0
        Me.spnlExploreLeftPanel.TabStop = False
        Me.spnlExploreLeftPanel.Text = "SplitPanel1"
        CType(Me.spnlExploreLeftPanel.GetChildAt(0).GetChildAt(1), Telerik.WinControls.BorderPrimitive).Visibility = Telerik.WinControls.ElementVisibility.Hidden
        '
        'trvExplore
        '
        Me.trvExplore.AllowDrop = True
        Me.trvExplore.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvExplore.BackColor = System.Drawing.Color.White
        Me.trvExplore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvExplore.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvExplore.ForeColor = System.Drawing.Color.Black
        Me.trvExplore.HideSelection = False
        Me.trvExplore.Location = New System.Drawing.Point(0, 43)
        Me.trvExplore.Name = "trvExplore"
        Me.trvExplore.Size = New System.Drawing.Size(394, 580)
        Me.trvExplore.TabIndex = 84
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 21)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "Media"
        '
        'spnlExploreRightPanel
        '
        Me.spnlExploreRightPanel.Controls.Add(Me.btnPlay)
        Me.spnlExploreRightPanel.Controls.Add(Me.lvwPlays)
        Me.spnlExploreRightPanel.Location = New System.Drawing.Point(401, 0)
        Me.spnlExploreRightPanel.Name = "spnlExploreRightPanel"
        '
        '
        '
        Me.spnlExploreRightPanel.RootElement.MinSize = New System.Drawing.Size(25, 25)
        Me.spnlExploreRightPanel.Size = New System.Drawing.Size(914, 626)
        Me.spnlExploreRightPanel.SizeInfo.AutoSizeScale = New System.Drawing.SizeF(0.1971777!, 0.0!)
        Me.spnlExploreRightPanel.SizeInfo.SplitterCorrection = New System.Drawing.Size(259, 0)
        Me.spnlExploreRightPanel.TabIndex = 1
        Me.spnlExploreRightPanel.TabStop = False
        Me.spnlExploreRightPanel.Text = "SplitPanel2"
        CType(Me.spnlExploreRightPanel.GetChildAt(0).GetChildAt(1), Telerik.WinControls.BorderPrimitive).Visibility = Telerik.WinControls.ElementVisibility.Hidden
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.Color.White
        Me.btnPlay.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlay.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlay.ForeColor = System.Drawing.Color.White
        Me.btnPlay.Image = CType(resources.GetObject("btnPlay.Image"), System.Drawing.Image)
        Me.btnPlay.Location = New System.Drawing.Point(827, 3)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(84, 34)
        Me.btnPlay.TabIndex = 94
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'lvwPlays
        '
        Me.lvwPlays.AllowDrop = True
        Me.lvwPlays.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPlays.BackColor = System.Drawing.Color.White
        Me.lvwPlays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwPlays.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGame, Me.colPlayId, Me.colQtr, Me.colClockTime, Me.colPossessionTeam, Me.colDown, Me.colYardsToGo, Me.colYardline, Me.colTODLocal, Me.colPlayDescription, Me.colMark, Me.colSequence, Me.colSeason, Me.colSeasonType, Me.colWeek, Me.colGameKey})
        Me.lvwPlays.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPlays.ForeColor = System.Drawing.Color.Black
        Me.lvwPlays.FullRowSelect = True
        Me.lvwPlays.HideSelection = False
        Me.lvwPlays.Location = New System.Drawing.Point(3, 43)
        Me.lvwPlays.Margin = New System.Windows.Forms.Padding(0)
        Me.lvwPlays.Name = "lvwPlays"
        Me.lvwPlays.OwnerDraw = True
        Me.lvwPlays.Size = New System.Drawing.Size(908, 580)
        Me.lvwPlays.TabIndex = 92
        Me.lvwPlays.UseCompatibleStateImageBehavior = False
        Me.lvwPlays.View = System.Windows.Forms.View.Details
        '
        'colGame
        '
        Me.colGame.Text = "Game"
        Me.colGame.Width = 163
        '
        'colPlayId
        '
        Me.colPlayId.Text = "ID"
        Me.colPlayId.Width = 58
        '
        'colQtr
        '
        Me.colQtr.Text = "Qtr"
        Me.colQtr.Width = 40
        '
        'colClockTime
        '
        Me.colClockTime.Text = "Clock"
        Me.colClockTime.Width = 66
        '
        'colPossessionTeam
        '
        Me.colPossessionTeam.Text = "Poss"
        Me.colPossessionTeam.Width = 65
        '
        'colDown
        '
        Me.colDown.Text = "Dn"
        Me.colDown.Width = 33
        '
        'colYardsToGo
        '
        Me.colYardsToGo.Text = "Yds"
        Me.colYardsToGo.Width = 48
        '
        'colYardline
        '
        Me.colYardline.Text = "Yardline"
        Me.colYardline.Width = 76
        '
        'colTODLocal
        '
        Me.colTODLocal.Text = "Time"
        Me.colTODLocal.Width = 68
        '
        'colPlayDescription
        '
        Me.colPlayDescription.Text = "Play Description"
        Me.colPlayDescription.Width = 630
        '
        'colMark
        '
        Me.colMark.Text = "Mark"
        Me.colMark.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colMark.Width = 0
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
        'rtbViewExplore
        '
        Me.rtbViewExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbViewExplore.Image = CType(resources.GetObject("rtbViewExplore.Image"), System.Drawing.Image)
        Me.rtbViewExplore.Location = New System.Drawing.Point(1253, 8)
        Me.rtbViewExplore.Name = "rtbViewExplore"
        Me.rtbViewExplore.Size = New System.Drawing.Size(30, 24)
        Me.rtbViewExplore.TabIndex = 95
        CType(Me.rtbViewExplore.GetChildAt(0), Telerik.WinControls.UI.RadToggleButtonElement).Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        CType(Me.rtbViewExplore.GetChildAt(0), Telerik.WinControls.UI.RadToggleButtonElement).Text = ""
        CType(Me.rtbViewExplore.GetChildAt(0), Telerik.WinControls.UI.RadToggleButtonElement).Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        CType(Me.rtbViewExplore.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).GradientStyle = Telerik.WinControls.GradientStyles.Solid
        CType(Me.rtbViewExplore.GetChildAt(0).GetChildAt(0), Telerik.WinControls.VisualElement).BackColor = System.Drawing.Color.White
        With CType(Me.rtbViewExplore.GetChildAt(0).GetChildAt(1).GetChildAt(0), Telerik.WinControls.Primitives.ImagePrimitive)
            .ImageLayout = System.Windows.Forms.ImageLayout.Center
        End With
        CType(Me.rtbViewExplore.GetChildAt(0).GetChildAt(2), Telerik.WinControls.BorderPrimitive).Visibility = Telerik.WinControls.ElementVisibility.Hidden
        '
        'frmExplore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1333, 680)
        Me.Controls.Add(Me.rtbViewExplore)
        Me.Controls.Add(Me.spltExploreSplitter)
        Me.Controls.Add(Me.lblFormTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmExplore"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Explore"
        Me.Controls.SetChildIndex(Me.lblFormTitle, 0)
        Me.Controls.SetChildIndex(Me.spltExploreSplitter, 0)
        Me.Controls.SetChildIndex(Me.rbtnClose, 0)
        Me.Controls.SetChildIndex(Me.rlblLine1, 0)
        Me.Controls.SetChildIndex(Me.rlblDialogTitle, 0)
        Me.Controls.SetChildIndex(Me.rtbViewExplore, 0)
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFormTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cMnuExplore.ResumeLayout(False)
        CType(Me.spltExploreSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltExploreSplitter.ResumeLayout(False)
        CType(Me.spnlExploreLeftPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spnlExploreLeftPanel.ResumeLayout(False)
        Me.spnlExploreLeftPanel.PerformLayout()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnlExploreRightPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spnlExploreRightPanel.ResumeLayout(False)
        CType(Me.rtbViewExplore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFormTitle As Telerik.WinControls.UI.RadLabel
    Friend WithEvents cMnuExplore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRefreshExploreNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents spltExploreSplitter As Telerik.WinControls.UI.RadSplitContainer
    Friend WithEvents spnlExploreLeftPanel As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents trvExplore As CalmeTia.NFLTreeView
    Friend WithEvents Label11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents spnlExploreRightPanel As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents lvwPlays As ListViewNoFlicker
    Friend WithEvents colGame As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPlayId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colQtr As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClockTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPossessionTeam As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDown As System.Windows.Forms.ColumnHeader
    Friend WithEvents colYardsToGo As System.Windows.Forms.ColumnHeader
    Friend WithEvents colYardline As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTODLocal As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPlayDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMark As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSequence As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSeason As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSeasonType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colWeek As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGameKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents rtbViewExplore As Telerik.WinControls.UI.RadToggleButton
    Friend WithEvents btnPlay As System.Windows.Forms.Button

End Class
