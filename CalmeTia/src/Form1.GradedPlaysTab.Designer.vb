Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim FoulCodeAll As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim OfficialAll As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim PositionAll As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim PlayTypeAll As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim PlayTypeRun As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Run")
        Dim PlayTypePassAttempt As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Pass")
        Dim PlayTypePunt As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Punt")
        Dim PlayTypeKickOff As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Kickoff")
        Dim PlayTypeFreeKick As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Free Kick")
        Dim PlayTypeFieldGoal As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Field Goal")
        Dim PlayTypeXPKick As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Extra Point Kick")
        Dim PlayTypeXPPass As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Extra Point Pass")
        Dim PlayTypeXPRun As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Extra Point Run")
        Dim PlaysQtrAllQtr As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim PlayDownAllDowns As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim SeasonAllSeasons As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Dim WeekAllWeeks As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ALL")
        Me.lblCloudStatusPlaylist.AutoSize = True
        Me.lblCloudStatusPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudStatusPlaylist.ForeColor = System.Drawing.Color.White
        Me.lblCloudStatusPlaylist.Location = New System.Drawing.Point(196, 86)
        Me.lblCloudStatusPlaylist.Name = "lblCloudStatusPlaylist"
        Me.lblCloudStatusPlaylist.Size = New System.Drawing.Size(168, 20)
        Me.lblCloudStatusPlaylist.TabIndex = 69
        Me.lblCloudStatusPlaylist.Text = "Creating Playlist item #"
        Me.lblCloudStatusPlaylist.Visible = False
        '
        'lblCloudInitError
        '
        Me.lblCloudInitError.AutoEllipsis = True
        Me.lblCloudInitError.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudInitError.ForeColor = System.Drawing.Color.White
        Me.lblCloudInitError.Location = New System.Drawing.Point(10, 132)
        Me.lblCloudInitError.Name = "lblCloudInitError"
        Me.lblCloudInitError.Size = New System.Drawing.Size(701, 251)
        Me.lblCloudInitError.TabIndex = 68
        Me.lblCloudInitError.Text = "Initialization Error"
        Me.lblCloudInitError.Visible = False
        '
        'picCloudLarge
        '
        Me.picCloudLarge.Image = CType(resources.GetObject("picCloudLarge.Image"), System.Drawing.Image)
        Me.picCloudLarge.Location = New System.Drawing.Point(544, 2)
        Me.picCloudLarge.Name = "picCloudLarge"
        Me.picCloudLarge.Size = New System.Drawing.Size(164, 127)
        Me.picCloudLarge.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCloudLarge.TabIndex = 67
        Me.picCloudLarge.TabStop = False
        '
        'btnCloudDownloadPlaylist
        '
        Me.btnCloudDownloadPlaylist.BackColor = System.Drawing.Color.DimGray
        Me.btnCloudDownloadPlaylist.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCloudDownloadPlaylist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloudDownloadPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloudDownloadPlaylist.ForeColor = System.Drawing.Color.White
        Me.btnCloudDownloadPlaylist.Location = New System.Drawing.Point(14, 77)
        Me.btnCloudDownloadPlaylist.Name = "btnCloudDownloadPlaylist"
        Me.btnCloudDownloadPlaylist.Size = New System.Drawing.Size(176, 37)
        Me.btnCloudDownloadPlaylist.TabIndex = 66
        Me.btnCloudDownloadPlaylist.Text = "Download Playlist"
        Me.btnCloudDownloadPlaylist.UseVisualStyleBackColor = False
        Me.btnCloudDownloadPlaylist.Visible = False
        '
        'btnCloudDownloadItems
        '
        Me.btnCloudDownloadItems.BackColor = System.Drawing.Color.DimGray
        Me.btnCloudDownloadItems.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCloudDownloadItems.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloudDownloadItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloudDownloadItems.ForeColor = System.Drawing.Color.White
        Me.btnCloudDownloadItems.Location = New System.Drawing.Point(13, 459)
        Me.btnCloudDownloadItems.Name = "btnCloudDownloadItems"
        Me.btnCloudDownloadItems.Size = New System.Drawing.Size(176, 37)
        Me.btnCloudDownloadItems.TabIndex = 65
        Me.btnCloudDownloadItems.Text = "Download Items"
        Me.btnCloudDownloadItems.UseVisualStyleBackColor = False
        Me.btnCloudDownloadItems.Visible = False
        '
        'lblCloudPlaylistCreatedDate
        '
        Me.lblCloudPlaylistCreatedDate.AutoEllipsis = True
        Me.lblCloudPlaylistCreatedDate.AutoSize = True
        Me.lblCloudPlaylistCreatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudPlaylistCreatedDate.ForeColor = System.Drawing.Color.White
        Me.lblCloudPlaylistCreatedDate.Location = New System.Drawing.Point(10, 43)
        Me.lblCloudPlaylistCreatedDate.Name = "lblCloudPlaylistCreatedDate"
        Me.lblCloudPlaylistCreatedDate.Size = New System.Drawing.Size(157, 20)
        Me.lblCloudPlaylistCreatedDate.TabIndex = 1
        Me.lblCloudPlaylistCreatedDate.Text = "Playlist Created Date"
        Me.lblCloudPlaylistCreatedDate.Visible = False
        '
        'lblCloudPlaylistName
        '
        Me.lblCloudPlaylistName.AutoSize = True
        Me.lblCloudPlaylistName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudPlaylistName.ForeColor = System.Drawing.Color.White
        Me.lblCloudPlaylistName.Location = New System.Drawing.Point(9, 4)
        Me.lblCloudPlaylistName.Name = "lblCloudPlaylistName"
        Me.lblCloudPlaylistName.Size = New System.Drawing.Size(290, 26)
        Me.lblCloudPlaylistName.TabIndex = 0
        Me.lblCloudPlaylistName.Text = "Cloud Playlists Connecting..."
        '
        'trvPlaylists
        '
        Me.trvPlaylists.AllowDrop = True
        Me.trvPlaylists.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.trvPlaylists.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvPlaylists.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvPlaylists.ForeColor = System.Drawing.Color.White
        Me.trvPlaylists.HideSelection = False
        Me.trvPlaylists.Location = New System.Drawing.Point(1, 22)
        Me.trvPlaylists.Name = "trvPlaylists"
        Me.trvPlaylists.ShowNodeToolTips = True
        Me.trvPlaylists.Size = New System.Drawing.Size(274, 503)
        Me.trvPlaylists.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(-1, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 13)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Playlists"
        '
        'lvwPlaylistItems
        '
        Me.lvwPlaylistItems.AllowDrop = True
        Me.lvwPlaylistItems.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwPlaylistItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwPlaylistItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colNum, Me.colItemPlayId, Me.colSrc, Me.colName, Me.colDesc, Me.tempColumn})
        Me.lvwPlaylistItems.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPlaylistItems.ForeColor = System.Drawing.Color.White
        Me.lvwPlaylistItems.FullRowSelect = True
        Me.lvwPlaylistItems.HideSelection = False
        Me.lvwPlaylistItems.Location = New System.Drawing.Point(280, 22)
        Me.lvwPlaylistItems.Name = "lvwPlaylistItems"
        Me.lvwPlaylistItems.OwnerDraw = True
        Me.lvwPlaylistItems.Size = New System.Drawing.Size(736, 503)
        Me.lvwPlaylistItems.SmallImageList = Me.ImageListSorting
        Me.lvwPlaylistItems.TabIndex = 1
        Me.lvwPlaylistItems.UseCompatibleStateImageBehavior = False
        Me.lvwPlaylistItems.View = System.Windows.Forms.View.Details
        '
        'colNum
        '
        Me.colNum.Text = "#"
        Me.colNum.Width = 40
        '
        'colItemPlayId
        '
        Me.colItemPlayId.Text = "ID"
        Me.colItemPlayId.Width = 40
        '
        'colSrc
        '
        Me.colSrc.Text = "Source"
        Me.colSrc.Width = 77
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 110
        '
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 280
        '
        'tempColumn
        '
        Me.tempColumn.Text = ""
        Me.tempColumn.Width = 500
        '
        'lblPlaylistItems
        '
        Me.lblPlaylistItems.AutoSize = True
        Me.lblPlaylistItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlaylistItems.ForeColor = System.Drawing.Color.White
        Me.lblPlaylistItems.Location = New System.Drawing.Point(278, 9)
        Me.lblPlaylistItems.Name = "lblPlaylistItems"
        Me.lblPlaylistItems.Size = New System.Drawing.Size(81, 13)
        Me.lblPlaylistItems.TabIndex = 2
        Me.lblPlaylistItems.Text = "Playlist Items"
        '
        'tabSearchGradedPlays
        '
        Me.tabSearchGradedPlays.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabSearchGradedPlays.Controls.Add(Me.chkRollUpGrades)
        Me.tabSearchGradedPlays.Controls.Add(Me.grpTargetPlaylistOffSearch)
        Me.tabSearchGradedPlays.Controls.Add(Me.grpFoulOffSearch)
        Me.tabSearchGradedPlays.Controls.Add(Me.grpOfficialOffSearch)
        Me.tabSearchGradedPlays.Controls.Add(Me.grpPlaySituationOffSearch)
        Me.tabSearchGradedPlays.Controls.Add(Me.btnClearGradedPlays)
        Me.tabSearchGradedPlays.Controls.Add(Me.grpGameSelectionOffSearch)
        Me.tabSearchGradedPlays.Controls.Add(Me.btnMinimizeSearchGradedPlays)
        Me.tabSearchGradedPlays.Controls.Add(Me.btnSearchGradedPlays)
        Me.tabSearchGradedPlays.Location = New System.Drawing.Point(4, 24)
        Me.tabSearchGradedPlays.Name = "tabSearchGradedPlays"
        Me.tabSearchGradedPlays.Size = New System.Drawing.Size(317, 111)
        Me.tabSearchGradedPlays.TabIndex = 4
        Me.tabSearchGradedPlays.Text = "Officiating"
        '
        'chkRollUpGrades
        '
        Me.chkRollUpGrades.AutoSize = True
        Me.chkRollUpGrades.Checked = True
        Me.chkRollUpGrades.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRollUpGrades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRollUpGrades.ForeColor = System.Drawing.Color.White
        Me.chkRollUpGrades.Location = New System.Drawing.Point(8, 473)
        Me.chkRollUpGrades.Name = "chkRollUpGrades"
        Me.chkRollUpGrades.Size = New System.Drawing.Size(238, 17)
        Me.chkRollUpGrades.TabIndex = 75
        Me.chkRollUpGrades.Text = "Show plays with multiple grades once"
        Me.chkRollUpGrades.UseVisualStyleBackColor = True
        '
        'grpTargetPlaylistOffSearch
        '
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.btnClearPlaylistOffSearch)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.lblTargetPlaylistOffSearch)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.txtPlaylistNameOffSearch)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.Label39)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.btnSelectPlaylistOffSearch)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.Label38)
        Me.grpTargetPlaylistOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpTargetPlaylistOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTargetPlaylistOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpTargetPlaylistOffSearch.Location = New System.Drawing.Point(7, 383)
        Me.grpTargetPlaylistOffSearch.Name = "grpTargetPlaylistOffSearch"
        Me.grpTargetPlaylistOffSearch.Size = New System.Drawing.Size(499, 88)
        Me.grpTargetPlaylistOffSearch.TabIndex = 74
        Me.grpTargetPlaylistOffSearch.TabStop = False
        Me.grpTargetPlaylistOffSearch.Text = "Send results to the following playlist"
        '
        'btnClearPlaylistOffSearch
        '
        Me.btnClearPlaylistOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnClearPlaylistOffSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearPlaylistOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearPlaylistOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearPlaylistOffSearch.ForeColor = System.Drawing.Color.White
        Me.btnClearPlaylistOffSearch.Location = New System.Drawing.Point(402, 55)
        Me.btnClearPlaylistOffSearch.Name = "btnClearPlaylistOffSearch"
        Me.btnClearPlaylistOffSearch.Size = New System.Drawing.Size(91, 23)
        Me.btnClearPlaylistOffSearch.TabIndex = 77
        Me.btnClearPlaylistOffSearch.Text = "Clear"
        Me.btnClearPlaylistOffSearch.UseVisualStyleBackColor = False
        '
        'lblTargetPlaylistOffSearch
        '
        Me.lblTargetPlaylistOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.lblTargetPlaylistOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTargetPlaylistOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetPlaylistOffSearch.ForeColor = System.Drawing.Color.White
        Me.lblTargetPlaylistOffSearch.Location = New System.Drawing.Point(98, 20)
        Me.lblTargetPlaylistOffSearch.Name = "lblTargetPlaylistOffSearch"
        Me.lblTargetPlaylistOffSearch.Size = New System.Drawing.Size(294, 26)
        Me.lblTargetPlaylistOffSearch.TabIndex = 73
        Me.lblTargetPlaylistOffSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPlaylistNameOffSearch
        '
        Me.txtPlaylistNameOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.txtPlaylistNameOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlaylistNameOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlaylistNameOffSearch.ForeColor = System.Drawing.Color.White
        Me.txtPlaylistNameOffSearch.Location = New System.Drawing.Point(98, 57)
        Me.txtPlaylistNameOffSearch.Name = "txtPlaylistNameOffSearch"
        Me.txtPlaylistNameOffSearch.Size = New System.Drawing.Size(294, 20)
        Me.txtPlaylistNameOffSearch.TabIndex = 69
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(7, 61)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(104, 16)
        Me.Label39.TabIndex = 76
        Me.Label39.Text = "Playlist Name:"
        '
        'btnSelectPlaylistOffSearch
        '
        Me.btnSelectPlaylistOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnSelectPlaylistOffSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSelectPlaylistOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectPlaylistOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectPlaylistOffSearch.ForeColor = System.Drawing.Color.White
        Me.btnSelectPlaylistOffSearch.Location = New System.Drawing.Point(402, 21)
        Me.btnSelectPlaylistOffSearch.Name = "btnSelectPlaylistOffSearch"
        Me.btnSelectPlaylistOffSearch.Size = New System.Drawing.Size(91, 23)
        Me.btnSelectPlaylistOffSearch.TabIndex = 75
        Me.btnSelectPlaylistOffSearch.Text = "Browse..."
        Me.btnSelectPlaylistOffSearch.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(7, 27)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 16)
        Me.Label38.TabIndex = 74
        Me.Label38.Text = "Parent Playlist:"
        '
        'grpFoulOffSearch
        '
        Me.grpFoulOffSearch.Controls.Add(Me.btnUnCheckAllOffSearch)
        Me.grpFoulOffSearch.Controls.Add(Me.panelGradeOff)
        Me.grpFoulOffSearch.Controls.Add(Me.Label36)
        Me.grpFoulOffSearch.Controls.Add(Me.lvwFoulCodeOffSearch)
        Me.grpFoulOffSearch.Controls.Add(Me.Label37)
        Me.grpFoulOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpFoulOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFoulOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpFoulOffSearch.Location = New System.Drawing.Point(324, 236)
        Me.grpFoulOffSearch.Name = "grpFoulOffSearch"
        Me.grpFoulOffSearch.Size = New System.Drawing.Size(182, 144)
        Me.grpFoulOffSearch.TabIndex = 68
        Me.grpFoulOffSearch.TabStop = False
        Me.grpFoulOffSearch.Text = "Foul "
        '
        'btnUnCheckAllOffSearch
        '
        Me.btnUnCheckAllOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.btnUnCheckAllOffSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnUnCheckAllOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUnCheckAllOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnCheckAllOffSearch.ForeColor = System.Drawing.Color.White
        Me.btnUnCheckAllOffSearch.Location = New System.Drawing.Point(85, 115)
        Me.btnUnCheckAllOffSearch.Name = "btnUnCheckAllOffSearch"
        Me.btnUnCheckAllOffSearch.Size = New System.Drawing.Size(91, 23)
        Me.btnUnCheckAllOffSearch.TabIndex = 15
        Me.btnUnCheckAllOffSearch.Text = "Uncheck All"
        Me.btnUnCheckAllOffSearch.UseVisualStyleBackColor = False
        '
        'panelGradeOff
        '
        Me.panelGradeOff.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.panelGradeOff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelGradeOff.Controls.Add(Me.chkICOffSearch)
        Me.panelGradeOff.Controls.Add(Me.chkIJOffSearch)
        Me.panelGradeOff.Controls.Add(Me.chkNCOffSearch)
        Me.panelGradeOff.Controls.Add(Me.chkIMOffSearch)
        Me.panelGradeOff.Controls.Add(Me.chkPCOffSearch)
        Me.panelGradeOff.Controls.Add(Me.chkCCOffSearch)
        Me.panelGradeOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panelGradeOff.ForeColor = System.Drawing.Color.White
        Me.panelGradeOff.Location = New System.Drawing.Point(86, 34)
        Me.panelGradeOff.Name = "panelGradeOff"
        Me.panelGradeOff.Size = New System.Drawing.Size(88, 75)
        Me.panelGradeOff.TabIndex = 14
        '
        'chkICOffSearch
        '
        Me.chkICOffSearch.AutoSize = True
        Me.chkICOffSearch.Checked = True
        Me.chkICOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkICOffSearch.Location = New System.Drawing.Point(51, 4)
        Me.chkICOffSearch.Name = "chkICOffSearch"
        Me.chkICOffSearch.Size = New System.Drawing.Size(36, 17)
        Me.chkICOffSearch.TabIndex = 5
        Me.chkICOffSearch.Text = "IC"
        Me.chkICOffSearch.UseVisualStyleBackColor = True
        '
        'chkIJOffSearch
        '
        Me.chkIJOffSearch.AutoSize = True
        Me.chkIJOffSearch.Checked = True
        Me.chkIJOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIJOffSearch.Location = New System.Drawing.Point(51, 28)
        Me.chkIJOffSearch.Name = "chkIJOffSearch"
        Me.chkIJOffSearch.Size = New System.Drawing.Size(34, 17)
        Me.chkIJOffSearch.TabIndex = 4
        Me.chkIJOffSearch.Text = "IJ"
        Me.chkIJOffSearch.UseVisualStyleBackColor = True
        '
        'chkNCOffSearch
        '
        Me.chkNCOffSearch.AutoSize = True
        Me.chkNCOffSearch.Checked = True
        Me.chkNCOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNCOffSearch.Location = New System.Drawing.Point(4, 52)
        Me.chkNCOffSearch.Name = "chkNCOffSearch"
        Me.chkNCOffSearch.Size = New System.Drawing.Size(41, 17)
        Me.chkNCOffSearch.TabIndex = 3
        Me.chkNCOffSearch.Text = "NC"
        Me.chkNCOffSearch.UseVisualStyleBackColor = True
        '
        'chkIMOffSearch
        '
        Me.chkIMOffSearch.AutoSize = True
        Me.chkIMOffSearch.Checked = True
        Me.chkIMOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIMOffSearch.Location = New System.Drawing.Point(51, 52)
        Me.chkIMOffSearch.Name = "chkIMOffSearch"
        Me.chkIMOffSearch.Size = New System.Drawing.Size(38, 17)
        Me.chkIMOffSearch.TabIndex = 2
        Me.chkIMOffSearch.Text = "IM"
        Me.chkIMOffSearch.UseVisualStyleBackColor = True
        '
        'chkPCOffSearch
        '
        Me.chkPCOffSearch.AutoSize = True
        Me.chkPCOffSearch.Checked = True
        Me.chkPCOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPCOffSearch.Location = New System.Drawing.Point(4, 28)
        Me.chkPCOffSearch.Name = "chkPCOffSearch"
        Me.chkPCOffSearch.Size = New System.Drawing.Size(40, 17)
        Me.chkPCOffSearch.TabIndex = 1
        Me.chkPCOffSearch.Text = "PC"
        Me.chkPCOffSearch.UseVisualStyleBackColor = True
        '
        'chkCCOffSearch
        '
        Me.chkCCOffSearch.AutoSize = True
        Me.chkCCOffSearch.Checked = True
        Me.chkCCOffSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCOffSearch.Location = New System.Drawing.Point(4, 4)
        Me.chkCCOffSearch.Name = "chkCCOffSearch"
        Me.chkCCOffSearch.Size = New System.Drawing.Size(40, 17)
        Me.chkCCOffSearch.TabIndex = 0
        Me.chkCCOffSearch.Text = "CC"
        Me.chkCCOffSearch.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(82, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(48, 16)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "Grade"
        '
        'lvwFoulCodeOffSearch
        '
        Me.lvwFoulCodeOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwFoulCodeOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwFoulCodeOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwFoulCodeOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwFoulCodeOffSearch.HideSelection = False
        FoulCodeAll.Tag = "0"
        Me.lvwFoulCodeOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {FoulCodeAll})
        Me.lvwFoulCodeOffSearch.Location = New System.Drawing.Point(10, 34)
        Me.lvwFoulCodeOffSearch.Name = "lvwFoulCodeOffSearch"
        Me.lvwFoulCodeOffSearch.OwnerDraw = True
        Me.lvwFoulCodeOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwFoulCodeOffSearch.Size = New System.Drawing.Size(65, 104)
        Me.lvwFoulCodeOffSearch.TabIndex = 6
        Me.lvwFoulCodeOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwFoulCodeOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.White
        Me.Label37.Location = New System.Drawing.Point(7, 17)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(68, 16)
        Me.Label37.TabIndex = 12
        Me.Label37.Text = "Foul Code"
        '
        'grpOfficialOffSearch
        '
        Me.grpOfficialOffSearch.Controls.Add(Me.lvwOfficialOffSearch)
        Me.grpOfficialOffSearch.Controls.Add(Me.Label33)
        Me.grpOfficialOffSearch.Controls.Add(Me.lvwOffPositionOffSearch)
        Me.grpOfficialOffSearch.Controls.Add(Me.Label35)
        Me.grpOfficialOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpOfficialOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOfficialOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpOfficialOffSearch.Location = New System.Drawing.Point(6, 236)
        Me.grpOfficialOffSearch.Name = "grpOfficialOffSearch"
        Me.grpOfficialOffSearch.Size = New System.Drawing.Size(312, 144)
        Me.grpOfficialOffSearch.TabIndex = 67
        Me.grpOfficialOffSearch.TabStop = False
        Me.grpOfficialOffSearch.Text = "Official "
        '
        'lvwOfficialOffSearch
        '
        Me.lvwOfficialOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwOfficialOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwOfficialOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwOfficialOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwOfficialOffSearch.HideSelection = False
        OfficialAll.Tag = "0"
        Me.lvwOfficialOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {OfficialAll})
        Me.lvwOfficialOffSearch.Location = New System.Drawing.Point(133, 34)
        Me.lvwOfficialOffSearch.MultiSelect = False
        Me.lvwOfficialOffSearch.Name = "lvwOfficialOffSearch"
        Me.lvwOfficialOffSearch.OwnerDraw = True
        Me.lvwOfficialOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwOfficialOffSearch.Size = New System.Drawing.Size(168, 104)
        Me.lvwOfficialOffSearch.TabIndex = 5
        Me.lvwOfficialOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwOfficialOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(129, 17)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 16)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "Official"
        '
        'lvwOffPositionOffSearch
        '
        Me.lvwOffPositionOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwOffPositionOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwOffPositionOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwOffPositionOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwOffPositionOffSearch.HideSelection = False
        PositionAll.Tag = "0"
        Me.lvwOffPositionOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {PositionAll})
        Me.lvwOffPositionOffSearch.Location = New System.Drawing.Point(10, 34)
        Me.lvwOffPositionOffSearch.Name = "lvwOffPositionOffSearch"
        Me.lvwOffPositionOffSearch.OwnerDraw = True
        Me.lvwOffPositionOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwOffPositionOffSearch.Size = New System.Drawing.Size(112, 104)
        Me.lvwOffPositionOffSearch.TabIndex = 6
        Me.lvwOffPositionOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwOffPositionOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.White
        Me.Label35.Location = New System.Drawing.Point(7, 17)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(58, 16)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = "Position"
        '
        'grpPlaySituationOffSearch
        '
        Me.grpPlaySituationOffSearch.Controls.Add(Me.lvwPlayTypeOffSearch)
        Me.grpPlaySituationOffSearch.Controls.Add(Me.Label40)
        Me.grpPlaySituationOffSearch.Controls.Add(Me.lvwQtrOffSearch)
        Me.grpPlaySituationOffSearch.Controls.Add(Me.Label41)
        Me.grpPlaySituationOffSearch.Controls.Add(Me.lvwDownOffSearch)
        Me.grpPlaySituationOffSearch.Controls.Add(Me.Label42)
        Me.grpPlaySituationOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpPlaySituationOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlaySituationOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpPlaySituationOffSearch.Location = New System.Drawing.Point(7, 123)
        Me.grpPlaySituationOffSearch.Name = "grpPlaySituationOffSearch"
        Me.grpPlaySituationOffSearch.Size = New System.Drawing.Size(311, 111)
        Me.grpPlaySituationOffSearch.TabIndex = 66
        Me.grpPlaySituationOffSearch.TabStop = False
        Me.grpPlaySituationOffSearch.Text = "Play Situation"
        '
        'lvwPlayTypeOffSearch
        '
        Me.lvwPlayTypeOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwPlayTypeOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwPlayTypeOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPlayTypeOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwPlayTypeOffSearch.HideSelection = False
        PlayTypeAll.Tag = "0"
        PlayTypeRun.Tag = "7"
        PlayTypePassAttempt.Tag = "5"
        PlayTypePunt.Tag = "6"
        PlayTypeKickOff.Tag = "4"
        PlayTypeFreeKick.Tag = "3"
        PlayTypeFieldGoal.Tag = "2"
        PlayTypeXPKick.Tag = "8"
        PlayTypeXPPass.Tag = "9"
        PlayTypeXPRun.Tag = "10"
        Me.lvwPlayTypeOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {PlayTypeAll, PlayTypeRun, PlayTypePassAttempt, PlayTypePunt, PlayTypeKickOff, PlayTypeFreeKick, PlayTypeFieldGoal, PlayTypeXPKick, PlayTypeXPPass, PlayTypeXPRun})
        Me.lvwPlayTypeOffSearch.Location = New System.Drawing.Point(8, 34)
        Me.lvwPlayTypeOffSearch.MultiSelect = False
        Me.lvwPlayTypeOffSearch.Name = "lvwPlayTypeOffSearch"
        Me.lvwPlayTypeOffSearch.OwnerDraw = True
        Me.lvwPlayTypeOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwPlayTypeOffSearch.Size = New System.Drawing.Size(113, 71)
        Me.lvwPlayTypeOffSearch.TabIndex = 5
        Me.lvwPlayTypeOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwPlayTypeOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(6, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(72, 16)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Play Type"
        '
        'lvwQtrOffSearch
        '
        Me.lvwQtrOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwQtrOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwQtrOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwQtrOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwQtrOffSearch.HideSelection = False
        PlaysQtrAllQtr.Tag = "0"
        Me.lvwQtrOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {PlaysQtrAllQtr})
        Me.lvwQtrOffSearch.Location = New System.Drawing.Point(132, 34)
        Me.lvwQtrOffSearch.Name = "lvwQtrOffSearch"
        Me.lvwQtrOffSearch.OwnerDraw = True
        Me.lvwQtrOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwQtrOffSearch.Size = New System.Drawing.Size(52, 71)
        Me.lvwQtrOffSearch.TabIndex = 6
        Me.lvwQtrOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwQtrOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(128, 17)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(54, 16)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "Quarter"
        '
        'lvwDownOffSearch
        '
        Me.lvwDownOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwDownOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwDownOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwDownOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwDownOffSearch.HideSelection = False
        PlayDownAllDowns.Tag = "0"
        Me.lvwDownOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {PlayDownAllDowns})
        Me.lvwDownOffSearch.Location = New System.Drawing.Point(194, 34)
        Me.lvwDownOffSearch.Name = "lvwDownOffSearch"
        Me.lvwDownOffSearch.OwnerDraw = True
        Me.lvwDownOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwDownOffSearch.Size = New System.Drawing.Size(52, 71)
        Me.lvwDownOffSearch.TabIndex = 7
        Me.lvwDownOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwDownOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Location = New System.Drawing.Point(191, 17)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(52, 16)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "Down"
        '
        'btnClearGradedPlays
        '
        Me.btnClearGradedPlays.BackColor = System.Drawing.Color.DimGray
        Me.btnClearGradedPlays.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearGradedPlays.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearGradedPlays.ForeColor = System.Drawing.Color.White
        Me.btnClearGradedPlays.Location = New System.Drawing.Point(139, 497)
        Me.btnClearGradedPlays.Name = "btnClearGradedPlays"
        Me.btnClearGradedPlays.Size = New System.Drawing.Size(75, 23)
        Me.btnClearGradedPlays.TabIndex = 65
        Me.btnClearGradedPlays.Text = "Clear"
        Me.btnClearGradedPlays.UseVisualStyleBackColor = False
        '
        'grpGameSelectionOffSearch
        '
        Me.grpGameSelectionOffSearch.Controls.Add(Me.cboClubOffSearch)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.Label30)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.lvwSeasonOffSearch)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.Label31)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.lvwWeekOffSearch)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.Label32)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.cboSeasonTypeOffSearch)
        Me.grpGameSelectionOffSearch.Controls.Add(Me.Label34)
        Me.grpGameSelectionOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGameSelectionOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpGameSelectionOffSearch.Location = New System.Drawing.Point(7, 4)
        Me.grpGameSelectionOffSearch.Name = "grpGameSelectionOffSearch"
        Me.grpGameSelectionOffSearch.Size = New System.Drawing.Size(499, 117)
        Me.grpGameSelectionOffSearch.TabIndex = 64
        Me.grpGameSelectionOffSearch.TabStop = False
        Me.grpGameSelectionOffSearch.Text = "Game Selection"
        '
        'cboClubOffSearch
        '
        Me.cboClubOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.cboClubOffSearch.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboClubOffSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClubOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboClubOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClubOffSearch.Location = New System.Drawing.Point(278, 34)
        Me.cboClubOffSearch.Name = "cboClubOffSearch"
        Me.cboClubOffSearch.Size = New System.Drawing.Size(152, 21)
        Me.cboClubOffSearch.TabIndex = 11
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(275, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 16)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Club"
        '
        'lvwSeasonOffSearch
        '
        Me.lvwSeasonOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwSeasonOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwSeasonOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSeasonOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwSeasonOffSearch.HideSelection = False
        SeasonAllSeasons.Tag = "0"
        Me.lvwSeasonOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {SeasonAllSeasons})
        Me.lvwSeasonOffSearch.Location = New System.Drawing.Point(8, 34)
        Me.lvwSeasonOffSearch.Name = "lvwSeasonOffSearch"
        Me.lvwSeasonOffSearch.OwnerDraw = True
        Me.lvwSeasonOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwSeasonOffSearch.Size = New System.Drawing.Size(56, 77)
        Me.lvwSeasonOffSearch.TabIndex = 1
        Me.lvwSeasonOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwSeasonOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(6, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 16)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Season"
        '
        'lvwWeekOffSearch
        '
        Me.lvwWeekOffSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwWeekOffSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwWeekOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWeekOffSearch.ForeColor = System.Drawing.Color.White
        Me.lvwWeekOffSearch.HideSelection = False
        WeekAllWeeks.Tag = "0"
        Me.lvwWeekOffSearch.Items.AddRange(New System.Windows.Forms.ListViewItem() {WeekAllWeeks})
        Me.lvwWeekOffSearch.Location = New System.Drawing.Point(180, 34)
        Me.lvwWeekOffSearch.Name = "lvwWeekOffSearch"
        Me.lvwWeekOffSearch.OwnerDraw = True
        Me.lvwWeekOffSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwWeekOffSearch.Size = New System.Drawing.Size(88, 77)
        Me.lvwWeekOffSearch.TabIndex = 3
        Me.lvwWeekOffSearch.UseCompatibleStateImageBehavior = False
        Me.lvwWeekOffSearch.View = System.Windows.Forms.View.SmallIcon
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(71, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(93, 16)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Season Type"
        '
        'cboSeasonTypeOffSearch
        '
        Me.cboSeasonTypeOffSearch.BackColor = System.Drawing.Color.DimGray
        Me.cboSeasonTypeOffSearch.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboSeasonTypeOffSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeasonTypeOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSeasonTypeOffSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeasonTypeOffSearch.Location = New System.Drawing.Point(74, 34)
        Me.cboSeasonTypeOffSearch.Name = "cboSeasonTypeOffSearch"
        Me.cboSeasonTypeOffSearch.Size = New System.Drawing.Size(96, 21)
        Me.cboSeasonTypeOffSearch.TabIndex = 2
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(177, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(52, 16)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Week"
        '
        'btnSearchGradedPlays
        '
        Me.btnSearchGradedPlays.BackColor = System.Drawing.Color.DimGray
        Me.btnSearchGradedPlays.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSearchGradedPlays.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchGradedPlays.ForeColor = System.Drawing.Color.White
        Me.btnSearchGradedPlays.Location = New System.Drawing.Point(43, 497)
        Me.btnSearchGradedPlays.Name = "btnSearchGradedPlays"
        Me.btnSearchGradedPlays.Size = New System.Drawing.Size(75, 23)
        Me.btnSearchGradedPlays.TabIndex = 0
        Me.btnSearchGradedPlays.Text = "Search"
        Me.btnSearchGradedPlays.UseVisualStyleBackColor = False
        '
        'grpVideoSelection
        '
        Me.grpVideoSelection.BackColor = System.Drawing.Color.DimGray
        Me.grpVideoSelection.Controls.Add(Me.chkScoreboard)
        Me.grpVideoSelection.Controls.Add(Me.chkEndzone)
        Me.grpVideoSelection.Controls.Add(Me.chkSideline)
        Me.grpVideoSelection.Controls.Add(Me.chkNetwork)
        Me.grpVideoSelection.ForeColor = System.Drawing.Color.White
        Me.grpVideoSelection.Location = New System.Drawing.Point(2, 390)
        Me.grpVideoSelection.Name = "grpVideoSelection"
        Me.grpVideoSelection.Size = New System.Drawing.Size(325, 37)
        Me.grpVideoSelection.TabIndex = 70
        Me.grpVideoSelection.TabStop = False
        Me.grpVideoSelection.Text = "Video Selection   "
        '
        'chkScoreboard
        '
        Me.chkScoreboard.AutoSize = True
        Me.chkScoreboard.Checked = True
        Me.chkScoreboard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkScoreboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScoreboard.Location = New System.Drawing.Point(6, 15)
        Me.chkScoreboard.Name = "chkScoreboard"
        Me.chkScoreboard.Size = New System.Drawing.Size(81, 17)
        Me.chkScoreboard.TabIndex = 9
        Me.chkScoreboard.Text = "Scoreboard"
        '
        'chkEndzone
        '
        Me.chkEndzone.AutoSize = True
        Me.chkEndzone.Checked = True
        Me.chkEndzone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEndzone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEndzone.Location = New System.Drawing.Point(162, 15)
        Me.chkEndzone.Name = "chkEndzone"
        Me.chkEndzone.Size = New System.Drawing.Size(68, 17)
        Me.chkEndzone.TabIndex = 8
        Me.chkEndzone.Text = "Endzone"
        '
        'chkSideline
        '
        Me.chkSideline.AutoSize = True
        Me.chkSideline.Checked = True
        Me.chkSideline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSideline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSideline.Location = New System.Drawing.Point(93, 15)
        Me.chkSideline.Name = "chkSideline"
        Me.chkSideline.Size = New System.Drawing.Size(63, 17)
        Me.chkSideline.TabIndex = 7
        Me.chkSideline.Text = "Sideline"
        '
        'chkNetwork
        '
        Me.chkNetwork.AutoSize = True
        Me.chkNetwork.Checked = True
        Me.chkNetwork.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNetwork.Location = New System.Drawing.Point(231, 15)
        Me.chkNetwork.Name = "chkNetwork"
        Me.chkNetwork.Size = New System.Drawing.Size(91, 17)
        Me.chkNetwork.TabIndex = 57
        Me.chkNetwork.Text = "TV Broadcast"
        '
        'tabPlayViews
        '
        Me.tabPlayViews.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabPlayViews.BackColor = System.Drawing.Color.Gray
        Me.tabPlayViews.Controls.Add(Me.tabPlays)
        Me.tabPlayViews.Controls.Add(Me.tabAggregateStats)
        Me.tabPlayViews.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabPlayViews.HeaderAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.tabPlayViews.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabPlayViews.HeaderBorderColor = System.Drawing.Color.DarkGray
        Me.tabPlayViews.HeaderFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPlayViews.HeaderForeColor = System.Drawing.Color.White
        Me.tabPlayViews.HeaderHeight = 0
        Me.tabPlayViews.HeaderPadding = New System.Windows.Forms.Padding(0, 6, 0, 6)
        Me.tabPlayViews.HeaderSelectedBackColor = System.Drawing.Color.Gray
        Me.tabPlayViews.HeaderSelectedForeColor = System.Drawing.Color.White
        Me.tabPlayViews.HeaderWidth = 20
        Me.tabPlayViews.ItemSize = New System.Drawing.Size(0, 20)
        Me.tabPlayViews.Location = New System.Drawing.Point(2, 431)
        Me.tabPlayViews.Margin = New System.Windows.Forms.Padding(0)
        Me.tabPlayViews.Name = "tabPlayViews"
        Me.tabPlayViews.SelectedIndex = 0
        Me.tabPlayViews.Size = New System.Drawing.Size(1030, 267)
        Me.tabPlayViews.TabIndex = 60
        '
        'tabPlays
        '
        Me.tabPlays.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabPlays.Controls.Add(Me.lvwPlays)
        Me.tabPlays.Location = New System.Drawing.Point(4, 24)
        Me.tabPlays.Name = "tabPlays"
        Me.tabPlays.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPlays.Size = New System.Drawing.Size(1022, 239)
        Me.tabPlays.TabIndex = 0
        Me.tabPlays.Text = "Plays"
        '
        'lvwPlays
        '
        Me.lvwPlays.AllowDrop = True
        Me.lvwPlays.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.lvwPlays.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwPlays.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGame, Me.colPlayId, Me.colMark, Me.colQtr, Me.colClockTime, Me.colPossessionTeam, Me.colDown, Me.colYardsToGo, Me.colYardline, Me.colPlayDescription, Me.colSequence, Me.colSeason, Me.colSeasonType, Me.colWeek, Me.colGameKey})
        Me.lvwPlays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPlays.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPlays.ForeColor = System.Drawing.Color.White
        Me.lvwPlays.FullRowSelect = True
        Me.lvwPlays.HideSelection = False
        Me.lvwPlays.Location = New System.Drawing.Point(3, 3)
    End Sub

End Class
