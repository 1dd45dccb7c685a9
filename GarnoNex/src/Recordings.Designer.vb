<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Recordings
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblheader = New System.Windows.Forms.Label()
        Me.llBrowse = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.llCancel = New System.Windows.Forms.LinkLabel()
        Me.llLoad = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvRecordings = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OpenRecording = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblheader)
        Me.Panel1.Location = New System.Drawing.Point(10, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(577, 24)
        Me.Panel1.TabIndex = 4
        '
        'lblheader
        '
        Me.lblheader.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblheader.ForeColor = System.Drawing.Color.White
        Me.lblheader.Location = New System.Drawing.Point(2, 1)
        Me.lblheader.Name = "lblheader"
        Me.lblheader.Size = New System.Drawing.Size(561, 19)
        Me.lblheader.TabIndex = 0
        Me.lblheader.Text = "Local Recordings"
        Me.lblheader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llBrowse
        '
        Me.llBrowse.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llBrowse.BackColor = System.Drawing.Color.Black
        Me.llBrowse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llBrowse.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llBrowse.ForeColor = System.Drawing.Color.White
        Me.llBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llBrowse.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llBrowse.LinkColor = System.Drawing.Color.White
        Me.llBrowse.Location = New System.Drawing.Point(438, 601)
        Me.llBrowse.Name = "llBrowse"
        Me.llBrowse.Size = New System.Drawing.Size(71, 24)
        Me.llBrowse.TabIndex = 2
        Me.llBrowse.TabStop = True
        Me.llBrowse.Text = "Browse"
        Me.llBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llBrowse, "Browse for an external recording")
        Me.llBrowse.VisitedLinkColor = System.Drawing.Color.White
        '
        'llCancel
        '
        Me.llCancel.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llCancel.BackColor = System.Drawing.Color.Black
        Me.llCancel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llCancel.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llCancel.ForeColor = System.Drawing.Color.White
        Me.llCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llCancel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llCancel.LinkColor = System.Drawing.Color.White
        Me.llCancel.Location = New System.Drawing.Point(515, 601)
        Me.llCancel.Name = "llCancel"
        Me.llCancel.Size = New System.Drawing.Size(71, 24)
        Me.llCancel.TabIndex = 3
        Me.llCancel.TabStop = True
        Me.llCancel.Text = "Cancel"
        Me.llCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llCancel, "Exit without loading a recording")
        Me.llCancel.VisitedLinkColor = System.Drawing.Color.White
        '
        'llLoad
        '
        Me.llLoad.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llLoad.BackColor = System.Drawing.Color.Black
        Me.llLoad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llLoad.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llLoad.ForeColor = System.Drawing.Color.White
        Me.llLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llLoad.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llLoad.LinkColor = System.Drawing.Color.White
        Me.llLoad.Location = New System.Drawing.Point(361, 601)
        Me.llLoad.Name = "llLoad"
        Me.llLoad.Size = New System.Drawing.Size(71, 24)
        Me.llLoad.TabIndex = 1
        Me.llLoad.TabStop = True
        Me.llLoad.Text = "Load"
        Me.llLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llLoad, "View the selected recording")
        Me.llLoad.VisitedLinkColor = System.Drawing.Color.White
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lvRecordings)
        Me.Panel2.Location = New System.Drawing.Point(9, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(577, 555)
        Me.Panel2.TabIndex = 0
        '
        'lvRecordings
        '
        Me.lvRecordings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvRecordings.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lvRecordings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvRecordings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvRecordings.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvRecordings.ForeColor = System.Drawing.Color.White
        Me.lvRecordings.FullRowSelect = True
        Me.lvRecordings.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvRecordings.HideSelection = False
        Me.lvRecordings.Location = New System.Drawing.Point(2, -1)
        Me.lvRecordings.Margin = New System.Windows.Forms.Padding(4)
        Me.lvRecordings.MultiSelect = False
        Me.lvRecordings.Name = "lvRecordings"
        Me.lvRecordings.ShowGroups = False
        Me.lvRecordings.Size = New System.Drawing.Size(591, 550)
        Me.lvRecordings.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvRecordings.TabIndex = 0
        Me.lvRecordings.UseCompatibleStateImageBehavior = False
        Me.lvRecordings.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 210
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 0
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "ColumnHeader"
        '
        'OpenRecording
        '
        Me.OpenRecording.Filter = "MPG Files|*.mpg"
        '
        'OpenFolder
        '
        Me.OpenFolder.Description = "Please select the SYRITRA DVR folder to use"
        Me.OpenFolder.ShowNewFolderButton = False
        '
        'Recordings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(596, 633)
        Me.Controls.Add(Me.llLoad)
        Me.Controls.Add(Me.llCancel)
        Me.Controls.Add(Me.llBrowse)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Recordings"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Recordings"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblheader As System.Windows.Forms.Label
    Friend WithEvents llBrowse As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvRecordings As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenRecording As System.Windows.Forms.OpenFileDialog
    Friend WithEvents llCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents llLoad As System.Windows.Forms.LinkLabel
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
End Class
