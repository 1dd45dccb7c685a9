<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGameSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.gbGame = New System.Windows.Forms.GroupBox()
        Me.flp = New System.Windows.Forms.FlowLayoutPanel()
        Me.imgListClubs = New System.Windows.Forms.ImageList(Me.components)
        Me.gbGame.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbGame
        '
        Me.gbGame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbGame.Controls.Add(Me.flp)
        Me.gbGame.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbGame.ForeColor = System.Drawing.Color.White
        Me.gbGame.Location = New System.Drawing.Point(4, 4)
        Me.gbGame.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gbGame.Name = "gbGame"
        Me.gbGame.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gbGame.Size = New System.Drawing.Size(571, 564)
        Me.gbGame.TabIndex = 2
        Me.gbGame.TabStop = False
        Me.gbGame.Text = "Selected Game:"
        '
        'flp
        '
        Me.flp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flp.AutoScroll = True
        Me.flp.BackColor = System.Drawing.Color.SlateGray
        Me.flp.Location = New System.Drawing.Point(7, 20)
        Me.flp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.flp.Name = "flp"
        Me.flp.Size = New System.Drawing.Size(556, 536)
        Me.flp.TabIndex = 0
        '
        'imgListClubs
        '
        Me.imgListClubs.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListClubs.ImageSize = New System.Drawing.Size(50, 50)
        Me.imgListClubs.TransparentColor = System.Drawing.Color.Transparent
        '
        'ucGameSelect
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.gbGame)
        Me.Name = "ucGameSelect"
        Me.Size = New System.Drawing.Size(578, 572)
        Me.gbGame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbGame As System.Windows.Forms.GroupBox
    Friend WithEvents flp As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents imgListClubs As System.Windows.Forms.ImageList

End Class
