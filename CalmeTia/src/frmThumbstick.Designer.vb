<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmThumbstick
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThumbstick))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picX = New System.Windows.Forms.PictureBox()
        Me.picA = New System.Windows.Forms.PictureBox()
        Me.picB = New System.Windows.Forms.PictureBox()
        Me.picY = New System.Windows.Forms.PictureBox()
        Me.btnPause = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Location = New System.Drawing.Point(0, 133)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 155)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'picX
        '
        Me.picX.BackColor = System.Drawing.Color.Black
        Me.picX.BackgroundImage = CType(resources.GetObject("picX.BackgroundImage"), System.Drawing.Image)
        Me.picX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picX.Location = New System.Drawing.Point(-2, 36)
        Me.picX.Name = "picX"
        Me.picX.Size = New System.Drawing.Size(57, 55)
        Me.picX.TabIndex = 1
        Me.picX.TabStop = False
        '
        'picA
        '
        Me.picA.BackgroundImage = CType(resources.GetObject("picA.BackgroundImage"), System.Drawing.Image)
        Me.picA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picA.Location = New System.Drawing.Point(47, 76)
        Me.picA.Name = "picA"
        Me.picA.Size = New System.Drawing.Size(57, 55)
        Me.picA.TabIndex = 2
        Me.picA.TabStop = False
        '
        'picB
        '
        Me.picB.BackgroundImage = CType(resources.GetObject("picB.BackgroundImage"), System.Drawing.Image)
        Me.picB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picB.Location = New System.Drawing.Point(96, 36)
        Me.picB.Name = "picB"
        Me.picB.Size = New System.Drawing.Size(57, 55)
        Me.picB.TabIndex = 3
        Me.picB.TabStop = False
        '
        'picY
        '
        Me.picY.BackColor = System.Drawing.Color.Black
        Me.picY.BackgroundImage = CType(resources.GetObject("picY.BackgroundImage"), System.Drawing.Image)
        Me.picY.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picY.Location = New System.Drawing.Point(47, -3)
        Me.picY.Name = "picY"
        Me.picY.Size = New System.Drawing.Size(57, 55)
        Me.picY.TabIndex = 4
        Me.picY.TabStop = False
        '
        'btnPause
        '
        Me.btnPause.BackgroundImage = CType(resources.GetObject("btnPause.BackgroundImage"), System.Drawing.Image)
        Me.btnPause.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPause.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnPause.FlatAppearance.BorderSize = 0
        Me.btnPause.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.btnPause.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Black
        Me.btnPause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPause.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPause.ForeColor = System.Drawing.Color.White
        Me.btnPause.Location = New System.Drawing.Point(22, 299)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(105, 46)
        Me.btnPause.TabIndex = 5
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'frmThumbstick
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(150, 350)
        Me.Controls.Add(Me.picB)
        Me.Controls.Add(Me.picA)
        Me.Controls.Add(Me.picY)
        Me.Controls.Add(Me.btnPause)
        Me.Controls.Add(Me.picX)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmThumbstick"
        Me.Opacity = 0.5R
        Me.ShowInTaskbar = False
        Me.Text = "frmThumbstick"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Black
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents picX As System.Windows.Forms.PictureBox
    Friend WithEvents picA As System.Windows.Forms.PictureBox
    Friend WithEvents picB As System.Windows.Forms.PictureBox
    Friend WithEvents picY As System.Windows.Forms.PictureBox
    Friend WithEvents btnPause As System.Windows.Forms.Button
End Class
