<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDVD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportDVD))
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFolderBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblImportStep = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkLeaveVOB = New System.Windows.Forms.RadioButton()
        Me.chkCombineVOB = New System.Windows.Forms.RadioButton()
        Me.cboDrives = New CalmeTia.NFLComboBox()
        Me.txtDestFilename = New CalmeTia.SYRITRATextBox()
        Me.txtPath = New CalmeTia.SYRITRATextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 262)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(380, 23)
        Me.ProgressBar1.TabIndex = 0
        '
        'btnImport
        '
        Me.btnImport.BackColor = System.Drawing.Color.DimGray
        Me.btnImport.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImport.Location = New System.Drawing.Point(117, 297)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 4
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Destination Folder"
        '
        'btnFolderBrowse
        '
        Me.btnFolderBrowse.BackColor = System.Drawing.Color.DimGray
        Me.btnFolderBrowse.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnFolderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFolderBrowse.Location = New System.Drawing.Point(364, 76)
        Me.btnFolderBrowse.Name = "btnFolderBrowse"
        Me.btnFolderBrowse.Size = New System.Drawing.Size(31, 23)
        Me.btnFolderBrowse.TabIndex = 2
        Me.btnFolderBrowse.Text = "..."
        Me.btnFolderBrowse.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Destination Filename"
        '
        'lblImportStep
        '
        Me.lblImportStep.AutoSize = True
        Me.lblImportStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportStep.Location = New System.Drawing.Point(13, 246)
        Me.lblImportStep.Name = "lblImportStep"
        Me.lblImportStep.Size = New System.Drawing.Size(0, 13)
        Me.lblImportStep.TabIndex = 14
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.DimGray
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(224, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(13, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "DVD to Import"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkLeaveVOB)
        Me.GroupBox1.Controls.Add(Me.chkCombineVOB)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(15, 163)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 70)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced Option"
        '
        'chkLeaveVOB
        '
        Me.chkLeaveVOB.AutoSize = True
        Me.chkLeaveVOB.Location = New System.Drawing.Point(8, 43)
        Me.chkLeaveVOB.Name = "chkLeaveVOB"
        Me.chkLeaveVOB.Size = New System.Drawing.Size(219, 17)
        Me.chkLeaveVOB.TabIndex = 1
        Me.chkLeaveVOB.Text = "Import original video files as separate files"
        Me.chkLeaveVOB.UseVisualStyleBackColor = True
        '
        'chkCombineVOB
        '
        Me.chkCombineVOB.AutoSize = True
        Me.chkCombineVOB.Checked = True
        Me.chkCombineVOB.Location = New System.Drawing.Point(8, 19)
        Me.chkCombineVOB.Name = "chkCombineVOB"
        Me.chkCombineVOB.Size = New System.Drawing.Size(233, 17)
        Me.chkCombineVOB.TabIndex = 0
        Me.chkCombineVOB.TabStop = True
        Me.chkCombineVOB.Text = "Combine all video files into a single video file"
        Me.chkCombineVOB.UseVisualStyleBackColor = True
        '
        'cboDrives
        '
        Me.cboDrives.BackColor = System.Drawing.Color.DimGray
        Me.cboDrives.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboDrives.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrives.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboDrives.FormattingEnabled = True
        Me.cboDrives.Location = New System.Drawing.Point(15, 29)
        Me.cboDrives.Name = "cboDrives"
        Me.cboDrives.Size = New System.Drawing.Size(208, 21)
        Me.cboDrives.TabIndex = 0
        '
        'txtDestFilename
        '
        Me.txtDestFilename.BackColor = System.Drawing.Color.DimGray
        Me.txtDestFilename.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDestFilename.ForeColor = System.Drawing.Color.White
        Me.txtDestFilename.Location = New System.Drawing.Point(15, 129)
        Me.txtDestFilename.Name = "txtDestFilename"
        Me.txtDestFilename.Size = New System.Drawing.Size(380, 20)
        Me.txtDestFilename.TabIndex = 3
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.DimGray
        Me.txtPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPath.ForeColor = System.Drawing.Color.White
        Me.txtPath.Location = New System.Drawing.Point(15, 78)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(343, 20)
        Me.txtPath.TabIndex = 1
        '
        'frmImportDVD
        '
        Me.AcceptButton = Me.btnImport
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(411, 330)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cboDrives)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblImportStep)
        Me.Controls.Add(Me.txtDestFilename)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnFolderBrowse)
        Me.Controls.Add(Me.btnImport)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportDVD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import DVD"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents txtPath As CalmeTia.SYRITRATextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDestFilename As CalmeTia.SYRITRATextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblImportStep As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboDrives As CalmeTia.NFLComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCombineVOB As System.Windows.Forms.RadioButton
    Friend WithEvents chkLeaveVOB As System.Windows.Forms.RadioButton
End Class
