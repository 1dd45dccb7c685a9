<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelGuide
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llCancel = New System.Windows.Forms.LinkLabel()
        Me.llSelect = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvChannels = New System.Windows.Forms.ListView()
        Me.chPosition = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chCallLetters = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chNetwork = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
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
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(10, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(366, 24)
        Me.Panel1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(2, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(332, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel Guide"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.llCancel.Location = New System.Drawing.Point(305, 624)
        Me.llCancel.Name = "llCancel"
        Me.llCancel.Size = New System.Drawing.Size(71, 24)
        Me.llCancel.TabIndex = 3
        Me.llCancel.TabStop = True
        Me.llCancel.Text = "Cancel"
        Me.llCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llCancel.VisitedLinkColor = System.Drawing.Color.White
        '
        'llSelect
        '
        Me.llSelect.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llSelect.BackColor = System.Drawing.Color.Black
        Me.llSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llSelect.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llSelect.ForeColor = System.Drawing.Color.White
        Me.llSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llSelect.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llSelect.LinkColor = System.Drawing.Color.White
        Me.llSelect.Location = New System.Drawing.Point(228, 624)
        Me.llSelect.Name = "llSelect"
        Me.llSelect.Size = New System.Drawing.Size(71, 24)
        Me.llSelect.TabIndex = 2
        Me.llSelect.TabStop = True
        Me.llSelect.Text = "Select"
        Me.llSelect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llSelect.VisitedLinkColor = System.Drawing.Color.White
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lvChannels)
        Me.Panel2.Location = New System.Drawing.Point(9, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(367, 580)
        Me.Panel2.TabIndex = 0
        '
        'lvChannels
        '
        Me.lvChannels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvChannels.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lvChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvChannels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chPosition, Me.chCallLetters, Me.chNetwork})
        Me.lvChannels.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvChannels.ForeColor = System.Drawing.Color.White
        Me.lvChannels.FullRowSelect = True
        Me.lvChannels.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvChannels.HideSelection = False
        Me.lvChannels.Location = New System.Drawing.Point(-1, -1)
        Me.lvChannels.Margin = New System.Windows.Forms.Padding(4)
        Me.lvChannels.MultiSelect = False
        Me.lvChannels.Name = "lvChannels"
        Me.lvChannels.ShowGroups = False
        Me.lvChannels.Size = New System.Drawing.Size(384, 575)
        Me.lvChannels.TabIndex = 0
        Me.lvChannels.UseCompatibleStateImageBehavior = False
        Me.lvChannels.View = System.Windows.Forms.View.Details
        '
        'chPosition
        '
        Me.chPosition.Text = "Position"
        '
        'chCallLetters
        '
        Me.chCallLetters.Text = "Call Letters"
        Me.chCallLetters.Width = 100
        '
        'chNetwork
        '
        Me.chNetwork.Text = "Network"
        '
        'ChannelGuide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(385, 656)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.llCancel)
        Me.Controls.Add(Me.llSelect)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(100, 100)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "ChannelGuide"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Channel Guide"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents llSelect As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvChannels As System.Windows.Forms.ListView
    Friend WithEvents chPosition As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCallLetters As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNetwork As System.Windows.Forms.ColumnHeader
End Class
