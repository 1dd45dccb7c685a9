<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTag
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTag))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTagName = New GarnoNex.GuidedTextBox()
        Me.llCancel = New System.Windows.Forms.LinkLabel()
        Me.llOK = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.timerWarning = New System.Windows.Forms.Timer(Me.components)
        Me.lblAutoPop = New System.Windows.Forms.Label()
        Me.lblGuideText = New System.Windows.Forms.Label()
        Me.lblGuideOptions = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Enter Tag Name:"
        '
        'txtTagName
        '
        Me.txtTagName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTagName.Location = New System.Drawing.Point(130, 35)
        Me.txtTagName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtTagName.MaxLength = 250
        Me.txtTagName.Name = "txtTagName"
        Me.txtTagName.Size = New System.Drawing.Size(216, 60)
        Me.txtTagName.Suggestions = CType(resources.GetObject("txtTagName.Suggestions"), System.Collections.Generic.List(Of GarnoNex.DisplayValuePair))
        Me.txtTagName.TabIndex = 2
        Me.txtTagName.Tag = "Tag Name"
        Me.ToolTip1.SetToolTip(Me.txtTagName, "Enter description of tag to easily identify it")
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
        Me.llCancel.Location = New System.Drawing.Point(396, 119)
        Me.llCancel.Name = "llCancel"
        Me.llCancel.Size = New System.Drawing.Size(71, 24)
        Me.llCancel.TabIndex = 14
        Me.llCancel.TabStop = True
        Me.llCancel.Text = "Cancel"
        Me.llCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llCancel.VisitedLinkColor = System.Drawing.Color.White
        '
        'llOK
        '
        Me.llOK.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.llOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llOK.BackColor = System.Drawing.Color.Black
        Me.llOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llOK.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llOK.ForeColor = System.Drawing.Color.White
        Me.llOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llOK.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llOK.LinkColor = System.Drawing.Color.White
        Me.llOK.Location = New System.Drawing.Point(319, 119)
        Me.llOK.Name = "llOK"
        Me.llOK.Size = New System.Drawing.Size(71, 24)
        Me.llOK.TabIndex = 13
        Me.llOK.TabStop = True
        Me.llOK.Text = "OK"
        Me.llOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llOK.VisitedLinkColor = System.Drawing.Color.White
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 50
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipTitle = "Settings"
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Yellow
        Me.lblWarning.Location = New System.Drawing.Point(19, 119)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(261, 18)
        Me.lblWarning.TabIndex = 15
        Me.lblWarning.Text = "Warning: No game selected for recording"
        Me.lblWarning.Visible = False
        '
        'timerWarning
        '
        Me.timerWarning.Interval = 1000
        '
        'lblAutoPop
        '
        Me.lblAutoPop.AutoSize = True
        Me.lblAutoPop.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoPop.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblAutoPop.Location = New System.Drawing.Point(126, 9)
        Me.lblAutoPop.Name = "lblAutoPop"
        Me.lblAutoPop.Size = New System.Drawing.Size(0, 19)
        Me.lblAutoPop.TabIndex = 16
        '
        'lblGuideText
        '
        Me.lblGuideText.AutoSize = True
        Me.lblGuideText.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGuideText.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblGuideText.Location = New System.Drawing.Point(126, 76)
        Me.lblGuideText.Name = "lblGuideText"
        Me.lblGuideText.Size = New System.Drawing.Size(18, 19)
        Me.lblGuideText.TabIndex = 17
        Me.lblGuideText.Text = "C"
        '
        'lblGuideOptions
        '
        Me.lblGuideOptions.AutoSize = True
        Me.lblGuideOptions.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGuideOptions.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblGuideOptions.Location = New System.Drawing.Point(150, 76)
        Me.lblGuideOptions.Name = "lblGuideOptions"
        Me.lblGuideOptions.Size = New System.Drawing.Size(19, 19)
        Me.lblGuideOptions.TabIndex = 18
        Me.lblGuideOptions.Text = "H"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(127, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 15)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "[h/v][Uniform][BodyPart]"
        '
        'frmTag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.CancelButton = Me.llCancel
        Me.ClientSize = New System.Drawing.Size(478, 152)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTagName)
        Me.Controls.Add(Me.lblGuideOptions)
        Me.Controls.Add(Me.lblGuideText)
        Me.Controls.Add(Me.lblAutoPop)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.llCancel)
        Me.Controls.Add(Me.llOK)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTag"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Tag"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTagName As GarnoNex.GuidedTextBox
    Friend WithEvents llCancel As System.Windows.Forms.LinkLabel
    Friend WithEvents llOK As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents timerWarning As System.Windows.Forms.Timer
    Friend WithEvents lblAutoPop As System.Windows.Forms.Label
    Friend WithEvents lblGuideText As System.Windows.Forms.Label
    Friend WithEvents lblGuideOptions As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
