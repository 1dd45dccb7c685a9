Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGame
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGame))
        Me.lblGame = New System.Windows.Forms.Label()
        Me.pbClubVisitor = New System.Windows.Forms.PictureBox()
        Me.pbClubHome = New System.Windows.Forms.PictureBox()
        Me.lblClock = New System.Windows.Forms.Label()
        CType(Me.pbClubVisitor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClubHome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblGame
        '
        Me.lblGame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGame.BackColor = System.Drawing.Color.Transparent
        Me.lblGame.Font = New System.Drawing.Font("Trebuchet MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGame.ForeColor = System.Drawing.Color.Black
        Me.lblGame.Location = New System.Drawing.Point(59, 7)
        Me.lblGame.Name = "lblGame"
        Me.lblGame.Size = New System.Drawing.Size(139, 23)
        Me.lblGame.TabIndex = 0
        Me.lblGame.Text = "OAK 3 @ TEN 14"
        Me.lblGame.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbClubVisitor
        '
        Me.pbClubVisitor.Image = CType(resources.GetObject("pbClubVisitor.Image"), System.Drawing.Image)
        Me.pbClubVisitor.InitialImage = Nothing
        Me.pbClubVisitor.Location = New System.Drawing.Point(3, 3)
        Me.pbClubVisitor.Name = "pbClubVisitor"
        Me.pbClubVisitor.Size = New System.Drawing.Size(50, 50)
        Me.pbClubVisitor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbClubVisitor.TabIndex = 2
        Me.pbClubVisitor.TabStop = False
        '
        'pbClubHome
        '
        Me.pbClubHome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClubHome.Image = CType(resources.GetObject("pbClubHome.Image"), System.Drawing.Image)
        Me.pbClubHome.InitialImage = Nothing
        Me.pbClubHome.Location = New System.Drawing.Point(204, 3)
        Me.pbClubHome.Name = "pbClubHome"
        Me.pbClubHome.Size = New System.Drawing.Size(50, 50)
        Me.pbClubHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbClubHome.TabIndex = 3
        Me.pbClubHome.TabStop = False
        '
        'lblClock
        '
        Me.lblClock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClock.BackColor = System.Drawing.Color.Transparent
        Me.lblClock.Font = New System.Drawing.Font("Lucida Sans Unicode", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClock.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblClock.Location = New System.Drawing.Point(60, 31)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(139, 17)
        Me.lblClock.TabIndex = 4
        Me.lblClock.Text = "3:22 - 3rd"
        Me.lblClock.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ucGame
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblClock)
        Me.Controls.Add(Me.lblGame)
        Me.Controls.Add(Me.pbClubHome)
        Me.Controls.Add(Me.pbClubVisitor)
        Me.Name = "ucGame"
        Me.Size = New System.Drawing.Size(258, 58)
        CType(Me.pbClubVisitor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClubHome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblGame As Label
    Friend WithEvents pbClubVisitor As PictureBox
    Friend WithEvents pbClubHome As PictureBox
    Friend WithEvents lblClock As Label

End Class
