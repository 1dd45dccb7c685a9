Namespace UserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraSourceControl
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraSourceControl))
    Me.pbxCameraThumbnail = New System.Windows.Forms.PictureBox()
    Me.pbxSelectionStar = New System.Windows.Forms.PictureBox()
    Me.mnuVidPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.mnuVidPopupPlay = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVidPopupSep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuVidPopupRemove = New System.Windows.Forms.ToolStripMenuItem()
    Me.pbxMenuPopup = New Telerik.WinControls.UI.RadPictureBox()
    Me.rlblDescription = New Telerik.WinControls.UI.RadLabel()
    CType(Me.pbxCameraThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pbxSelectionStar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.mnuVidPopup.SuspendLayout()
    CType(Me.pbxMenuPopup, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.rlblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'pbxCameraThumbnail
    '
    Me.pbxCameraThumbnail.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
    Me.pbxCameraThumbnail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.pbxCameraThumbnail.Image = CType(resources.GetObject("pbxCameraThumbnail.Image"), System.Drawing.Image)
    Me.pbxCameraThumbnail.Location = New System.Drawing.Point(2, 2)
    Me.pbxCameraThumbnail.Margin = New System.Windows.Forms.Padding(12, 2, 2, 2)
    Me.pbxCameraThumbnail.Name = "pbxCameraThumbnail"
    Me.pbxCameraThumbnail.Padding = New System.Windows.Forms.Padding(4)
    Me.pbxCameraThumbnail.Size = New System.Drawing.Size(147, 91)
    Me.pbxCameraThumbnail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.pbxCameraThumbnail.TabIndex = 0
    Me.pbxCameraThumbnail.TabStop = False
    '
    'pbxSelectionStar
    '
    Me.pbxSelectionStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pbxSelectionStar.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
    Me.pbxSelectionStar.Location = New System.Drawing.Point(127, 7)
    Me.pbxSelectionStar.Name = "pbxSelectionStar"
    Me.pbxSelectionStar.Size = New System.Drawing.Size(16, 16)
    Me.pbxSelectionStar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.pbxSelectionStar.TabIndex = 1
    Me.pbxSelectionStar.TabStop = False
    '
    'mnuVidPopup
    '
    Me.mnuVidPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVidPopupPlay, Me.mnuVidPopupSep1, Me.mnuVidPopupRemove})
    Me.mnuVidPopup.Name = "mnuVidPopup"
    Me.mnuVidPopup.Size = New System.Drawing.Size(252, 54)
    '
    'mnuVidPopupPlay
    '
    Me.mnuVidPopupPlay.Name = "mnuVidPopupPlay"
    Me.mnuVidPopupPlay.Size = New System.Drawing.Size(251, 22)
    Me.mnuVidPopupPlay.Text = "Play"
    '
    'mnuVidPopupSep1
    '
    Me.mnuVidPopupSep1.Name = "mnuVidPopupSep1"
    Me.mnuVidPopupSep1.Size = New System.Drawing.Size(248, 6)
    '
    'mnuVidPopupRemove
    '
    Me.mnuVidPopupRemove.Name = "mnuVidPopupRemove"
    Me.mnuVidPopupRemove.Size = New System.Drawing.Size(251, 22)
    Me.mnuVidPopupRemove.Text = CameraAngleSelectedMenuText 
    '
    'pbxMenuPopup
    '
    Me.pbxMenuPopup.Image = CType(resources.GetObject("pbxMenuPopup.Image"), System.Drawing.Image)
    Me.pbxMenuPopup.Location = New System.Drawing.Point(134, 93)
    Me.pbxMenuPopup.Name = "pbxMenuPopup"
    Me.pbxMenuPopup.Size = New System.Drawing.Size(10, 12)
    Me.pbxMenuPopup.SvgImageXml = Nothing
    Me.pbxMenuPopup.TabIndex = 54
    Me.pbxMenuPopup.TabStop = False
    '
    'rlblDescription
    '
    Me.rlblDescription.Font = New System.Drawing.Font("Tahoma", 9.75!)
    Me.rlblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
    Me.rlblDescription.Location = New System.Drawing.Point(3, 90)
    Me.rlblDescription.Name = "rlblDescription"
    Me.rlblDescription.Size = New System.Drawing.Size(73, 19)
    Me.rlblDescription.TabIndex = 0
    Me.rlblDescription.Text = "Description"
    '
    'CameraSourceControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
    Me.Controls.Add(Me.pbxMenuPopup)
    Me.Controls.Add(Me.pbxSelectionStar)
    Me.Controls.Add(Me.pbxCameraThumbnail)
    Me.Controls.Add(Me.rlblDescription)
    Me.Name = "CameraSourceControl"
    Me.Size = New System.Drawing.Size(152, 110)
    CType(Me.pbxCameraThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pbxSelectionStar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.mnuVidPopup.ResumeLayout(False)
    CType(Me.pbxMenuPopup, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.rlblDescription, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents pbxCameraThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectionStar As System.Windows.Forms.PictureBox
    Private WithEvents mnuVidPopup As ContextMenuStrip
    Private WithEvents mnuVidPopupPlay As ToolStripMenuItem
    Private WithEvents mnuVidPopupSep1 As ToolStripSeparator
    Private WithEvents mnuVidPopupRemove As ToolStripMenuItem
    Friend WithEvents pbxMenuPopup As Telerik.WinControls.UI.RadPictureBox
    Friend WithEvents rlblDescription As Telerik.WinControls.UI.RadLabel
End Class
End Namespace
