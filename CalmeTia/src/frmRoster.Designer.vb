<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRoster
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radVisit = New System.Windows.Forms.RadioButton()
        Me.radHome = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabGameRoster = New System.Windows.Forms.TabPage()
        Me.lvwVisit = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwHome = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabPlayRoster = New System.Windows.Forms.TabPage()
        Me.lvwVisitPlay = New System.Windows.Forms.ListView()
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwHomePlay = New System.Windows.Forms.ListView()
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabOfficialRoster = New System.Windows.Forms.TabPage()
        Me.lvwOfficials = New System.Windows.Forms.ListView()
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tabGameRoster.SuspendLayout()
        Me.tabPlayRoster.SuspendLayout()
        Me.tabOfficialRoster.SuspendLayout()
        Me.SuspendLayout()
        '
        'radVisit
        '
        Me.radVisit.AutoSize = True
        Me.radVisit.Checked = True
        Me.radVisit.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radVisit.ForeColor = System.Drawing.Color.Black
        Me.radVisit.Location = New System.Drawing.Point(5, 12)
        Me.radVisit.Name = "radVisit"
        Me.radVisit.Size = New System.Drawing.Size(76, 20)
        Me.radVisit.TabIndex = 8
        Me.radVisit.TabStop = True
        Me.radVisit.Text = "radVisit"
        Me.radVisit.UseVisualStyleBackColor = True
        '
        'radHome
        '
        Me.radHome.AutoSize = True
        Me.radHome.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radHome.ForeColor = System.Drawing.Color.Black
        Me.radHome.Location = New System.Drawing.Point(141, 11)
        Me.radHome.Name = "radHome"
        Me.radHome.Size = New System.Drawing.Size(84, 20)
        Me.radHome.TabIndex = 9
        Me.radHome.Text = "radHome"
        Me.radHome.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.tabGameRoster)
        Me.TabControl1.Controls.Add(Me.tabPlayRoster)
        Me.TabControl1.Controls.Add(Me.tabOfficialRoster)
        Me.TabControl1.Font = New System.Drawing.Font("Lato", 10.0!)
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 20)
        Me.TabControl1.Location = New System.Drawing.Point(1, 44)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 1)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(417, 391)
        Me.TabControl1.TabIndex = 7
        '
        'tabGameRoster
        '
        Me.tabGameRoster.BackColor = System.Drawing.Color.White
        Me.tabGameRoster.Controls.Add(Me.lvwVisit)
        Me.tabGameRoster.Controls.Add(Me.lvwHome)
        Me.tabGameRoster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabGameRoster.Location = New System.Drawing.Point(4, 24)
        Me.tabGameRoster.Name = "tabGameRoster"
        Me.tabGameRoster.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGameRoster.Size = New System.Drawing.Size(409, 363)
        Me.tabGameRoster.TabIndex = 0
        Me.tabGameRoster.Text = "Game Roster      "
        '
        'lvwVisit
        '
        Me.lvwVisit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwVisit.BackColor = System.Drawing.Color.White
        Me.lvwVisit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwVisit.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lvwVisit.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwVisit.ForeColor = System.Drawing.Color.Black
        Me.lvwVisit.FullRowSelect = True
        Me.lvwVisit.HideSelection = False
        Me.lvwVisit.Location = New System.Drawing.Point(6, 6)
        Me.lvwVisit.Name = "lvwVisit"
        Me.lvwVisit.OwnerDraw = False
        Me.lvwVisit.Size = New System.Drawing.Size(398, 341)
        Me.lvwVisit.TabIndex = 1
        Me.lvwVisit.UseCompatibleStateImageBehavior = False
        Me.lvwVisit.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "##"
        Me.ColumnHeader5.Width = 50
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Name"
        Me.ColumnHeader6.Width = 130
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Pos"
        Me.ColumnHeader7.Width = 70
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Status"
        Me.ColumnHeader8.Width = 125
        '
        'lvwHome
        '
        Me.lvwHome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwHome.BackColor = System.Drawing.Color.White
        Me.lvwHome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwHome.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwHome.Font = New System.Drawing.Font("Lato", 10.0!)
        Me.lvwHome.ForeColor = System.Drawing.Color.Black
        Me.lvwHome.FullRowSelect = True
        Me.lvwHome.HideSelection = False
        Me.lvwHome.Location = New System.Drawing.Point(6, 6)
        Me.lvwHome.Name = "lvwHome"
        Me.lvwHome.OwnerDraw = False
        Me.lvwHome.Size = New System.Drawing.Size(398, 341)
        Me.lvwHome.TabIndex = 0
        Me.lvwHome.UseCompatibleStateImageBehavior = False
        Me.lvwHome.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "##"
        Me.ColumnHeader1.Width = 50
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Name"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Pos"
        Me.ColumnHeader3.Width = 70
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Status"
        Me.ColumnHeader4.Width = 125
        '
        'tabPlayRoster
        '
        Me.tabPlayRoster.BackColor = System.Drawing.Color.White
        Me.tabPlayRoster.Controls.Add(Me.lvwVisitPlay)
        Me.tabPlayRoster.Controls.Add(Me.lvwHomePlay)
        Me.tabPlayRoster.Location = New System.Drawing.Point(4, 24)
        Me.tabPlayRoster.Name = "tabPlayRoster"
        Me.tabPlayRoster.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPlayRoster.Size = New System.Drawing.Size(409, 363)
        Me.tabPlayRoster.TabIndex = 1
        Me.tabPlayRoster.Text = "Play Roster      "
        '
        'lvwVisitPlay
        '
        Me.lvwVisitPlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwVisitPlay.BackColor = System.Drawing.Color.White
        Me.lvwVisitPlay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwVisitPlay.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lvwVisitPlay.Font = New System.Drawing.Font("Lato", 10.0!)
        Me.lvwVisitPlay.ForeColor = System.Drawing.Color.Black
        Me.lvwVisitPlay.FullRowSelect = True
        Me.lvwVisitPlay.HideSelection = False
        Me.lvwVisitPlay.Location = New System.Drawing.Point(6, 6)
        Me.lvwVisitPlay.Name = "lvwVisitPlay"
        Me.lvwVisitPlay.OwnerDraw = False
        Me.lvwVisitPlay.Size = New System.Drawing.Size(398, 355)
        Me.lvwVisitPlay.TabIndex = 5
        Me.lvwVisitPlay.UseCompatibleStateImageBehavior = False
        Me.lvwVisitPlay.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "##"
        Me.ColumnHeader9.Width = 50
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Name"
        Me.ColumnHeader10.Width = 130
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Pos"
        Me.ColumnHeader11.Width = 70
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Status"
        Me.ColumnHeader12.Width = 125
        '
        'lvwHomePlay
        '
        Me.lvwHomePlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwHomePlay.BackColor = System.Drawing.Color.White
        Me.lvwHomePlay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwHomePlay.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.lvwHomePlay.Font = New System.Drawing.Font("Lato", 10.0!)
        Me.lvwHomePlay.ForeColor = System.Drawing.Color.Black
        Me.lvwHomePlay.FullRowSelect = True
        Me.lvwHomePlay.HideSelection = False
        Me.lvwHomePlay.Location = New System.Drawing.Point(6, 6)
        Me.lvwHomePlay.Name = "lvwHomePlay"
        Me.lvwHomePlay.OwnerDraw = False
        Me.lvwHomePlay.Size = New System.Drawing.Size(398, 355)
        Me.lvwHomePlay.TabIndex = 4
        Me.lvwHomePlay.UseCompatibleStateImageBehavior = False
        Me.lvwHomePlay.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "##"
        Me.ColumnHeader13.Width = 50
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Name"
        Me.ColumnHeader14.Width = 130
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Pos"
        Me.ColumnHeader15.Width = 70
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Status"
        Me.ColumnHeader16.Width = 125
        '
        'tabOfficialRoster
        '
        Me.tabOfficialRoster.BackColor = System.Drawing.Color.White
        Me.tabOfficialRoster.Controls.Add(Me.lvwOfficials)
        Me.tabOfficialRoster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabOfficialRoster.Location = New System.Drawing.Point(4, 24)
        Me.tabOfficialRoster.Name = "tabOfficialRoster"
        Me.tabOfficialRoster.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOfficialRoster.Size = New System.Drawing.Size(409, 363)
        Me.tabOfficialRoster.TabIndex = 0
        Me.tabOfficialRoster.Text = "Official Roster      "
        '
        'lvwOfficials
        '
        Me.lvwOfficials.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwOfficials.BackColor = System.Drawing.Color.White
        Me.lvwOfficials.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwOfficials.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17})
        Me.lvwOfficials.Font = New System.Drawing.Font("Lato", 10.0!)
        Me.lvwOfficials.ForeColor = System.Drawing.Color.Black
        Me.lvwOfficials.FullRowSelect = True
        Me.lvwOfficials.HideSelection = False
        Me.lvwOfficials.Location = New System.Drawing.Point(6, 6)
        Me.lvwOfficials.Name = "lvwOfficials"
        Me.lvwOfficials.OwnerDraw = False
        Me.lvwOfficials.Size = New System.Drawing.Size(398, 355)
        Me.lvwOfficials.TabIndex = 4
        Me.lvwOfficials.UseCompatibleStateImageBehavior = False
        Me.lvwOfficials.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Position - Official"
        Me.ColumnHeader17.Width = 70
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(161, 448)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'frmRoster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(417, 492)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.radHome)
        Me.Controls.Add(Me.radVisit)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRoster"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Game Roster"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGameRoster.ResumeLayout(False)
        Me.tabPlayRoster.ResumeLayout(False)
        Me.tabOfficialRoster.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lvwHome As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents lvwVisit As ListView
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabGameRoster As TabPage
    Friend WithEvents tabPlayRoster As TabPage
    Friend WithEvents tabOfficialRoster As TabPage
    Friend WithEvents lvwVisitPlay As ListView
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents ColumnHeader10 As ColumnHeader
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents lvwHomePlay As ListView
    Friend WithEvents ColumnHeader13 As ColumnHeader
    Friend WithEvents ColumnHeader14 As ColumnHeader
    Friend WithEvents ColumnHeader15 As ColumnHeader
    Friend WithEvents ColumnHeader16 As ColumnHeader
    Friend WithEvents lvwOfficials As ListView
    Friend WithEvents ColumnHeader17 As ColumnHeader
    Friend WithEvents radVisit As RadioButton
    Friend WithEvents radHome As RadioButton
    Friend WithEvents btnClose As Button
End Class
