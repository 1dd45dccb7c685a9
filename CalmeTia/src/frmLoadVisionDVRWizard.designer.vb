<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoadVisionDVRWizard
    Inherits CalmeTia.VisionDialogFormBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoadVisionDVRWizard))
        Dim ColumnHeader18 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("Game", "Game")
        Dim ColumnHeader19 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("Description", "Description")
        Dim ListViewDetailColumn1 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("1", "")
        Dim ListViewDetailColumn2 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("2", "")
        Dim ListViewDetailColumn3 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("3", "")
        Dim ListViewDetailColumn4 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("4", "")
        Dim ListViewDetailColumn5 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("5", "")
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel3 = New Telerik.WinControls.UI.RadPanel()
        Me.GroupBox1 = New Telerik.WinControls.UI.RadGroupBox()
        Me.radPlayByPlay = New System.Windows.Forms.RadioButton()
        Me.radInjuryTags = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lvwPreview = New Telerik.WinControls.UI.RadListView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New Telerik.WinControls.UI.RadPanel()
        Me.lvRecordings = New Telerik.WinControls.UI.RadListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New Telerik.WinControls.UI.RadPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRecordingsPath = New Telerik.WinControls.UI.RadTextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.lvwPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.lvRecordings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtRecordingsPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rlblLine1
        '
        Me.rlblLine1.Size = New System.Drawing.Size(540, 2)
        '
        'rlblDialogTitle
        '
        Me.rlblDialogTitle.Size = New System.Drawing.Size(254, 26)
        Me.rlblDialogTitle.Text = "Open Vision DVR Recording"
        '
        'rbtnClose
        '
        Me.rbtnClose.Location = New System.Drawing.Point(505, 6)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.lvwPreview)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(12, 57)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(516, 327)
        Me.Panel3.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.GroupBox1.Controls.Add(Me.radPlayByPlay)
        Me.GroupBox1.Controls.Add(Me.radInjuryTags)
        Me.GroupBox1.HeaderText = ""
        Me.GroupBox1.Location = New System.Drawing.Point(12, 46)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 33)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'radPlayByPlay
        '
        Me.radPlayByPlay.AutoSize = True
        Me.radPlayByPlay.Checked = True
        Me.radPlayByPlay.Font = New System.Drawing.Font("Lato", 11.25!)
        Me.radPlayByPlay.ForeColor = System.Drawing.Color.Black
        Me.radPlayByPlay.Location = New System.Drawing.Point(11, 5)
        Me.radPlayByPlay.Name = "radPlayByPlay"
        Me.radPlayByPlay.Size = New System.Drawing.Size(106, 21)
        Me.radPlayByPlay.TabIndex = 0
        Me.radPlayByPlay.TabStop = True
        Me.radPlayByPlay.Text = "Play by Play"
        Me.radPlayByPlay.UseVisualStyleBackColor = True
        '
        'radInjuryTags
        '
        Me.radInjuryTags.AutoSize = True
        Me.radInjuryTags.Font = New System.Drawing.Font("Lato", 11.25!)
        Me.radInjuryTags.ForeColor = System.Drawing.Color.Black
        Me.radInjuryTags.Location = New System.Drawing.Point(141, 5)
        Me.radInjuryTags.Name = "radInjuryTags"
        Me.radInjuryTags.Size = New System.Drawing.Size(97, 21)
        Me.radInjuryTags.TabIndex = 1
        Me.radInjuryTags.Text = "Injury Tags"
        Me.radInjuryTags.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(8, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(507, 32)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'lvwPreview
        '
        Me.lvwPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        ColumnHeader18.HeaderText = "Game"
        ColumnHeader18.Width = 120.0!
        ColumnHeader19.HeaderText = "Description"
        ColumnHeader19.Width = 353.0!
        Me.lvwPreview.Columns.AddRange(New Telerik.WinControls.UI.ListViewDetailColumn() {ColumnHeader18, ColumnHeader19})
        Me.lvwPreview.Font = New System.Drawing.Font("Lato", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwPreview.ForeColor = System.Drawing.Color.Black
        Me.lvwPreview.ItemSpacing = -1
        Me.lvwPreview.Location = New System.Drawing.Point(11, 101)
        Me.lvwPreview.Name = "lvwPreview"
        Me.lvwPreview.Size = New System.Drawing.Size(493, 214)
        Me.lvwPreview.TabIndex = 5
        Me.lvwPreview.ViewType = Telerik.WinControls.UI.ListViewType.DetailsView
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(9, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Data Preview"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lvRecordings)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(12, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(516, 327)
        Me.Panel2.TabIndex = 3
        '
        'lvRecordings
        '
        Me.lvRecordings.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        ListViewDetailColumn1.HeaderText = ""
        ListViewDetailColumn1.Width = 100.0!
        ListViewDetailColumn2.HeaderText = ""
        ListViewDetailColumn2.Width = 180.0!
        ListViewDetailColumn3.HeaderText = ""
        ListViewDetailColumn3.Width = 100.0!
        ListViewDetailColumn4.HeaderText = ""
        ListViewDetailColumn4.Visible = False
        ListViewDetailColumn4.Width = 20.0!
        ListViewDetailColumn5.HeaderText = ""
        ListViewDetailColumn5.Width = 90.0!
        Me.lvRecordings.Columns.AddRange(New Telerik.WinControls.UI.ListViewDetailColumn() {ListViewDetailColumn1, ListViewDetailColumn2, ListViewDetailColumn3, ListViewDetailColumn4, ListViewDetailColumn5})
        Me.lvRecordings.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvRecordings.ForeColor = System.Drawing.Color.Black
        Me.lvRecordings.ItemSpacing = -1
        Me.lvRecordings.Location = New System.Drawing.Point(12, 28)
        Me.lvRecordings.Name = "lvRecordings"
        Me.lvRecordings.ShowColumnHeaders = False
        Me.lvRecordings.Size = New System.Drawing.Size(492, 287)
        Me.lvRecordings.TabIndex = 0
        Me.lvRecordings.ViewType = Telerik.WinControls.UI.ListViewType.DetailsView
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(214, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select the Recording to load"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtRecordingsPath)
        Me.Panel1.Controls.Add(Me.btnBrowse)
        Me.Panel1.Location = New System.Drawing.Point(12, 57)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(516, 327)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(498, 32)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select the Recordings.xml file that you want to load. If you received a copy of t" & _
    "he game from the Injury Video Review System, this file will be located on the SD" & _
    " card inside the ""DCIM"" folder"
        '
        'txtRecordingsPath
        '
        Me.txtRecordingsPath.BackColor = System.Drawing.Color.White
        Me.txtRecordingsPath.ForeColor = System.Drawing.Color.Black
        Me.txtRecordingsPath.Location = New System.Drawing.Point(11, 51)
        Me.txtRecordingsPath.Name = "txtRecordingsPath"
        Me.txtRecordingsPath.Size = New System.Drawing.Size(414, 20)
        Me.txtRecordingsPath.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.White
        Me.btnBrowse.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnBrowse.Location = New System.Drawing.Point(431, 49)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(80, 32)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.TabStop = False
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(12, 401)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 32)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnNext.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNext.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.Location = New System.Drawing.Point(448, 401)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(80, 32)
        Me.btnNext.TabIndex = 25
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBack.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnBack.Location = New System.Drawing.Point(346, 401)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(80, 32)
        Me.btnBack.TabIndex = 26
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'CalroMex
        '
        Me.CalroMex.Location = New System.Drawing.Point(12, 57)
        Me.CalroMex.Name = "CalroMex"
        Me.CalroMex.Size = New System.Drawing.Size(516, 327)
        Me.CalroMex.TabIndex = 27
        Me.CalroMex.TabStop = False
        '
        'frmLoadVisionDVRWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 450)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CalroMex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLoadVisionDVRWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Vision DVR Recording"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.Controls.SetChildIndex(Me.rbtnClose, 0)
        Me.Controls.SetChildIndex(Me.rlblLine1, 0)
        Me.Controls.SetChildIndex(Me.rlblDialogTitle, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.lvwPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.lvRecordings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtRecordingsPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Telerik.WinControls.UI.RadPanel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRecordingsPath As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents Panel2 As Telerik.WinControls.UI.RadPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lvRecordings As Telerik.WinControls.UI.RadListView
    Friend WithEvents ColumnHeader1 As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents ColumnHeader2 As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents ColumnHeader3 As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents ColumnHeader4 As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents ColumnHeader5 As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents Panel3 As Telerik.WinControls.UI.RadPanel
    Friend WithEvents GroupBox1 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents radPlayByPlay As System.Windows.Forms.RadioButton
    Friend WithEvents radInjuryTags As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvwPreview As Telerik.WinControls.UI.RadListView
    Friend WithEvents cGame As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents cDescription As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
End Class
