<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPressShortcut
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPressShortcut))
        Me.lblDone = New System.Windows.Forms.Label()
        Me.lblSelect = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.picRedButton = New System.Windows.Forms.PictureBox()
        Me.picGreenButton = New System.Windows.Forms.PictureBox()
        CType(Me.picRedButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGreenButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDone
        '
        Me.lblDone.AutoSize = True
        Me.lblDone.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDone.ForeColor = System.Drawing.Color.Lime
        Me.lblDone.Location = New System.Drawing.Point(410, 235)
        Me.lblDone.Name = "lblDone"
        Me.lblDone.Size = New System.Drawing.Size(64, 29)
        Me.lblDone.TabIndex = 9
        Me.lblDone.Text = "done"
        Me.lblDone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelect.ForeColor = System.Drawing.Color.Red
        Me.lblSelect.Location = New System.Drawing.Point(36, 235)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(71, 29)
        Me.lblSelect.TabIndex = 8
        Me.lblSelect.Text = "select"
        Me.lblSelect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(147, -2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 29)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Tagging Shortcuts"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.Black
        Me.btnDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDone.ForeColor = System.Drawing.Color.Yellow
        Me.btnDone.Location = New System.Drawing.Point(206, 231)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(71, 33)
        Me.btnDone.TabIndex = 10
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView1.BackColor = System.Drawing.SystemColors.ControlText
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.White
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(6, 30)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(489, 225)
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'picRedButton
        '
        Me.picRedButton.Image = CType(resources.GetObject("picRedButton.Image"), System.Drawing.Image)
        Me.picRedButton.Location = New System.Drawing.Point(18, 242)
        Me.picRedButton.Name = "picRedButton"
        Me.picRedButton.Size = New System.Drawing.Size(20, 20)
        Me.picRedButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRedButton.TabIndex = 11
        Me.picRedButton.TabStop = False
        '
        'picGreenButton
        '
        Me.picGreenButton.Image = CType(resources.GetObject("picGreenButton.Image"), System.Drawing.Image)
        Me.picGreenButton.Location = New System.Drawing.Point(392, 242)
        Me.picGreenButton.Name = "picGreenButton"
        Me.picGreenButton.Size = New System.Drawing.Size(20, 19)
        Me.picGreenButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGreenButton.TabIndex = 12
        Me.picGreenButton.TabStop = False
        '
        'frmPressShortcut
        '
        Me.AcceptButton = Me.btnDone
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlText
        Me.ClientSize = New System.Drawing.Size(478, 265)
        Me.ControlBox = False
        Me.Controls.Add(Me.picGreenButton)
        Me.Controls.Add(Me.picRedButton)
        Me.Controls.Add(Me.lblDone)
        Me.Controls.Add(Me.lblSelect)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmPressShortcut"
        Me.Opacity = 0.8R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.picRedButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGreenButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDone As System.Windows.Forms.Label
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents picRedButton As System.Windows.Forms.PictureBox
    Friend WithEvents picGreenButton As System.Windows.Forms.PictureBox
End Class
