<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractToNewPlaylist
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtractToNewPlaylist))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New CalmeTia.NFLGroupBox()
        Me.Panel4 = New CalmeTia.SYRITRAPanel()
        Me.selectedFields = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.panelAvailableAnnotations = New CalmeTia.SYRITRAPanel()
        Me.availableFields = New System.Windows.Forms.ListBox()
        Me.lblExampleFilename = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.moveToSelectedFields = New System.Windows.Forms.Button()
        Me.moveToAvailableFields = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnFolderBrowse = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpTargetPlaylistOffSearch = New CalmeTia.NFLGroupBox()
        Me.chkCreateNewPlaylist = New System.Windows.Forms.CheckBox()
        Me.btnClearPlaylist = New System.Windows.Forms.Button()
        Me.lblTargetPlaylist = New System.Windows.Forms.Label()
        Me.txtPlaylistName = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btnSelectPlaylist = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.panelAvailableAnnotations.SuspendLayout()
        Me.grpTargetPlaylistOffSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(366, 318)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackColor = System.Drawing.Color.DimGray
        Me.OK_Button.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.BackColor = System.Drawing.Color.DimGray
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.panelAvailableAnnotations)
        Me.GroupBox1.Controls.Add(Me.lblExampleFilename)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.moveToSelectedFields)
        Me.GroupBox1.Controls.Add(Me.moveToAvailableFields)
        Me.GroupBox1.Controls.Add(Me.txtPath)
        Me.GroupBox1.Controls.Add(Me.btnFolderBrowse)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(499, 180)
        Me.GroupBox1.TabIndex = 79
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Location  "
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.selectedFields)
        Me.Panel4.Location = New System.Drawing.Point(229, 72)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(162, 77)
        Me.Panel4.TabIndex = 95
        '
        'selectedFields
        '
        Me.selectedFields.AllowDrop = True
        Me.selectedFields.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.selectedFields.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.selectedFields.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.selectedFields.ForeColor = System.Drawing.Color.White
        Me.selectedFields.FormattingEnabled = True
        Me.selectedFields.ItemHeight = 15
        Me.selectedFields.Location = New System.Drawing.Point(0, 0)
        Me.selectedFields.Name = "selectedFields"
        Me.selectedFields.Size = New System.Drawing.Size(160, 75)
        Me.selectedFields.TabIndex = 78
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(227, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "Selected Fields"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelAvailableAnnotations
        '
        Me.panelAvailableAnnotations.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelAvailableAnnotations.Controls.Add(Me.availableFields)
        Me.panelAvailableAnnotations.Location = New System.Drawing.Point(10, 72)
        Me.panelAvailableAnnotations.Margin = New System.Windows.Forms.Padding(0)
        Me.panelAvailableAnnotations.Name = "panelAvailableAnnotations"
        Me.panelAvailableAnnotations.Size = New System.Drawing.Size(162, 77)
        Me.panelAvailableAnnotations.TabIndex = 94
        '
        'availableFields
        '
        Me.availableFields.AllowDrop = True
        Me.availableFields.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.availableFields.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.availableFields.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.availableFields.ForeColor = System.Drawing.Color.White
        Me.availableFields.FormattingEnabled = True
        Me.availableFields.ItemHeight = 15
        Me.availableFields.Location = New System.Drawing.Point(0, 0)
        Me.availableFields.Name = "availableFields"
        Me.availableFields.Size = New System.Drawing.Size(160, 75)
        Me.availableFields.TabIndex = 77
        '
        'lblExampleFilename
        '
        Me.lblExampleFilename.AutoEllipsis = True
        Me.lblExampleFilename.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExampleFilename.ForeColor = System.Drawing.Color.White
        Me.lblExampleFilename.Location = New System.Drawing.Point(8, 155)
        Me.lblExampleFilename.Name = "lblExampleFilename"
        Me.lblExampleFilename.Size = New System.Drawing.Size(483, 15)
        Me.lblExampleFilename.TabIndex = 100
        Me.lblExampleFilename.Text = "Ex:  1_My Playlist_END 2-5 KC 10_Sideline.mp4"
        Me.lblExampleFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(7, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 15)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "Filename Pattern Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'moveToSelectedFields
        '
        Me.moveToSelectedFields.BackColor = System.Drawing.Color.DimGray
        Me.moveToSelectedFields.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToSelectedFields.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToSelectedFields.Image = CType(resources.GetObject("moveToSelectedFields.Image"), System.Drawing.Image)
        Me.moveToSelectedFields.Location = New System.Drawing.Point(186, 72)
        Me.moveToSelectedFields.Name = "moveToSelectedFields"
        Me.moveToSelectedFields.Size = New System.Drawing.Size(29, 29)
        Me.moveToSelectedFields.TabIndex = 97
        Me.moveToSelectedFields.UseVisualStyleBackColor = False
        '
        'moveToAvailableFields
        '
        Me.moveToAvailableFields.BackColor = System.Drawing.Color.DimGray
        Me.moveToAvailableFields.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToAvailableFields.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToAvailableFields.Image = CType(resources.GetObject("moveToAvailableFields.Image"), System.Drawing.Image)
        Me.moveToAvailableFields.Location = New System.Drawing.Point(186, 120)
        Me.moveToAvailableFields.Name = "moveToAvailableFields"
        Me.moveToAvailableFields.Size = New System.Drawing.Size(29, 29)
        Me.moveToAvailableFields.TabIndex = 98
        Me.moveToAvailableFields.UseVisualStyleBackColor = False
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.DimGray
        Me.txtPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPath.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.Color.White
        Me.txtPath.Location = New System.Drawing.Point(97, 23)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(294, 22)
        Me.txtPath.TabIndex = 76
        '
        'btnFolderBrowse
        '
        Me.btnFolderBrowse.BackColor = System.Drawing.Color.DimGray
        Me.btnFolderBrowse.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnFolderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFolderBrowse.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFolderBrowse.ForeColor = System.Drawing.Color.White
        Me.btnFolderBrowse.Location = New System.Drawing.Point(401, 22)
        Me.btnFolderBrowse.Name = "btnFolderBrowse"
        Me.btnFolderBrowse.Size = New System.Drawing.Size(90, 23)
        Me.btnFolderBrowse.TabIndex = 77
        Me.btnFolderBrowse.Text = "Browse..."
        Me.btnFolderBrowse.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(7, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 16)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Extract Path:"
        '
        'grpTargetPlaylistOffSearch
        '
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.chkCreateNewPlaylist)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.btnClearPlaylist)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.lblTargetPlaylist)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.txtPlaylistName)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.Label39)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.btnSelectPlaylist)
        Me.grpTargetPlaylistOffSearch.Controls.Add(Me.Label38)
        Me.grpTargetPlaylistOffSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grpTargetPlaylistOffSearch.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTargetPlaylistOffSearch.ForeColor = System.Drawing.Color.White
        Me.grpTargetPlaylistOffSearch.Location = New System.Drawing.Point(12, 195)
        Me.grpTargetPlaylistOffSearch.Name = "grpTargetPlaylistOffSearch"
        Me.grpTargetPlaylistOffSearch.Size = New System.Drawing.Size(499, 114)
        Me.grpTargetPlaylistOffSearch.TabIndex = 75
        Me.grpTargetPlaylistOffSearch.TabStop = False
        Me.grpTargetPlaylistOffSearch.Text = "New Playlist  "
        '
        'chkCreateNewPlaylist
        '
        Me.chkCreateNewPlaylist.AutoSize = True
        Me.chkCreateNewPlaylist.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateNewPlaylist.ForeColor = System.Drawing.Color.White
        Me.chkCreateNewPlaylist.Location = New System.Drawing.Point(10, 19)
        Me.chkCreateNewPlaylist.Name = "chkCreateNewPlaylist"
        Me.chkCreateNewPlaylist.Size = New System.Drawing.Size(329, 19)
        Me.chkCreateNewPlaylist.TabIndex = 78
        Me.chkCreateNewPlaylist.Text = "Add extracted video clips to the following new playlist"
        Me.chkCreateNewPlaylist.UseVisualStyleBackColor = True
        '
        'btnClearPlaylist
        '
        Me.btnClearPlaylist.BackColor = System.Drawing.Color.DimGray
        Me.btnClearPlaylist.Enabled = False
        Me.btnClearPlaylist.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearPlaylist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearPlaylist.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearPlaylist.ForeColor = System.Drawing.Color.White
        Me.btnClearPlaylist.Location = New System.Drawing.Point(402, 80)
        Me.btnClearPlaylist.Name = "btnClearPlaylist"
        Me.btnClearPlaylist.Size = New System.Drawing.Size(91, 23)
        Me.btnClearPlaylist.TabIndex = 77
        Me.btnClearPlaylist.Text = "Clear"
        Me.btnClearPlaylist.UseVisualStyleBackColor = False
        '
        'lblTargetPlaylist
        '
        Me.lblTargetPlaylist.BackColor = System.Drawing.Color.DimGray
        Me.lblTargetPlaylist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTargetPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetPlaylist.ForeColor = System.Drawing.Color.White
        Me.lblTargetPlaylist.Location = New System.Drawing.Point(98, 44)
        Me.lblTargetPlaylist.Name = "lblTargetPlaylist"
        Me.lblTargetPlaylist.Size = New System.Drawing.Size(294, 26)
        Me.lblTargetPlaylist.TabIndex = 73
        Me.lblTargetPlaylist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPlaylistName
        '
        Me.txtPlaylistName.BackColor = System.Drawing.Color.DimGray
        Me.txtPlaylistName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlaylistName.Enabled = False
        Me.txtPlaylistName.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlaylistName.ForeColor = System.Drawing.Color.White
        Me.txtPlaylistName.Location = New System.Drawing.Point(98, 81)
        Me.txtPlaylistName.Name = "txtPlaylistName"
        Me.txtPlaylistName.Size = New System.Drawing.Size(294, 22)
        Me.txtPlaylistName.TabIndex = 69
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(7, 85)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(104, 16)
        Me.Label39.TabIndex = 76
        Me.Label39.Text = "Playlist Name:"
        '
        'btnSelectPlaylist
        '
        Me.btnSelectPlaylist.BackColor = System.Drawing.Color.DimGray
        Me.btnSelectPlaylist.Enabled = False
        Me.btnSelectPlaylist.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSelectPlaylist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectPlaylist.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectPlaylist.ForeColor = System.Drawing.Color.White
        Me.btnSelectPlaylist.Location = New System.Drawing.Point(402, 45)
        Me.btnSelectPlaylist.Name = "btnSelectPlaylist"
        Me.btnSelectPlaylist.Size = New System.Drawing.Size(91, 23)
        Me.btnSelectPlaylist.TabIndex = 75
        Me.btnSelectPlaylist.Text = "Browse..."
        Me.btnSelectPlaylist.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(7, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 16)
        Me.Label38.TabIndex = 74
        Me.Label38.Text = "Parent Playlist:"
        '
        'frmExtractToNewPlaylist
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(524, 356)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpTargetPlaylistOffSearch)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExtractToNewPlaylist"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Extract Video Clips"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.panelAvailableAnnotations.ResumeLayout(False)
        Me.grpTargetPlaylistOffSearch.ResumeLayout(False)
        Me.grpTargetPlaylistOffSearch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpTargetPlaylistOffSearch As NFLGroupBox
    Friend WithEvents btnClearPlaylist As System.Windows.Forms.Button
    Friend WithEvents lblTargetPlaylist As System.Windows.Forms.Label
    Friend WithEvents txtPlaylistName As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents btnSelectPlaylist As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As CalmeTia.NFLGroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkCreateNewPlaylist As System.Windows.Forms.CheckBox
    Friend WithEvents moveToSelectedFields As System.Windows.Forms.Button
    Friend WithEvents moveToAvailableFields As System.Windows.Forms.Button
    Friend WithEvents panelAvailableAnnotations As CalmeTia.SYRITRAPanel
    Friend WithEvents availableFields As System.Windows.Forms.ListBox
    Friend WithEvents Panel4 As CalmeTia.SYRITRAPanel
    Friend WithEvents selectedFields As System.Windows.Forms.ListBox
    Friend WithEvents lblExampleFilename As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
End Class
