<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVolumeMixer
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVolumeMixer))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.GroupBox1 = New CalmeTia.NFLGroupBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.btnMuteVideoVolume = New Telerik.WinControls.UI.RadButton()
		Me.sliderVideoVolume = New System.Windows.Forms.TrackBar()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.GroupBox1.SuspendLayout()
		CType(Me.sliderVideoVolume, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Controls.Add(Me.btnMuteVideoVolume)
		Me.GroupBox1.Controls.Add(Me.sliderVideoVolume)
		Me.GroupBox1.ForeColor = System.Drawing.Color.Black
		Me.GroupBox1.Location = New System.Drawing.Point(30, 12)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(82, 250)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Video  "
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Black
		Me.Label2.Location = New System.Drawing.Point(42, 185)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(26, 13)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "min"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Black
		Me.Label1.Location = New System.Drawing.Point(42, 25)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(29, 13)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "max"
		'
		'btnMuteVideoVolume
		'
		Me.btnMuteVideoVolume.BackColor = System.Drawing.Color.White
		Me.btnMuteVideoVolume.Image = CType(resources.GetObject("btnMuteVideoVolume.Image"), System.Drawing.Image)
		Me.btnMuteVideoVolume.Location = New System.Drawing.Point(22, 211)
		Me.btnMuteVideoVolume.Name = "btnMuteVideoVolume"
		Me.btnMuteVideoVolume.Size = New System.Drawing.Size(33, 29)
		Me.btnMuteVideoVolume.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.btnMuteVideoVolume, "Mute Video")
		'
		'sliderVideoVolume
		'
		Me.sliderVideoVolume.Location = New System.Drawing.Point(16, 19)
		Me.sliderVideoVolume.Maximum = 100
		Me.sliderVideoVolume.Minimum = 0
		Me.sliderVideoVolume.Name = "sliderVideoVolume"
		Me.sliderVideoVolume.Orientation = System.Windows.Forms.Orientation.Vertical
		Me.sliderVideoVolume.Size = New System.Drawing.Size(45, 187)
		Me.sliderVideoVolume.TabIndex = 2
		Me.sliderVideoVolume.TickFrequency = 0
		Me.sliderVideoVolume.Value = 100
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnOK.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ForeColor = System.Drawing.Color.White
		Me.btnOK.Location = New System.Drawing.Point(31, 274)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 32)
		Me.btnOK.TabIndex = 15
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'frmVolumeMixer
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(142, 315)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.GroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmVolumeMixer"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Volume"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		CType(Me.sliderVideoVolume, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GroupBox1 As CalmeTia.NFLGroupBox
	Friend WithEvents sliderVideoVolume As System.Windows.Forms.TrackBar
	Friend WithEvents btnMuteVideoVolume As Telerik.WinControls.UI.RadButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents btnOK As Button
End Class
