Namespace UserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraAngleControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraAngleControl))
        Me.lblCameraName = New System.Windows.Forms.Label()
        Me.tipCameraLongName = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbxStar = New System.Windows.Forms.PictureBox()
        Me.pbxPin = New System.Windows.Forms.PictureBox()
        CType(Me.pbxStar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxPin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCameraName
        '
        Me.lblCameraName.ForeColor = System.Drawing.Color.White
        Me.lblCameraName.Location = New System.Drawing.Point(3, 3)
        Me.lblCameraName.Name = "lblCameraName"
        Me.lblCameraName.Size = New System.Drawing.Size(39, 13)
        Me.lblCameraName.TabIndex = 0
        Me.lblCameraName.Text = "Label1"
        '
        'pbxStar
        '
        Me.pbxStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxStar.Image = CType(resources.GetObject("pbxStar.Image"), System.Drawing.Image)
        Me.pbxStar.Location = New System.Drawing.Point(151, 1)
        Me.pbxStar.Name = "pbxStar"
        Me.pbxStar.Size = New System.Drawing.Size(16, 16)
        Me.pbxStar.TabIndex = 2
        Me.pbxStar.TabStop = False
        '
        'pbxPin
        '
        Me.pbxPin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxPin.Image = CType(resources.GetObject("pbxPin.Image"), System.Drawing.Image)
        Me.pbxPin.Location = New System.Drawing.Point(134, 1)
        Me.pbxPin.Name = "pbxPin"
        Me.pbxPin.Size = New System.Drawing.Size(16, 16)
        Me.pbxPin.TabIndex = 1
        Me.pbxPin.TabStop = False
        '
        'CameraAngleControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Controls.Add(Me.pbxStar)
        Me.Controls.Add(Me.pbxPin)
        Me.Controls.Add(Me.lblCameraName)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CameraAngleControl"
        Me.Size = New System.Drawing.Size(168, 19)
        CType(Me.pbxStar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxPin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents lblCameraName As Label
    Friend WithEvents pbxPin As PictureBox
    Friend WithEvents pbxStar As PictureBox
    Friend WithEvents tipCameraLongName As ToolTip
End Class
End Namespace
