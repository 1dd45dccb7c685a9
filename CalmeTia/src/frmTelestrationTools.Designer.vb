<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTelestrationTools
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTelestrationTools))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPencil = New System.Windows.Forms.Label()
        Me.picPencilTool = New System.Windows.Forms.PictureBox()
        Me.picArrowTool = New System.Windows.Forms.PictureBox()
        Me.picXTool = New System.Windows.Forms.PictureBox()
        Me.picRectangleTool = New System.Windows.Forms.PictureBox()
        Me.picEllipseTool = New System.Windows.Forms.PictureBox()
        Me.picLineTool = New System.Windows.Forms.PictureBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblSpotlight = New System.Windows.Forms.Label()
        Me.lblRectangle = New System.Windows.Forms.Label()
        Me.lblEllipse = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblArrow = New System.Windows.Forms.Label()
        Me.picSpotlightTool = New System.Windows.Forms.PictureBox()
        Me.drpSize = New Telerik.WinControls.UI.RadDropDownList()
        Me.panelColorPicker = New SYRITRAPanel()
        Me.btnExitTelestrationMode = New System.Windows.Forms.Button()
        Me.btnClearTelestration = New System.Windows.Forms.Button()
        Me.chkShowTopBottomText = New Telerik.WinControls.UI.RadCheckBox()
        CType(Me.picPencilTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArrowTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picXTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRectangleTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEllipseTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLineTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpotlightTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.drpSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowTopBottomText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(85, 158)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 15)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Size"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 158)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 15)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Color"
        '
        'lblPencil
        '
        Me.lblPencil.AutoSize = True
        Me.lblPencil.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPencil.ForeColor = System.Drawing.Color.Black
        Me.lblPencil.Location = New System.Drawing.Point(14, 9)
        Me.lblPencil.Name = "lblPencil"
        Me.lblPencil.Size = New System.Drawing.Size(41, 15)
        Me.lblPencil.TabIndex = 32
        Me.lblPencil.Text = "Pencil"
        '
        'picPencilTool
        '
        Me.picPencilTool.BackColor = System.Drawing.SystemColors.Control
        Me.picPencilTool.Image = CType(resources.GetObject("picPencilTool.Image"), System.Drawing.Image)
        Me.picPencilTool.Location = New System.Drawing.Point(17, 25)
        Me.picPencilTool.Name = "picPencilTool"
        Me.picPencilTool.Size = New System.Drawing.Size(40, 40)
        Me.picPencilTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPencilTool.TabIndex = 31
        Me.picPencilTool.TabStop = False
        '
        'picArrowTool
        '
        Me.picArrowTool.BackColor = System.Drawing.SystemColors.Control
        Me.picArrowTool.Image = CType(resources.GetObject("picArrowTool.Image"), System.Drawing.Image)
        Me.picArrowTool.Location = New System.Drawing.Point(88, 25)
        Me.picArrowTool.Name = "picArrowTool"
        Me.picArrowTool.Size = New System.Drawing.Size(40, 40)
        Me.picArrowTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picArrowTool.TabIndex = 38
        Me.picArrowTool.TabStop = False
        '
        'picXTool
        '
        Me.picXTool.BackColor = System.Drawing.SystemColors.Control
        Me.picXTool.Image = CType(resources.GetObject("picXTool.Image"), System.Drawing.Image)
        Me.picXTool.Location = New System.Drawing.Point(17, 99)
        Me.picXTool.Name = "picXTool"
        Me.picXTool.Size = New System.Drawing.Size(40, 40)
        Me.picXTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picXTool.TabIndex = 39
        Me.picXTool.TabStop = False
        '
        'picRectangleTool
        '
        Me.picRectangleTool.BackColor = System.Drawing.SystemColors.Control
        Me.picRectangleTool.Image = CType(resources.GetObject("picRectangleTool.Image"), System.Drawing.Image)
        Me.picRectangleTool.Location = New System.Drawing.Point(158, 25)
        Me.picRectangleTool.Name = "picRectangleTool"
        Me.picRectangleTool.Size = New System.Drawing.Size(40, 40)
        Me.picRectangleTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRectangleTool.TabIndex = 37
        Me.picRectangleTool.TabStop = False
        '
        'picEllipseTool
        '
        Me.picEllipseTool.BackColor = System.Drawing.SystemColors.Control
        Me.picEllipseTool.Image = CType(resources.GetObject("picEllipseTool.Image"), System.Drawing.Image)
        Me.picEllipseTool.Location = New System.Drawing.Point(88, 99)
        Me.picEllipseTool.Name = "picEllipseTool"
        Me.picEllipseTool.Size = New System.Drawing.Size(40, 40)
        Me.picEllipseTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEllipseTool.TabIndex = 36
        Me.picEllipseTool.TabStop = False
        '
        'picLineTool
        '
        Me.picLineTool.BackColor = System.Drawing.SystemColors.Control
        Me.picLineTool.Image = CType(resources.GetObject("picLineTool.Image"), System.Drawing.Image)
        Me.picLineTool.Location = New System.Drawing.Point(227, 25)
        Me.picLineTool.Name = "picLineTool"
        Me.picLineTool.Size = New System.Drawing.Size(40, 40)
        Me.picLineTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLineTool.TabIndex = 35
        Me.picLineTool.TabStop = False
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblX.ForeColor = System.Drawing.Color.Black
        Me.lblX.Location = New System.Drawing.Point(14, 83)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(46, 15)
        Me.lblX.TabIndex = 47
        Me.lblX.Text = "X-Mark"
        '
        'lblSpotlight
        '
        Me.lblSpotlight.AutoSize = True
        Me.lblSpotlight.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblSpotlight.ForeColor = System.Drawing.Color.Black
        Me.lblSpotlight.Location = New System.Drawing.Point(153, 83)
        Me.lblSpotlight.Name = "lblSpotlight"
        Me.lblSpotlight.Size = New System.Drawing.Size(58, 15)
        Me.lblSpotlight.TabIndex = 46
        Me.lblSpotlight.Text = "Spotlight"
        '
        'lblRectangle
        '
        Me.lblRectangle.AutoSize = True
        Me.lblRectangle.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblRectangle.ForeColor = System.Drawing.Color.Black
        Me.lblRectangle.Location = New System.Drawing.Point(154, 9)
        Me.lblRectangle.Name = "lblRectangle"
        Me.lblRectangle.Size = New System.Drawing.Size(63, 15)
        Me.lblRectangle.TabIndex = 44
        Me.lblRectangle.Text = "Rectangle"
        '
        'lblEllipse
        '
        Me.lblEllipse.AutoSize = True
        Me.lblEllipse.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblEllipse.ForeColor = System.Drawing.Color.Black
        Me.lblEllipse.Location = New System.Drawing.Point(85, 83)
        Me.lblEllipse.Name = "lblEllipse"
        Me.lblEllipse.Size = New System.Drawing.Size(43, 15)
        Me.lblEllipse.TabIndex = 43
        Me.lblEllipse.Text = "Ellipse"
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblLine.ForeColor = System.Drawing.Color.Black
        Me.lblLine.Location = New System.Drawing.Point(223, 9)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(30, 15)
        Me.lblLine.TabIndex = 42
        Me.lblLine.Text = "Line"
        '
        'lblArrow
        '
        Me.lblArrow.AutoSize = True
        Me.lblArrow.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!)
        Me.lblArrow.ForeColor = System.Drawing.Color.Black
        Me.lblArrow.Location = New System.Drawing.Point(85, 9)
        Me.lblArrow.Name = "lblArrow"
        Me.lblArrow.Size = New System.Drawing.Size(40, 15)
        Me.lblArrow.TabIndex = 41
        Me.lblArrow.Text = "Arrow"
        '
        'picSpotlightTool
        '
        Me.picSpotlightTool.BackColor = System.Drawing.SystemColors.Control
        Me.picSpotlightTool.Image = CType(resources.GetObject("picSpotlightTool.Image"), System.Drawing.Image)
        Me.picSpotlightTool.Location = New System.Drawing.Point(157, 99)
        Me.picSpotlightTool.Name = "picSpotlightTool"
        Me.picSpotlightTool.Size = New System.Drawing.Size(40, 40)
        Me.picSpotlightTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSpotlightTool.TabIndex = 48
        Me.picSpotlightTool.TabStop = False
        '
        'drpSize
        '
        Me.drpSize.BackColor = System.Drawing.Color.White
        Me.drpSize.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.drpSize.Location = New System.Drawing.Point(88, 174)
        Me.drpSize.Name = "drpSize"
        Me.drpSize.Size = New System.Drawing.Size(66, 20)
        Me.drpSize.TabIndex = 29
        '
        'panelColorPicker
        '
        Me.panelColorPicker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelColorPicker.Location = New System.Drawing.Point(17, 174)
        Me.panelColorPicker.Name = "panelColorPicker"
        Me.panelColorPicker.Size = New System.Drawing.Size(40, 40)
        Me.panelColorPicker.TabIndex = 26
        '
        'btnExitTelestrationMode
        '
        Me.btnExitTelestrationMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExitTelestrationMode.BackColor = System.Drawing.Color.White
        Me.btnExitTelestrationMode.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnExitTelestrationMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExitTelestrationMode.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExitTelestrationMode.ForeColor = System.Drawing.Color.Black
        Me.btnExitTelestrationMode.Location = New System.Drawing.Point(88, 273)
        Me.btnExitTelestrationMode.Name = "btnExitTelestrationMode"
        Me.btnExitTelestrationMode.Size = New System.Drawing.Size(80, 32)
        Me.btnExitTelestrationMode.TabIndex = 50
        Me.btnExitTelestrationMode.Text = "Exit"
        Me.btnExitTelestrationMode.UseVisualStyleBackColor = False
        '
        'btnClearTelestration
        '
        Me.btnClearTelestration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearTelestration.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnClearTelestration.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearTelestration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearTelestration.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearTelestration.ForeColor = System.Drawing.Color.White
        Me.btnClearTelestration.Location = New System.Drawing.Point(187, 273)
        Me.btnClearTelestration.Name = "btnClearTelestration"
        Me.btnClearTelestration.Size = New System.Drawing.Size(80, 32)
        Me.btnClearTelestration.TabIndex = 49
        Me.btnClearTelestration.Text = "Clear"
        Me.btnClearTelestration.UseVisualStyleBackColor = False
        '
        'chkShowTopBottomText
        '
        Me.chkShowTopBottomText.Enabled = False
        Me.chkShowTopBottomText.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkShowTopBottomText.Location = New System.Drawing.Point(17, 232)
        Me.chkShowTopBottomText.Name = "chkShowTopBottomText"
        Me.chkShowTopBottomText.Size = New System.Drawing.Size(261, 21)
        Me.chkShowTopBottomText.TabIndex = 51
        Me.chkShowTopBottomText.Text = "Show top and bottom text in full screen"
        '
        'frmTelestrationTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(284, 317)
        Me.Controls.Add(Me.chkShowTopBottomText)
        Me.Controls.Add(Me.btnExitTelestrationMode)
        Me.Controls.Add(Me.btnClearTelestration)
        Me.Controls.Add(Me.picSpotlightTool)
        Me.Controls.Add(Me.picArrowTool)
        Me.Controls.Add(Me.picXTool)
        Me.Controls.Add(Me.picRectangleTool)
        Me.Controls.Add(Me.picEllipseTool)
        Me.Controls.Add(Me.picLineTool)
        Me.Controls.Add(Me.picPencilTool)
        Me.Controls.Add(Me.drpSize)
        Me.Controls.Add(Me.panelColorPicker)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblSpotlight)
        Me.Controls.Add(Me.lblRectangle)
        Me.Controls.Add(Me.lblEllipse)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblArrow)
        Me.Controls.Add(Me.lblPencil)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmTelestrationTools"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Telestration Tools"
        CType(Me.picPencilTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArrowTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picXTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRectangleTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEllipseTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLineTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpotlightTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.drpSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowTopBottomText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents drpSize As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents panelColorPicker As CalmeTia.SYRITRAPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPencil As System.Windows.Forms.Label
    Friend WithEvents picPencilTool As System.Windows.Forms.PictureBox
    Friend WithEvents picArrowTool As System.Windows.Forms.PictureBox
    Friend WithEvents picXTool As System.Windows.Forms.PictureBox
    Friend WithEvents picRectangleTool As System.Windows.Forms.PictureBox
    Friend WithEvents picEllipseTool As System.Windows.Forms.PictureBox
    Friend WithEvents picLineTool As System.Windows.Forms.PictureBox
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblSpotlight As System.Windows.Forms.Label
    Friend WithEvents lblRectangle As System.Windows.Forms.Label
    Friend WithEvents lblEllipse As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblArrow As System.Windows.Forms.Label
    Friend WithEvents picSpotlightTool As System.Windows.Forms.PictureBox
    Friend WithEvents btnExitTelestrationMode As System.Windows.Forms.Button
    Friend WithEvents btnClearTelestration As System.Windows.Forms.Button
    Friend WithEvents chkShowTopBottomText As Telerik.WinControls.UI.RadCheckBox
End Class
