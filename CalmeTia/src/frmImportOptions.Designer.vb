<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportOptions))
        Me.SyritraGroupBox3 = New CalmeTia.NFLGroupBox()
        Me.chkShowEndzone2 = New System.Windows.Forms.CheckBox()
        Me.chkShowAll29 = New System.Windows.Forms.CheckBox()
        Me.chkShowTVBroadcast = New System.Windows.Forms.CheckBox()
        Me.chkShowEndzone = New System.Windows.Forms.CheckBox()
        Me.chkShowSideline = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SyritraGroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SyritraGroupBox3
        '
        Me.SyritraGroupBox3.Controls.Add(Me.chkShowEndzone2)
        Me.SyritraGroupBox3.Controls.Add(Me.chkShowAll29)
        Me.SyritraGroupBox3.Controls.Add(Me.chkShowTVBroadcast)
        Me.SyritraGroupBox3.Controls.Add(Me.chkShowEndzone)
        Me.SyritraGroupBox3.Controls.Add(Me.chkShowSideline)
        Me.SyritraGroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.SyritraGroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SyritraGroupBox3.ForeColor = System.Drawing.Color.Black
        Me.SyritraGroupBox3.Location = New System.Drawing.Point(12, 63)
        Me.SyritraGroupBox3.Name = "SyritraGroupBox3"
        Me.SyritraGroupBox3.Size = New System.Drawing.Size(418, 71)
        Me.SyritraGroupBox3.TabIndex = 15
        Me.SyritraGroupBox3.TabStop = False
        Me.SyritraGroupBox3.Text = "Angle Selection   "
        '
        'chkShowEndzone2
        '
        Me.chkShowEndzone2.AutoSize = True
        Me.chkShowEndzone2.ForeColor = System.Drawing.Color.Black
        Me.chkShowEndzone2.Location = New System.Drawing.Point(194, 23)
        Me.chkShowEndzone2.Name = "chkShowEndzone2"
        Me.chkShowEndzone2.Size = New System.Drawing.Size(94, 22)
        Me.chkShowEndzone2.TabIndex = 19
        Me.chkShowEndzone2.Text = "Endzone2"
        Me.chkShowEndzone2.UseVisualStyleBackColor = True
        '
        'chkShowAll29
        '
        Me.chkShowAll29.AutoSize = True
        Me.chkShowAll29.ForeColor = System.Drawing.Color.Black
        Me.chkShowAll29.Location = New System.Drawing.Point(11, 45)
        Me.chkShowAll29.Name = "chkShowAll29"
        Me.chkShowAll29.Size = New System.Drawing.Size(62, 22)
        Me.chkShowAll29.TabIndex = 18
        Me.chkShowAll29.Text = "All 29"
        Me.chkShowAll29.UseVisualStyleBackColor = True
        '
        'chkShowTVBroadcast
        '
        Me.chkShowTVBroadcast.AutoSize = True
        Me.chkShowTVBroadcast.ForeColor = System.Drawing.Color.Black
        Me.chkShowTVBroadcast.Location = New System.Drawing.Point(295, 23)
        Me.chkShowTVBroadcast.Name = "chkShowTVBroadcast"
        Me.chkShowTVBroadcast.Size = New System.Drawing.Size(117, 22)
        Me.chkShowTVBroadcast.TabIndex = 17
        Me.chkShowTVBroadcast.Text = "TV Broadcast"
        Me.chkShowTVBroadcast.UseVisualStyleBackColor = True
        '
        'chkShowEndzone
        '
        Me.chkShowEndzone.AutoSize = True
        Me.chkShowEndzone.ForeColor = System.Drawing.Color.Black
        Me.chkShowEndzone.Location = New System.Drawing.Point(99, 23)
        Me.chkShowEndzone.Name = "chkShowEndzone"
        Me.chkShowEndzone.Size = New System.Drawing.Size(86, 22)
        Me.chkShowEndzone.TabIndex = 16
        Me.chkShowEndzone.Text = "Endzone"
        Me.chkShowEndzone.UseVisualStyleBackColor = True
        '
        'chkShowSideline
        '
        Me.chkShowSideline.AutoSize = True
        Me.chkShowSideline.ForeColor = System.Drawing.Color.Black
        Me.chkShowSideline.Location = New System.Drawing.Point(11, 22)
        Me.chkShowSideline.Name = "chkShowSideline"
        Me.chkShowSideline.Size = New System.Drawing.Size(78, 22)
        Me.chkShowSideline.TabIndex = 15
        Me.chkShowSideline.Text = "Sideline"
        Me.chkShowSideline.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(294, 18)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Import in-between clips for following angles:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(253, 151)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 32)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(349, 151)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'frmImportOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(443, 196)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SyritraGroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Options"
        Me.SyritraGroupBox3.ResumeLayout(False)
        Me.SyritraGroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SyritraGroupBox3 As NFLGroupBox
    Friend WithEvents chkShowAll29 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTVBroadcast As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEndzone As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSideline As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkShowEndzone2 As CheckBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
End Class
