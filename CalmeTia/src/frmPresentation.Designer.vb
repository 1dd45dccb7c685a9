<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresentation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPresentation))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cMnuPresentation = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PromoteToPresenterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvwAttendees = New Telerik.WinControls.UI.RadListView()
        Me.lstIPAddresses = New Telerik.WinControls.UI.RadListControl()
        Me.btnExitPresenter = New System.Windows.Forms.Button()
        Me.cMnuPresentation.SuspendLayout()
        CType(Me.lvwAttendees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstIPAddresses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Attendees:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(7, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(268, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Provide new attendees with one of the following:"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'cMnuPresentation
        '
        Me.cMnuPresentation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PromoteToPresenterToolStripMenuItem})
        Me.cMnuPresentation.Name = "cMenuPresentation"
        Me.cMnuPresentation.Size = New System.Drawing.Size(156, 26)
        '
        'PromoteToPresenterToolStripMenuItem
        '
        Me.PromoteToPresenterToolStripMenuItem.Name = "PromoteToPresenterToolStripMenuItem"
        Me.PromoteToPresenterToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PromoteToPresenterToolStripMenuItem.Text = "Make Presenter"
        '
        'lvwAttendees
        '
        Me.lvwAttendees.BackColor = System.Drawing.Color.DimGray
        Me.lvwAttendees.Font = New System.Drawing.Font("Lato", 12.0!)
        Me.lvwAttendees.ForeColor = System.Drawing.Color.White
        Me.lvwAttendees.Location = New System.Drawing.Point(12, 130)
        Me.lvwAttendees.Name = "lvwAttendees"
        Me.lvwAttendees.Size = New System.Drawing.Size(281, 211)
        Me.lvwAttendees.TabIndex = 4
        '
        'lstIPAddresses
        '
        Me.lstIPAddresses.BackColor = System.Drawing.Color.DimGray
        Me.lstIPAddresses.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIPAddresses.ForeColor = System.Drawing.Color.White
        Me.lstIPAddresses.ItemHeight = 24
        Me.lstIPAddresses.Location = New System.Drawing.Point(12, 29)
        Me.lstIPAddresses.Name = "lstIPAddresses"
        Me.lstIPAddresses.Size = New System.Drawing.Size(281, 72)
        Me.lstIPAddresses.TabIndex = 3
        '
        'btnExitPresenter
        '
        Me.btnExitPresenter.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnExitPresenter.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnExitPresenter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExitPresenter.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExitPresenter.ForeColor = System.Drawing.Color.White
        Me.btnExitPresenter.Location = New System.Drawing.Point(72, 361)
        Me.btnExitPresenter.Name = "btnExitPresenter"
        Me.btnExitPresenter.Size = New System.Drawing.Size(157, 32)
        Me.btnExitPresenter.TabIndex = 16
        Me.btnExitPresenter.Text = "Exit Presenter Mode"
        Me.btnExitPresenter.UseVisualStyleBackColor = False
        '
        'frmPresentation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(305, 412)
        Me.Controls.Add(Me.btnExitPresenter)
        Me.Controls.Add(Me.lvwAttendees)
        Me.Controls.Add(Me.lstIPAddresses)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPresentation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Collaboration"
        Me.cMnuPresentation.ResumeLayout(False)
        CType(Me.lvwAttendees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstIPAddresses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lstIPAddresses As Telerik.WinControls.UI.RadListControl
    Friend WithEvents cMnuPresentation As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PromoteToPresenterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvwAttendees As Telerik.WinControls.UI.RadListView
    Friend WithEvents btnExitPresenter As System.Windows.Forms.Button
End Class
