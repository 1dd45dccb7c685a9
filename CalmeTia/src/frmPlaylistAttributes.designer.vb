<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlaylistAttributes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlaylistAttributes))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New CalmeTia.SYRITRATabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.Panel4 = New CalmeTia.SYRITRAPanel
        Me.selectedAnnotations = New System.Windows.Forms.ListBox
        Me.panelAvailableAnnotations = New CalmeTia.SYRITRAPanel
        Me.availableAnnotations = New System.Windows.Forms.ListBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.moveToPlaylistAnnotations = New System.Windows.Forms.Button
        Me.moveToAvailableAnnotations = New System.Windows.Forms.Button
        Me.txtNotes = New CalmeTia.SYRITRATextBox
        Me.lblID = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescription = New CalmeTia.SYRITRATextBox
        Me.txtName = New CalmeTia.SYRITRATextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabSecurity = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel1 = New CalmeTia.SYRITRAPanel
        Me.chkModifyPermissionsDeny = New System.Windows.Forms.CheckBox
        Me.chkModifyPermissionsAllow = New System.Windows.Forms.CheckBox
        Me.chkDeleteDeny = New System.Windows.Forms.CheckBox
        Me.chkDeleteAllow = New System.Windows.Forms.CheckBox
        Me.chkEditDeny = New System.Windows.Forms.CheckBox
        Me.chkEditAllow = New System.Windows.Forms.CheckBox
        Me.chkReadDeny = New System.Windows.Forms.CheckBox
        Me.chkReadAllow = New System.Windows.Forms.CheckBox
        Me.lblModifyPermissions = New System.Windows.Forms.Label
        Me.lblDelete = New System.Windows.Forms.Label
        Me.lblEdid = New System.Windows.Forms.Label
        Me.lblRead = New System.Windows.Forms.Label
        Me.chkCreateDeny = New System.Windows.Forms.CheckBox
        Me.chkCreateAllow = New System.Windows.Forms.CheckBox
        Me.lblCreate = New System.Windows.Forms.Label
        Me.lvwUsers = New CalmeTia.SYRITRAListView
        Me.chkInheritPermissions = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPermissions = New System.Windows.Forms.Label
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.panelAvailableAnnotations.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.DimGray
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(411, 411)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.BackColor = System.Drawing.Color.DimGray
        Me.btnOK.Enabled = False
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(340, 411)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.Gray
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabSecurity)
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
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 1)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(470, 392)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.TabStop = False
        '
        'tabGeneral
        '
        Me.tabGeneral.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabGeneral.Controls.Add(Me.Panel4)
        Me.tabGeneral.Controls.Add(Me.panelAvailableAnnotations)
        Me.tabGeneral.Controls.Add(Me.Label27)
        Me.tabGeneral.Controls.Add(Me.Label28)
        Me.tabGeneral.Controls.Add(Me.moveToPlaylistAnnotations)
        Me.tabGeneral.Controls.Add(Me.moveToAvailableAnnotations)
        Me.tabGeneral.Controls.Add(Me.btnMoveDown)
        Me.tabGeneral.Controls.Add(Me.btnMoveUp)
        Me.tabGeneral.Controls.Add(Me.txtNotes)
        Me.tabGeneral.Controls.Add(Me.lblID)
        Me.tabGeneral.Controls.Add(Me.Label3)
        Me.tabGeneral.Controls.Add(Me.txtDescription)
        Me.tabGeneral.Controls.Add(Me.txtName)
        Me.tabGeneral.Controls.Add(Me.Label2)
        Me.tabGeneral.Controls.Add(Me.Label1)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 24)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(462, 364)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.selectedAnnotations)
        Me.Panel4.Location = New System.Drawing.Point(238, 238)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(172, 122)
        Me.Panel4.TabIndex = 94
        '
        'selectedAnnotations
        '
        Me.selectedAnnotations.AllowDrop = True
        Me.selectedAnnotations.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.selectedAnnotations.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.selectedAnnotations.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.selectedAnnotations.ForeColor = System.Drawing.Color.White
        Me.selectedAnnotations.FormattingEnabled = True
        Me.selectedAnnotations.ItemHeight = 15
        Me.selectedAnnotations.Location = New System.Drawing.Point(0, 0)
        Me.selectedAnnotations.Name = "selectedAnnotations"
        Me.selectedAnnotations.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.selectedAnnotations.Size = New System.Drawing.Size(153, 120)
        Me.selectedAnnotations.TabIndex = 78
        '
        'panelAvailableAnnotations
        '
        Me.panelAvailableAnnotations.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelAvailableAnnotations.Controls.Add(Me.availableAnnotations)
        Me.panelAvailableAnnotations.Location = New System.Drawing.Point(14, 238)
        Me.panelAvailableAnnotations.Margin = New System.Windows.Forms.Padding(0)
        Me.panelAvailableAnnotations.Name = "panelAvailableAnnotations"
        Me.panelAvailableAnnotations.Size = New System.Drawing.Size(172, 122)
        Me.panelAvailableAnnotations.TabIndex = 93
        '
        'availableAnnotations
        '
        Me.availableAnnotations.AllowDrop = True
        Me.availableAnnotations.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.availableAnnotations.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.availableAnnotations.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.availableAnnotations.ForeColor = System.Drawing.Color.White
        Me.availableAnnotations.FormattingEnabled = True
        Me.availableAnnotations.ItemHeight = 15
        Me.availableAnnotations.Location = New System.Drawing.Point(0, 0)
        Me.availableAnnotations.Name = "availableAnnotations"
        Me.availableAnnotations.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.availableAnnotations.Size = New System.Drawing.Size(153, 120)
        Me.availableAnnotations.TabIndex = 77
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(236, 220)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(113, 15)
        Me.Label27.TabIndex = 90
        Me.Label27.Text = "Playlist Annotations"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(12, 220)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(126, 15)
        Me.Label28.TabIndex = 89
        Me.Label28.Text = "Available Annotations"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'moveToPlaylistAnnotations
        '
        Me.moveToPlaylistAnnotations.BackColor = System.Drawing.Color.DimGray
        Me.moveToPlaylistAnnotations.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToPlaylistAnnotations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToPlaylistAnnotations.Image = CType(resources.GetObject("moveToPlaylistAnnotations.Image"), System.Drawing.Image)
        Me.moveToPlaylistAnnotations.Location = New System.Drawing.Point(196, 258)
        Me.moveToPlaylistAnnotations.Name = "moveToPlaylistAnnotations"
        Me.moveToPlaylistAnnotations.Size = New System.Drawing.Size(29, 29)
        Me.moveToPlaylistAnnotations.TabIndex = 91
        Me.moveToPlaylistAnnotations.UseVisualStyleBackColor = False
        '
        'moveToAvailableAnnotations
        '
        Me.moveToAvailableAnnotations.BackColor = System.Drawing.Color.DimGray
        Me.moveToAvailableAnnotations.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToAvailableAnnotations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToAvailableAnnotations.Image = CType(resources.GetObject("moveToAvailableAnnotations.Image"), System.Drawing.Image)
        Me.moveToAvailableAnnotations.Location = New System.Drawing.Point(196, 316)
        Me.moveToAvailableAnnotations.Name = "moveToAvailableAnnotations"
        Me.moveToAvailableAnnotations.Size = New System.Drawing.Size(29, 29)
        Me.moveToAvailableAnnotations.TabIndex = 92
        Me.moveToAvailableAnnotations.UseVisualStyleBackColor = False
        '
        'txtNotes
        '
        Me.txtNotes.BackColor = System.Drawing.Color.DimGray
        Me.txtNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNotes.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.ForeColor = System.Drawing.Color.White
        Me.txtNotes.Location = New System.Drawing.Point(14, 89)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(432, 125)
        Me.txtNotes.TabIndex = 4
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(84, 69)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(0, 13)
        Me.lblID.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(11, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Notes:"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.DimGray
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescription.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(87, 37)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(359, 22)
        Me.txtDescription.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.Color.DimGray
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.Color.White
        Me.txtName.Location = New System.Drawing.Point(87, 6)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(359, 22)
        Me.txtName.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(11, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Description:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Name:"
        '
        'tabSecurity
        '
        Me.tabSecurity.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.tabSecurity.Controls.Add(Me.Label8)
        Me.tabSecurity.Controls.Add(Me.Label7)
        Me.tabSecurity.Controls.Add(Me.Panel1)
        Me.tabSecurity.Controls.Add(Me.lvwUsers)
        Me.tabSecurity.Controls.Add(Me.chkInheritPermissions)
        Me.tabSecurity.Controls.Add(Me.Label6)
        Me.tabSecurity.Controls.Add(Me.Label5)
        Me.tabSecurity.Controls.Add(Me.lblPermissions)
        Me.tabSecurity.Controls.Add(Me.btnRemove)
        Me.tabSecurity.Controls.Add(Me.btnAdd)
        Me.tabSecurity.Controls.Add(Me.Label4)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 24)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(462, 364)
        Me.tabSecurity.TabIndex = 1
        Me.tabSecurity.Text = "Security"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(44, 331)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(281, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Include these with entries explicitly defined here."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(44, 318)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(388, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Inherit from parent the permission entries that apply to child objects. "
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkModifyPermissionsDeny)
        Me.Panel1.Controls.Add(Me.chkModifyPermissionsAllow)
        Me.Panel1.Controls.Add(Me.chkDeleteDeny)
        Me.Panel1.Controls.Add(Me.chkDeleteAllow)
        Me.Panel1.Controls.Add(Me.chkEditDeny)
        Me.Panel1.Controls.Add(Me.chkEditAllow)
        Me.Panel1.Controls.Add(Me.chkReadDeny)
        Me.Panel1.Controls.Add(Me.chkReadAllow)
        Me.Panel1.Controls.Add(Me.lblModifyPermissions)
        Me.Panel1.Controls.Add(Me.lblDelete)
        Me.Panel1.Controls.Add(Me.lblEdid)
        Me.Panel1.Controls.Add(Me.lblRead)
        Me.Panel1.Controls.Add(Me.chkCreateDeny)
        Me.Panel1.Controls.Add(Me.chkCreateAllow)
        Me.Panel1.Controls.Add(Me.lblCreate)
        Me.Panel1.Location = New System.Drawing.Point(17, 207)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(419, 104)
        Me.Panel1.TabIndex = 11
        '
        'chkModifyPermissionsDeny
        '
        Me.chkModifyPermissionsDeny.AutoSize = True
        Me.chkModifyPermissionsDeny.Location = New System.Drawing.Point(346, 79)
        Me.chkModifyPermissionsDeny.Name = "chkModifyPermissionsDeny"
        Me.chkModifyPermissionsDeny.Size = New System.Drawing.Size(15, 14)
        Me.chkModifyPermissionsDeny.TabIndex = 14
        Me.chkModifyPermissionsDeny.UseVisualStyleBackColor = True
        '
        'chkModifyPermissionsAllow
        '
        Me.chkModifyPermissionsAllow.AutoSize = True
        Me.chkModifyPermissionsAllow.Location = New System.Drawing.Point(249, 79)
        Me.chkModifyPermissionsAllow.Name = "chkModifyPermissionsAllow"
        Me.chkModifyPermissionsAllow.Size = New System.Drawing.Size(15, 14)
        Me.chkModifyPermissionsAllow.TabIndex = 13
        Me.chkModifyPermissionsAllow.UseVisualStyleBackColor = True
        '
        'chkDeleteDeny
        '
        Me.chkDeleteDeny.AutoSize = True
        Me.chkDeleteDeny.Location = New System.Drawing.Point(346, 62)
        Me.chkDeleteDeny.Name = "chkDeleteDeny"
        Me.chkDeleteDeny.Size = New System.Drawing.Size(15, 14)
        Me.chkDeleteDeny.TabIndex = 12
        Me.chkDeleteDeny.UseVisualStyleBackColor = True
        '
        'chkDeleteAllow
        '
        Me.chkDeleteAllow.AutoSize = True
        Me.chkDeleteAllow.Location = New System.Drawing.Point(249, 62)
        Me.chkDeleteAllow.Name = "chkDeleteAllow"
        Me.chkDeleteAllow.Size = New System.Drawing.Size(15, 14)
        Me.chkDeleteAllow.TabIndex = 11
        Me.chkDeleteAllow.UseVisualStyleBackColor = True
        '
        'chkEditDeny
        '
        Me.chkEditDeny.AutoSize = True
        Me.chkEditDeny.Location = New System.Drawing.Point(346, 44)
        Me.chkEditDeny.Name = "chkEditDeny"
        Me.chkEditDeny.Size = New System.Drawing.Size(15, 14)
        Me.chkEditDeny.TabIndex = 10
        Me.chkEditDeny.UseVisualStyleBackColor = True
        '
        'chkEditAllow
        '
        Me.chkEditAllow.AutoSize = True
        Me.chkEditAllow.Location = New System.Drawing.Point(249, 44)
        Me.chkEditAllow.Name = "chkEditAllow"
        Me.chkEditAllow.Size = New System.Drawing.Size(15, 14)
        Me.chkEditAllow.TabIndex = 9
        Me.chkEditAllow.UseVisualStyleBackColor = True
        '
        'chkReadDeny
        '
        Me.chkReadDeny.AutoSize = True
        Me.chkReadDeny.Location = New System.Drawing.Point(346, 26)
        Me.chkReadDeny.Name = "chkReadDeny"
        Me.chkReadDeny.Size = New System.Drawing.Size(15, 14)
        Me.chkReadDeny.TabIndex = 8
        Me.chkReadDeny.UseVisualStyleBackColor = True
        '
        'chkReadAllow
        '
        Me.chkReadAllow.AutoSize = True
        Me.chkReadAllow.Location = New System.Drawing.Point(249, 26)
        Me.chkReadAllow.Name = "chkReadAllow"
        Me.chkReadAllow.Size = New System.Drawing.Size(15, 14)
        Me.chkReadAllow.TabIndex = 7
        Me.chkReadAllow.UseVisualStyleBackColor = True
        '
        'lblModifyPermissions
        '
        Me.lblModifyPermissions.AutoSize = True
        Me.lblModifyPermissions.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifyPermissions.ForeColor = System.Drawing.Color.White
        Me.lblModifyPermissions.Location = New System.Drawing.Point(11, 80)
        Me.lblModifyPermissions.Name = "lblModifyPermissions"
        Me.lblModifyPermissions.Size = New System.Drawing.Size(114, 15)
        Me.lblModifyPermissions.TabIndex = 6
        Me.lblModifyPermissions.Text = "Modify Permissions"
        '
        'lblDelete
        '
        Me.lblDelete.AutoSize = True
        Me.lblDelete.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelete.ForeColor = System.Drawing.Color.White
        Me.lblDelete.Location = New System.Drawing.Point(11, 62)
        Me.lblDelete.Name = "lblDelete"
        Me.lblDelete.Size = New System.Drawing.Size(44, 15)
        Me.lblDelete.TabIndex = 5
        Me.lblDelete.Text = "Delete"
        '
        'lblEdid
        '
        Me.lblEdid.AutoSize = True
        Me.lblEdid.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEdid.ForeColor = System.Drawing.Color.White
        Me.lblEdid.Location = New System.Drawing.Point(11, 44)
        Me.lblEdid.Name = "lblEdid"
        Me.lblEdid.Size = New System.Drawing.Size(29, 15)
        Me.lblEdid.TabIndex = 4
        Me.lblEdid.Text = "Edit"
        '
        'lblRead
        '
        Me.lblRead.AutoSize = True
        Me.lblRead.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRead.ForeColor = System.Drawing.Color.White
        Me.lblRead.Location = New System.Drawing.Point(11, 26)
        Me.lblRead.Name = "lblRead"
        Me.lblRead.Size = New System.Drawing.Size(35, 15)
        Me.lblRead.TabIndex = 3
        Me.lblRead.Text = "Read"
        '
        'chkCreateDeny
        '
        Me.chkCreateDeny.AutoSize = True
        Me.chkCreateDeny.Location = New System.Drawing.Point(346, 7)
        Me.chkCreateDeny.Name = "chkCreateDeny"
        Me.chkCreateDeny.Size = New System.Drawing.Size(15, 14)
        Me.chkCreateDeny.TabIndex = 2
        Me.chkCreateDeny.UseVisualStyleBackColor = True
        '
        'chkCreateAllow
        '
        Me.chkCreateAllow.AutoSize = True
        Me.chkCreateAllow.Location = New System.Drawing.Point(249, 7)
        Me.chkCreateAllow.Name = "chkCreateAllow"
        Me.chkCreateAllow.Size = New System.Drawing.Size(15, 14)
        Me.chkCreateAllow.TabIndex = 1
        Me.chkCreateAllow.UseVisualStyleBackColor = True
        '
        'lblCreate
        '
        Me.lblCreate.AutoSize = True
        Me.lblCreate.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreate.ForeColor = System.Drawing.Color.White
        Me.lblCreate.Location = New System.Drawing.Point(11, 8)
        Me.lblCreate.Name = "lblCreate"
        Me.lblCreate.Size = New System.Drawing.Size(43, 15)
        Me.lblCreate.TabIndex = 0
        Me.lblCreate.Text = "Create"
        '
        'lvwUsers
        '
        Me.lvwUsers.BackColor = System.Drawing.Color.DimGray
        Me.lvwUsers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwUsers.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwUsers.ForeColor = System.Drawing.Color.White
        Me.lvwUsers.HideSelection = False
        Me.lvwUsers.Location = New System.Drawing.Point(17, 19)
        Me.lvwUsers.Name = "lvwUsers"
        Me.lvwUsers.OwnerDraw = True
        Me.lvwUsers.Size = New System.Drawing.Size(419, 122)
        Me.lvwUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwUsers.TabIndex = 10
        Me.lvwUsers.UseCompatibleStateImageBehavior = False
        Me.lvwUsers.View = System.Windows.Forms.View.List
        '
        'chkInheritPermissions
        '
        Me.chkInheritPermissions.AutoSize = True
        Me.chkInheritPermissions.Location = New System.Drawing.Point(20, 317)
        Me.chkInheritPermissions.Name = "chkInheritPermissions"
        Me.chkInheritPermissions.Size = New System.Drawing.Size(15, 14)
        Me.chkInheritPermissions.TabIndex = 9
        Me.chkInheritPermissions.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(353, 189)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Deny"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(256, 189)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Allow"
        '
        'lblPermissions
        '
        Me.lblPermissions.AutoSize = True
        Me.lblPermissions.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermissions.ForeColor = System.Drawing.Color.White
        Me.lblPermissions.Location = New System.Drawing.Point(14, 189)
        Me.lblPermissions.Name = "lblPermissions"
        Me.lblPermissions.Size = New System.Drawing.Size(122, 15)
        Me.lblPermissions.TabIndex = 4
        Me.lblPermissions.Text = "Permissions for Users"
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.DimGray
        Me.btnRemove.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.White
        Me.btnRemove.Location = New System.Drawing.Point(349, 147)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(87, 28)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.DimGray
        Me.btnAdd.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Location = New System.Drawing.Point(259, 147)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(84, 27)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Add..."
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnMoveUp
        '
        Me.btnMoveUp.BackColor = System.Drawing.Color.DimGray
        Me.btnMoveUp.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveUp.Location = New System.Drawing.Point(420, 258)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(29, 29)
        Me.btnMoveUp.Image = CType(resources.GetObject("moveUp.Image"), System.Drawing.Image)
        Me.btnMoveUp.UseVisualStyleBackColor = False
        '
        'btnMoveDown
        '
        Me.btnMoveDown.BackColor = System.Drawing.Color.DimGray
        Me.btnMoveDown.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveDown.Location = New System.Drawing.Point(420, 316)
        Me.btnMoveDown.BringToFront()
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(29, 29)
        Me.btnMoveDown.Image = CType(resources.GetObject("moveDown.Image"), System.Drawing.Image)
        Me.btnMoveDown.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(14, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Group or user names:"
        '
        'frmPlaylistAttributes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(495, 443)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlaylistAttributes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Playlist Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.panelAvailableAnnotations.ResumeLayout(False)
        Me.tabSecurity.ResumeLayout(False)
        Me.tabSecurity.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As CalmeTia.SYRITRATabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As CalmeTia.SYRITRATextBox
    Friend WithEvents txtName As CalmeTia.SYRITRATextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents chkInheritPermissions As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPermissions As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As CalmeTia.SYRITRATextBox
    Friend WithEvents lvwUsers As CalmeTia.SYRITRAListView
    Friend WithEvents Panel1 As CalmeTia.SYRITRAPanel
    Friend WithEvents lblCreate As System.Windows.Forms.Label
    Friend WithEvents lblModifyPermissions As System.Windows.Forms.Label
    Friend WithEvents lblDelete As System.Windows.Forms.Label
    Friend WithEvents lblEdid As System.Windows.Forms.Label
    Friend WithEvents lblRead As System.Windows.Forms.Label
    Friend WithEvents chkCreateDeny As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateAllow As System.Windows.Forms.CheckBox
    Friend WithEvents chkModifyPermissionsDeny As System.Windows.Forms.CheckBox
    Friend WithEvents chkModifyPermissionsAllow As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteDeny As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteAllow As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditDeny As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditAllow As System.Windows.Forms.CheckBox
    Friend WithEvents chkReadDeny As System.Windows.Forms.CheckBox
    Friend WithEvents chkReadAllow As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As CalmeTia.SYRITRAPanel
    Friend WithEvents selectedAnnotations As System.Windows.Forms.ListBox
    Friend WithEvents panelAvailableAnnotations As CalmeTia.SYRITRAPanel
    Friend WithEvents availableAnnotations As System.Windows.Forms.ListBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents moveToPlaylistAnnotations As System.Windows.Forms.Button
    Friend WithEvents moveToAvailableAnnotations As System.Windows.Forms.Button
End Class
