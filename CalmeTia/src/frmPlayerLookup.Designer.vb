<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayerLookup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFindPlayer As System.Windows.Forms.Button
    Friend WithEvents lblSearchStatus As System.Windows.Forms.Label
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents txtLastName As CalmeTia.SYRITRATextBox
    Friend WithEvents txtNickname As CalmeTia.SYRITRATextBox
    Friend WithEvents lvwPlayers As CalmeTia.SYRITRAListView
    Friend WithEvents Lastname As System.Windows.Forms.ColumnHeader
    Friend WithEvents Nickname As System.Windows.Forms.ColumnHeader
    Friend WithEvents School As System.Windows.Forms.ColumnHeader
    Protected WithEvents rlblDialogTitle As Telerik.WinControls.UI.RadLabel
    Protected WithEvents rlblLine1 As Telerik.WinControls.UI.RadLabel
    Protected WithEvents rbtnClose As Telerik.WinControls.UI.RadButton
    Friend WithEvents DOB As ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayerLookup))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFindPlayer = New System.Windows.Forms.Button()
        Me.lblSearchStatus = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.rlblDialogTitle = New Telerik.WinControls.UI.RadLabel()
        Me.rlblLine1 = New Telerik.WinControls.UI.RadLabel()
        Me.rbtnClose = New Telerik.WinControls.UI.RadButton()
        Me.lvwPlayers = New CalmeTia.SYRITRAListView()
        Me.Lastname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Nickname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.School = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DOB = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtNickname = New CalmeTia.SYRITRATextBox()
        Me.txtLastName = New CalmeTia.SYRITRATextBox()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(14, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Last Name"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(244, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Nickname"
        '
        'btnFindPlayer
        '
        Me.btnFindPlayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindPlayer.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnFindPlayer.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnFindPlayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindPlayer.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindPlayer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnFindPlayer.Location = New System.Drawing.Point(393, 79)
        Me.btnFindPlayer.Name = "btnFindPlayer"
        Me.btnFindPlayer.Size = New System.Drawing.Size(75, 29)
        Me.btnFindPlayer.TabIndex = 4
        Me.btnFindPlayer.Text = "Search"
        Me.btnFindPlayer.UseVisualStyleBackColor = False
        '
        'lblSearchStatus
        '
        Me.lblSearchStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchStatus.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchStatus.Location = New System.Drawing.Point(19, 421)
        Me.lblSearchStatus.Name = "lblSearchStatus"
        Me.lblSearchStatus.Size = New System.Drawing.Size(353, 21)
        Me.lblSearchStatus.TabIndex = 5
        Me.lblSearchStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnSelect.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelect.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.ForeColor = System.Drawing.Color.Black
        Me.btnSelect.Location = New System.Drawing.Point(381, 418)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(87, 28)
        Me.btnSelect.TabIndex = 43
        Me.btnSelect.Text = "Add Player"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'rlblDialogTitle
        '
        Me.rlblDialogTitle.Font = New System.Drawing.Font("Lato", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rlblDialogTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.rlblDialogTitle.Location = New System.Drawing.Point(12, 13)
        Me.rlblDialogTitle.Name = "rlblDialogTitle"
        Me.rlblDialogTitle.Size = New System.Drawing.Size(129, 27)
        Me.rlblDialogTitle.TabIndex = 47
        Me.rlblDialogTitle.Text = "Player Search"
        '
        'rlblLine1
        '
        Me.rlblLine1.AutoSize = False
        Me.rlblLine1.BorderVisible = True
        Me.rlblLine1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.rlblLine1.Location = New System.Drawing.Point(0, 48)
        Me.rlblLine1.Name = "rlblLine1"
        Me.rlblLine1.Size = New System.Drawing.Size(483, 2)
        Me.rlblLine1.TabIndex = 45
        '
        'rbtnClose
        '
        Me.rbtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.rbtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.rbtnClose.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnClose.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.rbtnClose.Location = New System.Drawing.Point(438, 11)
        Me.rbtnClose.Name = "rbtnClose"
        Me.rbtnClose.Size = New System.Drawing.Size(34, 27)
        Me.rbtnClose.TabIndex = 46
        Me.rbtnClose.Text = "×"
        CType(Me.rbtnClose.GetChildAt(0), Telerik.WinControls.UI.RadButtonElement).Text = "×"
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).GradientStyle = Telerik.WinControls.GradientStyles.Solid
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(2), Telerik.WinControls.Primitives.BorderPrimitive).Visibility = Telerik.WinControls.ElementVisibility.Hidden
        '
        'lvwPlayers
        '
        Me.lvwPlayers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPlayers.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lvwPlayers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwPlayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Lastname, Me.Nickname, Me.School, Me.DOB})
        Me.lvwPlayers.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPlayers.ForeColor = System.Drawing.Color.White
        Me.lvwPlayers.FullRowSelect = True
        Me.lvwPlayers.HideSelection = False
        Me.lvwPlayers.Location = New System.Drawing.Point(16, 115)
        Me.lvwPlayers.MultiSelect = False
        Me.lvwPlayers.Name = "lvwPlayers"
        Me.lvwPlayers.OwnerDraw = True
        Me.lvwPlayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwPlayers.Size = New System.Drawing.Size(452, 293)
        Me.lvwPlayers.TabIndex = 42
        Me.lvwPlayers.UseCompatibleStateImageBehavior = False
        Me.lvwPlayers.View = System.Windows.Forms.View.Details
        '
        'Lastname
        '
        Me.Lastname.Text = "Last Name"
        Me.Lastname.Width = 130
        '
        'Nickname
        '
        Me.Nickname.Text = "Nickname"
        Me.Nickname.Width = 88
        '
        'School
        '
        Me.School.Text = "School"
        Me.School.Width = 159
        '
        'DOB
        '
        Me.DOB.Text = "Born"
        Me.DOB.Width = 72
        '
        'txtNickname
        '
        Me.txtNickname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNickname.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtNickname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNickname.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNickname.ForeColor = System.Drawing.Color.White
        Me.txtNickname.Location = New System.Drawing.Point(246, 82)
        Me.txtNickname.MaxLength = 30
        Me.txtNickname.Name = "txtNickname"
        Me.txtNickname.Size = New System.Drawing.Size(138, 23)
        Me.txtNickname.TabIndex = 3
        '
        'txtLastName
        '
        Me.txtLastName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLastName.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLastName.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastName.ForeColor = System.Drawing.Color.White
        Me.txtLastName.Location = New System.Drawing.Point(16, 82)
        Me.txtLastName.MaxLength = 30
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(220, 23)
        Me.txtLastName.TabIndex = 1
        '
        'frmPlayerLookup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.CancelButton = Me.rbtnClose
        Me.ClientSize = New System.Drawing.Size(483, 456)
        Me.Controls.Add(Me.rlblDialogTitle)
        Me.Controls.Add(Me.rlblLine1)
        Me.Controls.Add(Me.rbtnClose)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lvwPlayers)
        Me.Controls.Add(Me.lblSearchStatus)
        Me.Controls.Add(Me.btnFindPlayer)
        Me.Controls.Add(Me.txtNickname)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlayerLookup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
