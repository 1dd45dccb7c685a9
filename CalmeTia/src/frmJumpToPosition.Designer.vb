<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJumpToPosition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJumpToPosition))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnJumpTime = New System.Windows.Forms.Button()
        Me.lblLengthTime = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTimeFrames = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSeconds = New System.Windows.Forms.TextBox()
        Me.lblMinutes = New System.Windows.Forms.TextBox()
        Me.lblHour = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnJumpFrame = New System.Windows.Forms.Button()
        Me.lblLengthFrames = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblFrame = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SyritraGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnJumpPTS = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblPTS = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SyritraGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnJumpTimecode = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTimecode = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SyritraGroupBox1.SuspendLayout()
        Me.SyritraGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnJumpTime)
        Me.GroupBox1.Controls.Add(Me.lblLengthTime)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblTimeFrames)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblSeconds)
        Me.GroupBox1.Controls.Add(Me.lblMinutes)
        Me.GroupBox1.Controls.Add(Me.lblHour)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(341, 70)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time  "
        '
        'btnJumpTime
        '
        Me.btnJumpTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJumpTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnJumpTime.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnJumpTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJumpTime.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJumpTime.ForeColor = System.Drawing.Color.White
        Me.btnJumpTime.Location = New System.Drawing.Point(251, 15)
        Me.btnJumpTime.Name = "btnJumpTime"
        Me.btnJumpTime.Size = New System.Drawing.Size(80, 28)
        Me.btnJumpTime.TabIndex = 17
        Me.btnJumpTime.Text = "Jump"
        Me.btnJumpTime.UseVisualStyleBackColor = False
        '
        'lblLengthTime
        '
        Me.lblLengthTime.AutoSize = True
        Me.lblLengthTime.ForeColor = System.Drawing.Color.Black
        Me.lblLengthTime.Location = New System.Drawing.Point(81, 49)
        Me.lblLengthTime.Name = "lblLengthTime"
        Me.lblLengthTime.Size = New System.Drawing.Size(0, 13)
        Me.lblLengthTime.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Media Length:"
        '
        'lblTimeFrames
        '
        Me.lblTimeFrames.BackColor = System.Drawing.Color.White
        Me.lblTimeFrames.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTimeFrames.ForeColor = System.Drawing.Color.Black
        Me.lblTimeFrames.Location = New System.Drawing.Point(212, 19)
        Me.lblTimeFrames.MaxLength = 2
        Me.lblTimeFrames.Name = "lblTimeFrames"
        Me.lblTimeFrames.Size = New System.Drawing.Size(28, 20)
        Me.lblTimeFrames.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(186, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Fms"
        '
        'lblSeconds
        '
        Me.lblSeconds.BackColor = System.Drawing.Color.White
        Me.lblSeconds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSeconds.ForeColor = System.Drawing.Color.Black
        Me.lblSeconds.Location = New System.Drawing.Point(149, 19)
        Me.lblSeconds.MaxLength = 2
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(28, 20)
        Me.lblSeconds.TabIndex = 2
        '
        'lblMinutes
        '
        Me.lblMinutes.BackColor = System.Drawing.Color.White
        Me.lblMinutes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinutes.ForeColor = System.Drawing.Color.Black
        Me.lblMinutes.Location = New System.Drawing.Point(92, 19)
        Me.lblMinutes.MaxLength = 2
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(28, 20)
        Me.lblMinutes.TabIndex = 1
        '
        'lblHour
        '
        Me.lblHour.BackColor = System.Drawing.Color.White
        Me.lblHour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHour.ForeColor = System.Drawing.Color.Black
        Me.lblHour.Location = New System.Drawing.Point(34, 19)
        Me.lblHour.MaxLength = 2
        Me.lblHour.Name = "lblHour"
        Me.lblHour.Size = New System.Drawing.Size(28, 20)
        Me.lblHour.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(126, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Sec"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(70, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Min"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Hour"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnJumpFrame)
        Me.GroupBox2.Controls.Add(Me.lblLengthFrames)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblFrame)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(12, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(341, 70)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Frame  "
        '
        'btnJumpFrame
        '
        Me.btnJumpFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJumpFrame.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnJumpFrame.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnJumpFrame.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJumpFrame.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJumpFrame.ForeColor = System.Drawing.Color.White
        Me.btnJumpFrame.Location = New System.Drawing.Point(251, 15)
        Me.btnJumpFrame.Name = "btnJumpFrame"
        Me.btnJumpFrame.Size = New System.Drawing.Size(80, 28)
        Me.btnJumpFrame.TabIndex = 18
        Me.btnJumpFrame.Text = "Jump"
        Me.btnJumpFrame.UseVisualStyleBackColor = False
        '
        'lblLengthFrames
        '
        Me.lblLengthFrames.AutoSize = True
        Me.lblLengthFrames.ForeColor = System.Drawing.Color.Black
        Me.lblLengthFrames.Location = New System.Drawing.Point(81, 48)
        Me.lblLengthFrames.Name = "lblLengthFrames"
        Me.lblLengthFrames.Size = New System.Drawing.Size(0, 13)
        Me.lblLengthFrames.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(6, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Media Length:"
        '
        'lblFrame
        '
        Me.lblFrame.BackColor = System.Drawing.Color.White
        Me.lblFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFrame.ForeColor = System.Drawing.Color.Black
        Me.lblFrame.Location = New System.Drawing.Point(91, 19)
        Me.lblFrame.MaxLength = 10
        Me.lblFrame.Name = "lblFrame"
        Me.lblFrame.Size = New System.Drawing.Size(149, 20)
        Me.lblFrame.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(6, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Frame Number"
        '
        'SyritraGroupBox1
        '
        Me.SyritraGroupBox1.Controls.Add(Me.btnJumpPTS)
        Me.SyritraGroupBox1.Controls.Add(Me.Label7)
        Me.SyritraGroupBox1.Controls.Add(Me.lblPTS)
        Me.SyritraGroupBox1.Controls.Add(Me.Label10)
        Me.SyritraGroupBox1.ForeColor = System.Drawing.Color.Black
        Me.SyritraGroupBox1.Location = New System.Drawing.Point(12, 173)
        Me.SyritraGroupBox1.Name = "SyritraGroupBox1"
        Me.SyritraGroupBox1.Size = New System.Drawing.Size(341, 56)
        Me.SyritraGroupBox1.TabIndex = 8
        Me.SyritraGroupBox1.TabStop = False
        Me.SyritraGroupBox1.Text = "PTS "
        '
        'btnJumpPTS
        '
        Me.btnJumpPTS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJumpPTS.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnJumpPTS.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnJumpPTS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJumpPTS.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJumpPTS.ForeColor = System.Drawing.Color.White
        Me.btnJumpPTS.Location = New System.Drawing.Point(251, 15)
        Me.btnJumpPTS.Name = "btnJumpPTS"
        Me.btnJumpPTS.Size = New System.Drawing.Size(80, 28)
        Me.btnJumpPTS.TabIndex = 19
        Me.btnJumpPTS.Text = "Jump"
        Me.btnJumpPTS.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(81, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 13)
        Me.Label7.TabIndex = 16
        '
        'lblPTS
        '
        Me.lblPTS.BackColor = System.Drawing.Color.White
        Me.lblPTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPTS.ForeColor = System.Drawing.Color.Black
        Me.lblPTS.Location = New System.Drawing.Point(91, 19)
        Me.lblPTS.MaxLength = 10
        Me.lblPTS.Name = "lblPTS"
        Me.lblPTS.Size = New System.Drawing.Size(149, 20)
        Me.lblPTS.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "PTS Time"
        '
        'SyritraGroupBox2
        '
        Me.SyritraGroupBox2.Controls.Add(Me.btnJumpTimecode)
        Me.SyritraGroupBox2.Controls.Add(Me.Label9)
        Me.SyritraGroupBox2.Controls.Add(Me.txtTimecode)
        Me.SyritraGroupBox2.Controls.Add(Me.Label11)
        Me.SyritraGroupBox2.ForeColor = System.Drawing.Color.Black
        Me.SyritraGroupBox2.Location = New System.Drawing.Point(12, 241)
        Me.SyritraGroupBox2.Name = "SyritraGroupBox2"
        Me.SyritraGroupBox2.Size = New System.Drawing.Size(341, 56)
        Me.SyritraGroupBox2.TabIndex = 9
        Me.SyritraGroupBox2.TabStop = False
        Me.SyritraGroupBox2.Text = "Encoder Time   "
        '
        'btnJumpTimecode
        '
        Me.btnJumpTimecode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJumpTimecode.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnJumpTimecode.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnJumpTimecode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJumpTimecode.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJumpTimecode.ForeColor = System.Drawing.Color.White
        Me.btnJumpTimecode.Location = New System.Drawing.Point(251, 15)
        Me.btnJumpTimecode.Name = "btnJumpTimecode"
        Me.btnJumpTimecode.Size = New System.Drawing.Size(80, 28)
        Me.btnJumpTimecode.TabIndex = 20
        Me.btnJumpTimecode.Text = "Jump"
        Me.btnJumpTimecode.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(81, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 13)
        Me.Label9.TabIndex = 16
        '
        'txtTimecode
        '
        Me.txtTimecode.BackColor = System.Drawing.Color.White
        Me.txtTimecode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimecode.ForeColor = System.Drawing.Color.Black
        Me.txtTimecode.Location = New System.Drawing.Point(91, 19)
        Me.txtTimecode.Name = "txtTimecode"
        Me.txtTimecode.Size = New System.Drawing.Size(149, 20)
        Me.txtTimecode.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(6, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Timecode"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(263, 308)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 32)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmJumpToPosition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(365, 352)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.SyritraGroupBox2)
        Me.Controls.Add(Me.SyritraGroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmJumpToPosition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Jump To Position"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SyritraGroupBox1.ResumeLayout(False)
        Me.SyritraGroupBox1.PerformLayout()
        Me.SyritraGroupBox2.ResumeLayout(False)
        Me.SyritraGroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSeconds As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMinutes As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHour As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFrame As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTimeFrames As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblLengthTime As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLengthFrames As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SyritraGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblPTS As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SyritraGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTimecode As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnJumpTime As System.Windows.Forms.Button
    Friend WithEvents btnJumpFrame As System.Windows.Forms.Button
    Friend WithEvents btnJumpPTS As System.Windows.Forms.Button
    Friend WithEvents btnJumpTimecode As System.Windows.Forms.Button
End Class
