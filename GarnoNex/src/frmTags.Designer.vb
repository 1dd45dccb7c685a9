<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTags
    Inherits Form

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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.llCancel = New System.Windows.Forms.LinkLabel()
        Me.llLoad = New System.Windows.Forms.LinkLabel()
        Me.llEdit = New System.Windows.Forms.LinkLabel()
        Me.lblRefresh = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvTags = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miChangeMatchedPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenRecording = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.ntcTabs = New SYRITRAControls.SYRITRATabControl()
        Me.tabAll = New System.Windows.Forms.TabPage()
        Me.tabHome = New System.Windows.Forms.TabPage()
        Me.lvHomeTags = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabVisit = New System.Windows.Forms.TabPage()
        Me.lvVisitorTags = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1.SuspendLayout()
        Me.cmsContextMenu.SuspendLayout()
        Me.ntcTabs.SuspendLayout()
        Me.tabAll.SuspendLayout()
        Me.tabHome.SuspendLayout()
        Me.tabVisit.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(568, 24)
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
        Me.lblheader.Text = "Tags For Current Recording"
        Me.lblheader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.llCancel.Location = New System.Drawing.Point(506, 601)
        Me.llCancel.Name = "llCancel"
        Me.llCancel.Size = New System.Drawing.Size(71, 24)
        Me.llCancel.TabIndex = 3
        Me.llCancel.TabStop = True
        Me.llCancel.Text = "Cancel"
        Me.llCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llCancel, "Exit without loading a Tag")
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
        Me.llLoad.Location = New System.Drawing.Point(352, 601)
        Me.llLoad.Name = "llLoad"
        Me.llLoad.Size = New System.Drawing.Size(71, 24)
        Me.llLoad.TabIndex = 1
        Me.llLoad.TabStop = True
        Me.llLoad.Text = "Load"
        Me.llLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llLoad, "Load the selected Tag")
        Me.llLoad.VisitedLinkColor = System.Drawing.Color.White
        '
        'llEdit
        '
        Me.llEdit.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llEdit.BackColor = System.Drawing.Color.Black
        Me.llEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llEdit.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llEdit.ForeColor = System.Drawing.Color.White
        Me.llEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llEdit.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llEdit.LinkColor = System.Drawing.Color.White
        Me.llEdit.Location = New System.Drawing.Point(429, 601)
        Me.llEdit.Name = "llEdit"
        Me.llEdit.Size = New System.Drawing.Size(71, 24)
        Me.llEdit.TabIndex = 5
        Me.llEdit.TabStop = True
        Me.llEdit.Text = "Edit"
        Me.llEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.llEdit, "Edit the selected Tag")
        Me.llEdit.VisitedLinkColor = System.Drawing.Color.White
        '
        'lblRefresh
        '
        Me.lblRefresh.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.lblRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRefresh.BackColor = System.Drawing.Color.Black
        Me.lblRefresh.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRefresh.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefresh.ForeColor = System.Drawing.Color.White
        Me.lblRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRefresh.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblRefresh.LinkColor = System.Drawing.Color.White
        Me.lblRefresh.Location = New System.Drawing.Point(10, 601)
        Me.lblRefresh.Name = "lblRefresh"
        Me.lblRefresh.Size = New System.Drawing.Size(71, 24)
        Me.lblRefresh.TabIndex = 6
        Me.lblRefresh.TabStop = True
        Me.lblRefresh.Text = "Refresh"
        Me.lblRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblRefresh, "Load the selected Tag")
        Me.lblRefresh.VisitedLinkColor = System.Drawing.Color.White
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(9, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(568, 555)
        Me.Panel2.TabIndex = 0
        '
        'lvTags
        '
        Me.lvTags.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lvTags.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvTags.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvTags.ContextMenuStrip = Me.cmsContextMenu
        Me.lvTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTags.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvTags.ForeColor = System.Drawing.Color.White
        Me.lvTags.FullRowSelect = True
        Me.lvTags.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvTags.HideSelection = False
        Me.lvTags.Location = New System.Drawing.Point(3, 3)
        Me.lvTags.Margin = New System.Windows.Forms.Padding(4)
        Me.lvTags.MultiSelect = False
        Me.lvTags.Name = "lvTags"
        Me.lvTags.ShowGroups = False
        Me.lvTags.Size = New System.Drawing.Size(555, 503)
        Me.lvTags.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvTags.TabIndex = 0
        Me.lvTags.UseCompatibleStateImageBehavior = False
        Me.lvTags.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 502
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 170
        '
        'cmsContextMenu
        '
        Me.cmsContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miChangeMatchedPlay})
        Me.cmsContextMenu.Name = "cmsContextMenu"
        Me.cmsContextMenu.Size = New System.Drawing.Size(191, 26)
        '
        'miChangeMatchedPlay
        '
        Me.miChangeMatchedPlay.Name = "miChangeMatchedPlay"
        Me.miChangeMatchedPlay.Size = New System.Drawing.Size(190, 22)
        Me.miChangeMatchedPlay.Text = "Change Matched Play"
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
        'ntcTabs
        '
        Me.ntcTabs.Controls.Add(Me.tabAll)
        Me.ntcTabs.Controls.Add(Me.tabHome)
        Me.ntcTabs.Controls.Add(Me.tabVisit)
        Me.ntcTabs.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.ntcTabs.HeaderAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ntcTabs.HeaderBackColor = System.Drawing.Color.Black
        Me.ntcTabs.HeaderFont = New System.Drawing.Font("Myriad Web Pro", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ntcTabs.HeaderForeColor = System.Drawing.Color.White
        Me.ntcTabs.HeaderHeight = 40
        Me.ntcTabs.HeaderSelectedBackColor = System.Drawing.Color.Gray
        Me.ntcTabs.HeaderSelectedForeColor = System.Drawing.Color.White
        Me.ntcTabs.HeaderWidth = 40
        Me.ntcTabs.ItemSize = New System.Drawing.Size(40, 40)
        Me.ntcTabs.Location = New System.Drawing.Point(9, 38)
        Me.ntcTabs.Name = "ntcTabs"
        Me.ntcTabs.SelectedIndex = 0
        Me.ntcTabs.Size = New System.Drawing.Size(569, 557)
        Me.ntcTabs.TabIndex = 1
        '
        'tabAll
        '
        Me.tabAll.Controls.Add(Me.lvTags)
        Me.tabAll.Location = New System.Drawing.Point(4, 44)
        Me.tabAll.Name = "tabAll"
        Me.tabAll.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAll.Size = New System.Drawing.Size(561, 509)
        Me.tabAll.TabIndex = 0
        Me.tabAll.Text = "     All     "
        '
        'tabHome
        '
        Me.tabHome.Controls.Add(Me.lvHomeTags)
        Me.tabHome.Location = New System.Drawing.Point(4, 44)
        Me.tabHome.Name = "tabHome"
        Me.tabHome.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHome.Size = New System.Drawing.Size(561, 509)
        Me.tabHome.TabIndex = 1
        Me.tabHome.Text = "    Home    "
        Me.tabHome.UseVisualStyleBackColor = True
        '
        'lvHomeTags
        '
        Me.lvHomeTags.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lvHomeTags.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvHomeTags.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvHomeTags.ContextMenuStrip = Me.cmsContextMenu
        Me.lvHomeTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvHomeTags.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvHomeTags.ForeColor = System.Drawing.Color.White
        Me.lvHomeTags.FullRowSelect = True
        Me.lvHomeTags.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvHomeTags.HideSelection = False
        Me.lvHomeTags.Location = New System.Drawing.Point(3, 3)
        Me.lvHomeTags.Margin = New System.Windows.Forms.Padding(4)
        Me.lvHomeTags.MultiSelect = False
        Me.lvHomeTags.Name = "lvHomeTags"
        Me.lvHomeTags.ShowGroups = False
        Me.lvHomeTags.Size = New System.Drawing.Size(555, 503)
        Me.lvHomeTags.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvHomeTags.TabIndex = 1
        Me.lvHomeTags.UseCompatibleStateImageBehavior = False
        Me.lvHomeTags.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 502
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 170
        '
        'tabVisit
        '
        Me.tabVisit.Controls.Add(Me.lvVisitorTags)
        Me.tabVisit.Location = New System.Drawing.Point(4, 44)
        Me.tabVisit.Name = "tabVisit"
        Me.tabVisit.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVisit.Size = New System.Drawing.Size(561, 509)
        Me.tabVisit.TabIndex = 2
        Me.tabVisit.Text = "    Visitor    "
        Me.tabVisit.UseVisualStyleBackColor = True
        '
        'lvVisitorTags
        '
        Me.lvVisitorTags.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lvVisitorTags.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvVisitorTags.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvVisitorTags.ContextMenuStrip = Me.cmsContextMenu
        Me.lvVisitorTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvVisitorTags.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvVisitorTags.ForeColor = System.Drawing.Color.White
        Me.lvVisitorTags.FullRowSelect = True
        Me.lvVisitorTags.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvVisitorTags.HideSelection = False
        Me.lvVisitorTags.Location = New System.Drawing.Point(3, 3)
        Me.lvVisitorTags.Margin = New System.Windows.Forms.Padding(4)
        Me.lvVisitorTags.MultiSelect = False
        Me.lvVisitorTags.Name = "lvVisitorTags"
        Me.lvVisitorTags.ShowGroups = False
        Me.lvVisitorTags.Size = New System.Drawing.Size(555, 503)
        Me.lvVisitorTags.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvVisitorTags.TabIndex = 1
        Me.lvVisitorTags.UseCompatibleStateImageBehavior = False
        Me.lvVisitorTags.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 502
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 170
        '
        'frmTags
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(587, 633)
        Me.Controls.Add(Me.lblRefresh)
        Me.Controls.Add(Me.ntcTabs)
        Me.Controls.Add(Me.llEdit)
        Me.Controls.Add(Me.llLoad)
        Me.Controls.Add(Me.llCancel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTags"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tags"
        Me.Panel1.ResumeLayout(False)
        Me.cmsContextMenu.ResumeLayout(False)
        Me.ntcTabs.ResumeLayout(False)
        Me.tabAll.ResumeLayout(False)
        Me.tabHome.ResumeLayout(False)
        Me.tabVisit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblheader As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lvTags As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents OpenRecording As OpenFileDialog
    Friend WithEvents llCancel As LinkLabel
    Friend WithEvents OpenFolder As FolderBrowserDialog
    Friend WithEvents llLoad As LinkLabel
    Friend WithEvents llEdit As LinkLabel
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ntcTabs As SYRITRAControls.SYRITRATabControl
    Friend WithEvents tabAll As TabPage
    Friend WithEvents tabHome As TabPage
    Friend WithEvents tabVisit As TabPage
    Friend WithEvents lvHomeTags As ListView
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents lvVisitorTags As ListView
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents cmsContextMenu As ContextMenuStrip
    Friend WithEvents miChangeMatchedPlay As ToolStripMenuItem
    Friend WithEvents lblRefresh As LinkLabel
End Class
