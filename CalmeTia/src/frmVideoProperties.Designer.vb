<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVideoProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.NflPanel1 = New CalmeTia.SYRITRAPanel()
        Me.panelEndzone2 = New CalmeTia.SYRITRAPanel()
        Me.lblEnd2Chunks = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblEnd2Full = New System.Windows.Forms.TextBox()
        Me.lblEnd2Rel = New System.Windows.Forms.TextBox()
        Me.lblEnd2MarkOut = New System.Windows.Forms.TextBox()
        Me.lblEnd2MarkIn = New System.Windows.Forms.TextBox()
        Me.lblEnd2 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.panelAll29 = New CalmeTia.SYRITRAPanel()
        Me.lblAll29Chunks = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAll29Full = New System.Windows.Forms.TextBox()
        Me.lblAll29Rel = New System.Windows.Forms.TextBox()
        Me.lblAll29MarkOut = New System.Windows.Forms.TextBox()
        Me.lblAll29MarkIn = New System.Windows.Forms.TextBox()
        Me.lblAll29 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.panelSideline = New CalmeTia.SYRITRAPanel()
        Me.lblSidChunks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblSidRel = New System.Windows.Forms.TextBox()
        Me.lblSidMarkOut = New System.Windows.Forms.TextBox()
        Me.lblSidMarkIn = New System.Windows.Forms.TextBox()
        Me.lblSidFull = New System.Windows.Forms.TextBox()
        Me.lblSid = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.panelScoreboard = New CalmeTia.SYRITRAPanel()
        Me.lblScoChunks = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblScoRel = New System.Windows.Forms.TextBox()
        Me.lblScoMarkOut = New System.Windows.Forms.TextBox()
        Me.lblScoMarkIn = New System.Windows.Forms.TextBox()
        Me.lblScoFull = New System.Windows.Forms.TextBox()
        Me.lblSco = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.panelTV = New CalmeTia.SYRITRAPanel()
        Me.lblTVChunks = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblTVFull = New System.Windows.Forms.TextBox()
        Me.lblTVRel = New System.Windows.Forms.TextBox()
        Me.lblTVMarkOut = New System.Windows.Forms.TextBox()
        Me.lblTVMarkIn = New System.Windows.Forms.TextBox()
        Me.lblTV = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.panelEndzone = New CalmeTia.SYRITRAPanel()
        Me.lblEndChunks = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblEndFull = New System.Windows.Forms.TextBox()
        Me.lblEndRel = New System.Windows.Forms.TextBox()
        Me.lblEndMarkOut = New System.Windows.Forms.TextBox()
        Me.lblEndMarkIn = New System.Windows.Forms.TextBox()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.NflPanel2 = New CalmeTia.SYRITRAPanel()
        Me.txtDescription = New System.Windows.Forms.RichTextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.NflPanel1.SuspendLayout()
        Me.panelEndzone2.SuspendLayout()
        Me.panelAll29.SuspendLayout()
        Me.panelSideline.SuspendLayout()
        Me.panelScoreboard.SuspendLayout()
        Me.panelTV.SuspendLayout()
        Me.panelEndzone.SuspendLayout()
        Me.NflPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'NflPanel1
        '
        Me.NflPanel1.AutoScroll = True
        Me.NflPanel1.BackColor = System.Drawing.Color.Snow
        Me.NflPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NflPanel1.Controls.Add(Me.panelEndzone2)
        Me.NflPanel1.Controls.Add(Me.panelAll29)
        Me.NflPanel1.Controls.Add(Me.panelSideline)
        Me.NflPanel1.Controls.Add(Me.panelScoreboard)
        Me.NflPanel1.Controls.Add(Me.panelTV)
        Me.NflPanel1.Controls.Add(Me.panelEndzone)
        Me.NflPanel1.ForeColor = System.Drawing.Color.Black
        Me.NflPanel1.Location = New System.Drawing.Point(9, 123)
        Me.NflPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.NflPanel1.Name = "NflPanel1"
        Me.NflPanel1.Size = New System.Drawing.Size(577, 456)
        Me.NflPanel1.TabIndex = 17
        '
        'panelEndzone2
        '
        Me.panelEndzone2.BackColor = System.Drawing.Color.White
        Me.panelEndzone2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelEndzone2.Controls.Add(Me.lblEnd2Chunks)
        Me.panelEndzone2.Controls.Add(Me.Label26)
        Me.panelEndzone2.Controls.Add(Me.lblEnd2Full)
        Me.panelEndzone2.Controls.Add(Me.lblEnd2Rel)
        Me.panelEndzone2.Controls.Add(Me.lblEnd2MarkOut)
        Me.panelEndzone2.Controls.Add(Me.lblEnd2MarkIn)
        Me.panelEndzone2.Controls.Add(Me.lblEnd2)
        Me.panelEndzone2.Controls.Add(Me.Label28)
        Me.panelEndzone2.Controls.Add(Me.Label29)
        Me.panelEndzone2.Controls.Add(Me.Label30)
        Me.panelEndzone2.Controls.Add(Me.Label31)
        Me.panelEndzone2.Location = New System.Drawing.Point(3, 411)
        Me.panelEndzone2.Name = "panelEndzone2"
        Me.panelEndzone2.Size = New System.Drawing.Size(550, 130)
        Me.panelEndzone2.TabIndex = 27
        '
        'lblEnd2Chunks
        '
        Me.lblEnd2Chunks.BackColor = System.Drawing.Color.White
        Me.lblEnd2Chunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEnd2Chunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2Chunks.ForeColor = System.Drawing.Color.Black
        Me.lblEnd2Chunks.Location = New System.Drawing.Point(90, 107)
        Me.lblEnd2Chunks.Name = "lblEnd2Chunks"
        Me.lblEnd2Chunks.ReadOnly = True
        Me.lblEnd2Chunks.Size = New System.Drawing.Size(455, 14)
        Me.lblEnd2Chunks.TabIndex = 26
        Me.lblEnd2Chunks.TabStop = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(3, 107)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(86, 15)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "Media Files:"
        '
        'lblEnd2Full
        '
        Me.lblEnd2Full.BackColor = System.Drawing.Color.White
        Me.lblEnd2Full.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEnd2Full.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2Full.ForeColor = System.Drawing.Color.Black
        Me.lblEnd2Full.Location = New System.Drawing.Point(90, 85)
        Me.lblEnd2Full.Name = "lblEnd2Full"
        Me.lblEnd2Full.ReadOnly = True
        Me.lblEnd2Full.Size = New System.Drawing.Size(455, 14)
        Me.lblEnd2Full.TabIndex = 16
        Me.lblEnd2Full.TabStop = False
        '
        'lblEnd2Rel
        '
        Me.lblEnd2Rel.BackColor = System.Drawing.Color.White
        Me.lblEnd2Rel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEnd2Rel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2Rel.ForeColor = System.Drawing.Color.Black
        Me.lblEnd2Rel.Location = New System.Drawing.Point(90, 63)
        Me.lblEnd2Rel.Name = "lblEnd2Rel"
        Me.lblEnd2Rel.ReadOnly = True
        Me.lblEnd2Rel.Size = New System.Drawing.Size(455, 14)
        Me.lblEnd2Rel.TabIndex = 15
        Me.lblEnd2Rel.TabStop = False
        '
        'lblEnd2MarkOut
        '
        Me.lblEnd2MarkOut.BackColor = System.Drawing.Color.White
        Me.lblEnd2MarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEnd2MarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2MarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblEnd2MarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblEnd2MarkOut.Name = "lblEnd2MarkOut"
        Me.lblEnd2MarkOut.ReadOnly = True
        Me.lblEnd2MarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblEnd2MarkOut.TabIndex = 14
        Me.lblEnd2MarkOut.TabStop = False
        '
        'lblEnd2MarkIn
        '
        Me.lblEnd2MarkIn.BackColor = System.Drawing.Color.White
        Me.lblEnd2MarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEnd2MarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2MarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblEnd2MarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblEnd2MarkIn.Name = "lblEnd2MarkIn"
        Me.lblEnd2MarkIn.ReadOnly = True
        Me.lblEnd2MarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblEnd2MarkIn.TabIndex = 13
        Me.lblEnd2MarkIn.TabStop = False
        '
        'lblEnd2
        '
        Me.lblEnd2.AutoSize = True
        Me.lblEnd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd2.ForeColor = System.Drawing.Color.Red
        Me.lblEnd2.Location = New System.Drawing.Point(3, 2)
        Me.lblEnd2.Name = "lblEnd2"
        Me.lblEnd2.Size = New System.Drawing.Size(75, 15)
        Me.lblEnd2.TabIndex = 0
        Me.lblEnd2.Text = "Endzone 2"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(3, 19)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(55, 15)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "MarkIn:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(3, 41)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(65, 15)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "MarkOut:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(3, 63)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 15)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Relative Path:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(3, 85)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 15)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "Full Path:"
        '
        'panelAll29
        '
        Me.panelAll29.BackColor = System.Drawing.Color.White
        Me.panelAll29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelAll29.Controls.Add(Me.lblAll29Chunks)
        Me.panelAll29.Controls.Add(Me.Label1)
        Me.panelAll29.Controls.Add(Me.lblAll29Full)
        Me.panelAll29.Controls.Add(Me.lblAll29Rel)
        Me.panelAll29.Controls.Add(Me.lblAll29MarkOut)
        Me.panelAll29.Controls.Add(Me.lblAll29MarkIn)
        Me.panelAll29.Controls.Add(Me.lblAll29)
        Me.panelAll29.Controls.Add(Me.Label6)
        Me.panelAll29.Controls.Add(Me.Label11)
        Me.panelAll29.Controls.Add(Me.Label16)
        Me.panelAll29.Controls.Add(Me.Label21)
        Me.panelAll29.Location = New System.Drawing.Point(3, 683)
        Me.panelAll29.Name = "panelAll29"
        Me.panelAll29.Size = New System.Drawing.Size(550, 130)
        Me.panelAll29.TabIndex = 21
        '
        'lblAll29Chunks
        '
        Me.lblAll29Chunks.BackColor = System.Drawing.Color.White
        Me.lblAll29Chunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAll29Chunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29Chunks.ForeColor = System.Drawing.Color.Black
        Me.lblAll29Chunks.Location = New System.Drawing.Point(90, 107)
        Me.lblAll29Chunks.Name = "lblAll29Chunks"
        Me.lblAll29Chunks.ReadOnly = True
        Me.lblAll29Chunks.Size = New System.Drawing.Size(455, 14)
        Me.lblAll29Chunks.TabIndex = 22
        Me.lblAll29Chunks.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 15)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Media Files:"
        '
        'lblAll29Full
        '
        Me.lblAll29Full.BackColor = System.Drawing.Color.White
        Me.lblAll29Full.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAll29Full.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29Full.ForeColor = System.Drawing.Color.Black
        Me.lblAll29Full.Location = New System.Drawing.Point(90, 85)
        Me.lblAll29Full.Name = "lblAll29Full"
        Me.lblAll29Full.ReadOnly = True
        Me.lblAll29Full.Size = New System.Drawing.Size(455, 14)
        Me.lblAll29Full.TabIndex = 20
        Me.lblAll29Full.TabStop = False
        '
        'lblAll29Rel
        '
        Me.lblAll29Rel.BackColor = System.Drawing.Color.White
        Me.lblAll29Rel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAll29Rel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29Rel.ForeColor = System.Drawing.Color.Black
        Me.lblAll29Rel.Location = New System.Drawing.Point(90, 63)
        Me.lblAll29Rel.Name = "lblAll29Rel"
        Me.lblAll29Rel.ReadOnly = True
        Me.lblAll29Rel.Size = New System.Drawing.Size(455, 14)
        Me.lblAll29Rel.TabIndex = 19
        Me.lblAll29Rel.TabStop = False
        '
        'lblAll29MarkOut
        '
        Me.lblAll29MarkOut.BackColor = System.Drawing.Color.White
        Me.lblAll29MarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAll29MarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29MarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblAll29MarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblAll29MarkOut.Name = "lblAll29MarkOut"
        Me.lblAll29MarkOut.ReadOnly = True
        Me.lblAll29MarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblAll29MarkOut.TabIndex = 18
        Me.lblAll29MarkOut.TabStop = False
        '
        'lblAll29MarkIn
        '
        Me.lblAll29MarkIn.BackColor = System.Drawing.Color.White
        Me.lblAll29MarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAll29MarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29MarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblAll29MarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblAll29MarkIn.Name = "lblAll29MarkIn"
        Me.lblAll29MarkIn.ReadOnly = True
        Me.lblAll29MarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblAll29MarkIn.TabIndex = 17
        Me.lblAll29MarkIn.TabStop = False
        '
        'lblAll29
        '
        Me.lblAll29.AutoSize = True
        Me.lblAll29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAll29.ForeColor = System.Drawing.Color.Red
        Me.lblAll29.Location = New System.Drawing.Point(2, 2)
        Me.lblAll29.Name = "lblAll29"
        Me.lblAll29.Size = New System.Drawing.Size(43, 15)
        Me.lblAll29.TabIndex = 0
        Me.lblAll29.Text = "All 29"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "MarkIn:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 15)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "MarkOut:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(3, 63)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 15)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Relative Path:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(3, 85)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(68, 15)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Full Path:"
        '
        'panelSideline
        '
        Me.panelSideline.BackColor = System.Drawing.Color.White
        Me.panelSideline.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelSideline.Controls.Add(Me.lblSidChunks)
        Me.panelSideline.Controls.Add(Me.Label24)
        Me.panelSideline.Controls.Add(Me.lblSidRel)
        Me.panelSideline.Controls.Add(Me.lblSidMarkOut)
        Me.panelSideline.Controls.Add(Me.lblSidMarkIn)
        Me.panelSideline.Controls.Add(Me.lblSidFull)
        Me.panelSideline.Controls.Add(Me.lblSid)
        Me.panelSideline.Controls.Add(Me.Label7)
        Me.panelSideline.Controls.Add(Me.Label8)
        Me.panelSideline.Controls.Add(Me.Label9)
        Me.panelSideline.Controls.Add(Me.Label10)
        Me.panelSideline.Location = New System.Drawing.Point(3, 139)
        Me.panelSideline.Name = "panelSideline"
        Me.panelSideline.Size = New System.Drawing.Size(550, 130)
        Me.panelSideline.TabIndex = 19
        '
        'lblSidChunks
        '
        Me.lblSidChunks.BackColor = System.Drawing.Color.White
        Me.lblSidChunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSidChunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSidChunks.ForeColor = System.Drawing.Color.Black
        Me.lblSidChunks.Location = New System.Drawing.Point(90, 107)
        Me.lblSidChunks.Name = "lblSidChunks"
        Me.lblSidChunks.ReadOnly = True
        Me.lblSidChunks.Size = New System.Drawing.Size(455, 14)
        Me.lblSidChunks.TabIndex = 28
        Me.lblSidChunks.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(3, 107)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(86, 15)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Media Files:"
        '
        'lblSidRel
        '
        Me.lblSidRel.BackColor = System.Drawing.Color.White
        Me.lblSidRel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSidRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSidRel.ForeColor = System.Drawing.Color.Black
        Me.lblSidRel.Location = New System.Drawing.Point(90, 63)
        Me.lblSidRel.Name = "lblSidRel"
        Me.lblSidRel.ReadOnly = True
        Me.lblSidRel.Size = New System.Drawing.Size(455, 14)
        Me.lblSidRel.TabIndex = 15
        Me.lblSidRel.TabStop = False
        '
        'lblSidMarkOut
        '
        Me.lblSidMarkOut.BackColor = System.Drawing.Color.White
        Me.lblSidMarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSidMarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSidMarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblSidMarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblSidMarkOut.Name = "lblSidMarkOut"
        Me.lblSidMarkOut.ReadOnly = True
        Me.lblSidMarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblSidMarkOut.TabIndex = 14
        Me.lblSidMarkOut.TabStop = False
        '
        'lblSidMarkIn
        '
        Me.lblSidMarkIn.BackColor = System.Drawing.Color.White
        Me.lblSidMarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSidMarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSidMarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblSidMarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblSidMarkIn.Name = "lblSidMarkIn"
        Me.lblSidMarkIn.ReadOnly = True
        Me.lblSidMarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblSidMarkIn.TabIndex = 13
        Me.lblSidMarkIn.TabStop = False
        '
        'lblSidFull
        '
        Me.lblSidFull.BackColor = System.Drawing.Color.White
        Me.lblSidFull.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSidFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSidFull.ForeColor = System.Drawing.Color.Black
        Me.lblSidFull.Location = New System.Drawing.Point(90, 85)
        Me.lblSidFull.Name = "lblSidFull"
        Me.lblSidFull.ReadOnly = True
        Me.lblSidFull.Size = New System.Drawing.Size(455, 14)
        Me.lblSidFull.TabIndex = 12
        Me.lblSidFull.TabStop = False
        '
        'lblSid
        '
        Me.lblSid.AutoSize = True
        Me.lblSid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSid.ForeColor = System.Drawing.Color.Red
        Me.lblSid.Location = New System.Drawing.Point(3, 2)
        Me.lblSid.Name = "lblSid"
        Me.lblSid.Size = New System.Drawing.Size(60, 15)
        Me.lblSid.TabIndex = 0
        Me.lblSid.Text = "Sideline"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "MarkIn:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(3, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "MarkOut:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 63)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Relative Path:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 15)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Full Path:"
        '
        'panelScoreboard
        '
        Me.panelScoreboard.BackColor = System.Drawing.Color.White
        Me.panelScoreboard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelScoreboard.Controls.Add(Me.lblScoChunks)
        Me.panelScoreboard.Controls.Add(Me.Label25)
        Me.panelScoreboard.Controls.Add(Me.lblScoRel)
        Me.panelScoreboard.Controls.Add(Me.lblScoMarkOut)
        Me.panelScoreboard.Controls.Add(Me.lblScoMarkIn)
        Me.panelScoreboard.Controls.Add(Me.lblScoFull)
        Me.panelScoreboard.Controls.Add(Me.lblSco)
        Me.panelScoreboard.Controls.Add(Me.Label2)
        Me.panelScoreboard.Controls.Add(Me.Label3)
        Me.panelScoreboard.Controls.Add(Me.Label4)
        Me.panelScoreboard.Controls.Add(Me.Label5)
        Me.panelScoreboard.Location = New System.Drawing.Point(3, 3)
        Me.panelScoreboard.Name = "panelScoreboard"
        Me.panelScoreboard.Size = New System.Drawing.Size(550, 130)
        Me.panelScoreboard.TabIndex = 18
        '
        'lblScoChunks
        '
        Me.lblScoChunks.BackColor = System.Drawing.Color.White
        Me.lblScoChunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblScoChunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoChunks.ForeColor = System.Drawing.Color.Black
        Me.lblScoChunks.Location = New System.Drawing.Point(90, 107)
        Me.lblScoChunks.Name = "lblScoChunks"
        Me.lblScoChunks.ReadOnly = True
        Me.lblScoChunks.Size = New System.Drawing.Size(455, 14)
        Me.lblScoChunks.TabIndex = 30
        Me.lblScoChunks.TabStop = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(3, 107)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(86, 15)
        Me.Label25.TabIndex = 29
        Me.Label25.Text = "Media Files:"
        '
        'lblScoRel
        '
        Me.lblScoRel.BackColor = System.Drawing.Color.White
        Me.lblScoRel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblScoRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoRel.ForeColor = System.Drawing.Color.Black
        Me.lblScoRel.Location = New System.Drawing.Point(90, 63)
        Me.lblScoRel.Name = "lblScoRel"
        Me.lblScoRel.ReadOnly = True
        Me.lblScoRel.Size = New System.Drawing.Size(455, 14)
        Me.lblScoRel.TabIndex = 15
        Me.lblScoRel.TabStop = False
        '
        'lblScoMarkOut
        '
        Me.lblScoMarkOut.BackColor = System.Drawing.Color.White
        Me.lblScoMarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblScoMarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoMarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblScoMarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblScoMarkOut.Name = "lblScoMarkOut"
        Me.lblScoMarkOut.ReadOnly = True
        Me.lblScoMarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblScoMarkOut.TabIndex = 14
        Me.lblScoMarkOut.TabStop = False
        '
        'lblScoMarkIn
        '
        Me.lblScoMarkIn.BackColor = System.Drawing.Color.White
        Me.lblScoMarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblScoMarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoMarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblScoMarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblScoMarkIn.Name = "lblScoMarkIn"
        Me.lblScoMarkIn.ReadOnly = True
        Me.lblScoMarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblScoMarkIn.TabIndex = 13
        Me.lblScoMarkIn.TabStop = False
        '
        'lblScoFull
        '
        Me.lblScoFull.BackColor = System.Drawing.Color.White
        Me.lblScoFull.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblScoFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoFull.ForeColor = System.Drawing.Color.Black
        Me.lblScoFull.Location = New System.Drawing.Point(90, 85)
        Me.lblScoFull.Name = "lblScoFull"
        Me.lblScoFull.ReadOnly = True
        Me.lblScoFull.Size = New System.Drawing.Size(455, 14)
        Me.lblScoFull.TabIndex = 16
        Me.lblScoFull.TabStop = False
        '
        'lblSco
        '
        Me.lblSco.AutoSize = True
        Me.lblSco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSco.ForeColor = System.Drawing.Color.Red
        Me.lblSco.Location = New System.Drawing.Point(3, 2)
        Me.lblSco.Name = "lblSco"
        Me.lblSco.Size = New System.Drawing.Size(81, 15)
        Me.lblSco.TabIndex = 0
        Me.lblSco.Text = "Scoreboard"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "MarkIn:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "MarkOut:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 15)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Relative Path:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Full Path:"
        '
        'panelTV
        '
        Me.panelTV.BackColor = System.Drawing.Color.White
        Me.panelTV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelTV.Controls.Add(Me.lblTVChunks)
        Me.panelTV.Controls.Add(Me.Label22)
        Me.panelTV.Controls.Add(Me.lblTVFull)
        Me.panelTV.Controls.Add(Me.lblTVRel)
        Me.panelTV.Controls.Add(Me.lblTVMarkOut)
        Me.panelTV.Controls.Add(Me.lblTVMarkIn)
        Me.panelTV.Controls.Add(Me.lblTV)
        Me.panelTV.Controls.Add(Me.Label17)
        Me.panelTV.Controls.Add(Me.Label18)
        Me.panelTV.Controls.Add(Me.Label19)
        Me.panelTV.Controls.Add(Me.Label20)
        Me.panelTV.Location = New System.Drawing.Point(3, 547)
        Me.panelTV.Name = "panelTV"
        Me.panelTV.Size = New System.Drawing.Size(550, 130)
        Me.panelTV.TabIndex = 17
        '
        'lblTVChunks
        '
        Me.lblTVChunks.BackColor = System.Drawing.Color.White
        Me.lblTVChunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTVChunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVChunks.ForeColor = System.Drawing.Color.Black
        Me.lblTVChunks.Location = New System.Drawing.Point(90, 107)
        Me.lblTVChunks.Name = "lblTVChunks"
        Me.lblTVChunks.ReadOnly = True
        Me.lblTVChunks.Size = New System.Drawing.Size(455, 14)
        Me.lblTVChunks.TabIndex = 24
        Me.lblTVChunks.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(3, 107)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(86, 15)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "Media Files:"
        '
        'lblTVFull
        '
        Me.lblTVFull.BackColor = System.Drawing.Color.White
        Me.lblTVFull.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTVFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVFull.ForeColor = System.Drawing.Color.Black
        Me.lblTVFull.Location = New System.Drawing.Point(90, 85)
        Me.lblTVFull.Name = "lblTVFull"
        Me.lblTVFull.ReadOnly = True
        Me.lblTVFull.Size = New System.Drawing.Size(455, 14)
        Me.lblTVFull.TabIndex = 20
        Me.lblTVFull.TabStop = False
        '
        'lblTVRel
        '
        Me.lblTVRel.BackColor = System.Drawing.Color.White
        Me.lblTVRel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTVRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVRel.ForeColor = System.Drawing.Color.Black
        Me.lblTVRel.Location = New System.Drawing.Point(90, 63)
        Me.lblTVRel.Name = "lblTVRel"
        Me.lblTVRel.ReadOnly = True
        Me.lblTVRel.Size = New System.Drawing.Size(455, 14)
        Me.lblTVRel.TabIndex = 19
        Me.lblTVRel.TabStop = False
        '
        'lblTVMarkOut
        '
        Me.lblTVMarkOut.BackColor = System.Drawing.Color.White
        Me.lblTVMarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTVMarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVMarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblTVMarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblTVMarkOut.Name = "lblTVMarkOut"
        Me.lblTVMarkOut.ReadOnly = True
        Me.lblTVMarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblTVMarkOut.TabIndex = 18
        Me.lblTVMarkOut.TabStop = False
        '
        'lblTVMarkIn
        '
        Me.lblTVMarkIn.BackColor = System.Drawing.Color.White
        Me.lblTVMarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTVMarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVMarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblTVMarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblTVMarkIn.Name = "lblTVMarkIn"
        Me.lblTVMarkIn.ReadOnly = True
        Me.lblTVMarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblTVMarkIn.TabIndex = 17
        Me.lblTVMarkIn.TabStop = False
        '
        'lblTV
        '
        Me.lblTV.AutoSize = True
        Me.lblTV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTV.ForeColor = System.Drawing.Color.Red
        Me.lblTV.Location = New System.Drawing.Point(2, 2)
        Me.lblTV.Name = "lblTV"
        Me.lblTV.Size = New System.Drawing.Size(91, 15)
        Me.lblTV.TabIndex = 0
        Me.lblTV.Text = "TV Broadcast"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(3, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 15)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "MarkIn:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(3, 41)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 15)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "MarkOut:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(3, 63)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 15)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Relative Path:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(3, 85)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(68, 15)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Full Path:"
        '
        'panelEndzone
        '
        Me.panelEndzone.BackColor = System.Drawing.Color.White
        Me.panelEndzone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelEndzone.Controls.Add(Me.lblEndChunks)
        Me.panelEndzone.Controls.Add(Me.Label23)
        Me.panelEndzone.Controls.Add(Me.lblEndFull)
        Me.panelEndzone.Controls.Add(Me.lblEndRel)
        Me.panelEndzone.Controls.Add(Me.lblEndMarkOut)
        Me.panelEndzone.Controls.Add(Me.lblEndMarkIn)
        Me.panelEndzone.Controls.Add(Me.lblEnd)
        Me.panelEndzone.Controls.Add(Me.Label12)
        Me.panelEndzone.Controls.Add(Me.Label13)
        Me.panelEndzone.Controls.Add(Me.Label14)
        Me.panelEndzone.Controls.Add(Me.Label15)
        Me.panelEndzone.Location = New System.Drawing.Point(3, 275)
        Me.panelEndzone.Name = "panelEndzone"
        Me.panelEndzone.Size = New System.Drawing.Size(550, 130)
        Me.panelEndzone.TabIndex = 16
        '
        'lblEndChunks
        '
        Me.lblEndChunks.BackColor = System.Drawing.Color.White
        Me.lblEndChunks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEndChunks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndChunks.ForeColor = System.Drawing.Color.Black
        Me.lblEndChunks.Location = New System.Drawing.Point(90, 107)
        Me.lblEndChunks.Name = "lblEndChunks"
        Me.lblEndChunks.ReadOnly = True
        Me.lblEndChunks.Size = New System.Drawing.Size(455, 14)
        Me.lblEndChunks.TabIndex = 26
        Me.lblEndChunks.TabStop = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(3, 107)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(86, 15)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Media Files:"
        '
        'lblEndFull
        '
        Me.lblEndFull.BackColor = System.Drawing.Color.White
        Me.lblEndFull.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEndFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndFull.ForeColor = System.Drawing.Color.Black
        Me.lblEndFull.Location = New System.Drawing.Point(90, 85)
        Me.lblEndFull.Name = "lblEndFull"
        Me.lblEndFull.ReadOnly = True
        Me.lblEndFull.Size = New System.Drawing.Size(455, 14)
        Me.lblEndFull.TabIndex = 16
        Me.lblEndFull.TabStop = False
        '
        'lblEndRel
        '
        Me.lblEndRel.BackColor = System.Drawing.Color.White
        Me.lblEndRel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEndRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndRel.ForeColor = System.Drawing.Color.Black
        Me.lblEndRel.Location = New System.Drawing.Point(90, 63)
        Me.lblEndRel.Name = "lblEndRel"
        Me.lblEndRel.ReadOnly = True
        Me.lblEndRel.Size = New System.Drawing.Size(455, 14)
        Me.lblEndRel.TabIndex = 15
        Me.lblEndRel.TabStop = False
        '
        'lblEndMarkOut
        '
        Me.lblEndMarkOut.BackColor = System.Drawing.Color.White
        Me.lblEndMarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEndMarkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndMarkOut.ForeColor = System.Drawing.Color.Black
        Me.lblEndMarkOut.Location = New System.Drawing.Point(90, 41)
        Me.lblEndMarkOut.Name = "lblEndMarkOut"
        Me.lblEndMarkOut.ReadOnly = True
        Me.lblEndMarkOut.Size = New System.Drawing.Size(455, 14)
        Me.lblEndMarkOut.TabIndex = 14
        Me.lblEndMarkOut.TabStop = False
        '
        'lblEndMarkIn
        '
        Me.lblEndMarkIn.BackColor = System.Drawing.Color.White
        Me.lblEndMarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEndMarkIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndMarkIn.ForeColor = System.Drawing.Color.Black
        Me.lblEndMarkIn.Location = New System.Drawing.Point(90, 19)
        Me.lblEndMarkIn.Name = "lblEndMarkIn"
        Me.lblEndMarkIn.ReadOnly = True
        Me.lblEndMarkIn.Size = New System.Drawing.Size(455, 14)
        Me.lblEndMarkIn.TabIndex = 13
        Me.lblEndMarkIn.TabStop = False
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.Color.Red
        Me.lblEnd.Location = New System.Drawing.Point(3, 2)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(63, 15)
        Me.lblEnd.TabIndex = 0
        Me.lblEnd.Text = "Endzone"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(3, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 15)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "MarkIn:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(3, 41)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 15)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "MarkOut:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(3, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 15)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Relative Path:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(3, 85)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 15)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Full Path:"
        '
        'NflPanel2
        '
        Me.NflPanel2.BackColor = System.Drawing.Color.White
        Me.NflPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NflPanel2.Controls.Add(Me.txtDescription)
        Me.NflPanel2.Location = New System.Drawing.Point(12, 12)
        Me.NflPanel2.Name = "NflPanel2"
        Me.NflPanel2.Size = New System.Drawing.Size(574, 106)
        Me.NflPanel2.TabIndex = 18
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Black
        Me.txtDescription.Location = New System.Drawing.Point(3, 3)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(566, 84)
        Me.txtDescription.TabIndex = 13
        Me.txtDescription.TabStop = False
        Me.txtDescription.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(248, 587)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'frmVideoProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(598, 627)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.NflPanel1)
        Me.Controls.Add(Me.NflPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVideoProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Properties"
        Me.NflPanel1.ResumeLayout(False)
        Me.panelEndzone2.ResumeLayout(False)
        Me.panelEndzone2.PerformLayout()
        Me.panelAll29.ResumeLayout(False)
        Me.panelAll29.PerformLayout()
        Me.panelSideline.ResumeLayout(False)
        Me.panelSideline.PerformLayout()
        Me.panelScoreboard.ResumeLayout(False)
        Me.panelScoreboard.PerformLayout()
        Me.panelTV.ResumeLayout(False)
        Me.panelTV.PerformLayout()
        Me.panelEndzone.ResumeLayout(False)
        Me.panelEndzone.PerformLayout()
        Me.NflPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents NflPanel2 As SYRITRAPanel
    Friend WithEvents txtDescription As RichTextBox
    Friend WithEvents NflPanel1 As SYRITRAPanel
    Friend WithEvents panelAll29 As SYRITRAPanel
    Friend WithEvents lblAll29Full As TextBox
    Friend WithEvents lblAll29Rel As TextBox
    Friend WithEvents lblAll29MarkOut As TextBox
    Friend WithEvents lblAll29MarkIn As TextBox
    Friend WithEvents lblAll29 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents panelSideline As SYRITRAPanel
    Friend WithEvents lblSidRel As TextBox
    Friend WithEvents lblSidMarkOut As TextBox
    Friend WithEvents lblSidMarkIn As TextBox
    Friend WithEvents lblSidFull As TextBox
    Friend WithEvents lblSid As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents panelScoreboard As SYRITRAPanel
    Friend WithEvents lblScoRel As TextBox
    Friend WithEvents lblScoMarkOut As TextBox
    Friend WithEvents lblScoMarkIn As TextBox
    Friend WithEvents lblScoFull As TextBox
    Friend WithEvents lblSco As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents panelTV As SYRITRAPanel
    Friend WithEvents lblTVFull As TextBox
    Friend WithEvents lblTVRel As TextBox
    Friend WithEvents lblTVMarkOut As TextBox
    Friend WithEvents lblTVMarkIn As TextBox
    Friend WithEvents lblTV As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents panelEndzone As SYRITRAPanel
    Friend WithEvents lblEndFull As TextBox
    Friend WithEvents lblEndRel As TextBox
    Friend WithEvents lblEndMarkOut As TextBox
    Friend WithEvents lblEndMarkIn As TextBox
    Friend WithEvents lblEnd As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblAll29Chunks As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblTVChunks As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents lblEndChunks As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents lblSidChunks As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents lblScoChunks As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents panelEndzone2 As SYRITRAPanel
    Friend WithEvents lblEnd2Chunks As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents lblEnd2Full As TextBox
    Friend WithEvents lblEnd2Rel As TextBox
    Friend WithEvents lblEnd2MarkOut As TextBox
    Friend WithEvents lblEnd2MarkIn As TextBox
    Friend WithEvents lblEnd2 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents btnOK As Button
End Class
