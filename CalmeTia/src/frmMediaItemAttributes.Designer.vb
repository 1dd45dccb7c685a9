<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMediaItemAttributes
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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New Telerik.WinControls.UI.RadTabbedFormControl()
        Me.tabGeneral = New Telerik.WinControls.UI.RadTabbedFormControlTab()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtType = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLeague = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtGamekey = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPlayid = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMarkIn = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMarkOut = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFullPath = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRelativePath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        '
        'TabControl1
        '
        Me.TabControl1.CloseButton = False
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.MaximizeButton = False
        Me.TabControl1.MinimizeButton = False
        Me.TabControl1.Name = "TabControl1"
        '
        '
        '
        Me.TabControl1.RootElement.ControlBounds = New System.Drawing.Rectangle(0, 0, 400, 50)
        Me.TabControl1.SelectedTab = Me.tabGeneral
        Me.TabControl1.ShowNewTabButton = False
        Me.TabControl1.ShowTabCloseButton = False
        Me.TabControl1.Size = New System.Drawing.Size(485, 333)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.TabStop = False
        Me.TabControl1.TabWidth = 75
        Me.TabControl1.Text = "Media Item Properties"
        '
        'tabGeneral
        '
        Me.tabGeneral.BackColor = System.Drawing.Color.White
        Me.tabGeneral.Controls.Add(Me.btnOK)
        Me.tabGeneral.Controls.Add(Me.txtType)
        Me.tabGeneral.Controls.Add(Me.Label1)
        Me.tabGeneral.Controls.Add(Me.txtLeague)
        Me.tabGeneral.Controls.Add(Me.Label4)
        Me.tabGeneral.Controls.Add(Me.txtGamekey)
        Me.tabGeneral.Controls.Add(Me.Label5)
        Me.tabGeneral.Controls.Add(Me.txtPlayid)
        Me.tabGeneral.Controls.Add(Me.Label6)
        Me.tabGeneral.Controls.Add(Me.txtMarkIn)
        Me.tabGeneral.Controls.Add(Me.Label7)
        Me.tabGeneral.Controls.Add(Me.txtMarkOut)
        Me.tabGeneral.Controls.Add(Me.Label3)
        Me.tabGeneral.Controls.Add(Me.txtFullPath)
        Me.tabGeneral.Controls.Add(Me.Label8)
        Me.tabGeneral.Controls.Add(Me.txtRelativePath)
        Me.tabGeneral.Controls.Add(Me.Label2)
        Me.tabGeneral.ForeColor = System.Drawing.Color.Black
        Me.tabGeneral.Location = New System.Drawing.Point(1, 31)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(483, 301)
        Me.tabGeneral.Text = "General   "
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(392, 258)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 76
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'txtType
        '
        Me.txtType.BackColor = System.Drawing.Color.White
        Me.txtType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtType.ForeColor = System.Drawing.Color.Black
        Me.txtType.Location = New System.Drawing.Point(100, 11)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(353, 13)
        Me.txtType.TabIndex = 18
        Me.txtType.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Type:"
        '
        'txtLeague
        '
        Me.txtLeague.BackColor = System.Drawing.Color.White
        Me.txtLeague.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLeague.ForeColor = System.Drawing.Color.Black
        Me.txtLeague.Location = New System.Drawing.Point(100, 38)
        Me.txtLeague.Name = "txtLeague"
        Me.txtLeague.ReadOnly = True
        Me.txtLeague.Size = New System.Drawing.Size(353, 13)
        Me.txtLeague.TabIndex = 17
        Me.txtLeague.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(6, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Playid:"
        '
        'txtGamekey
        '
        Me.txtGamekey.BackColor = System.Drawing.Color.White
        Me.txtGamekey.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtGamekey.ForeColor = System.Drawing.Color.Black
        Me.txtGamekey.Location = New System.Drawing.Point(100, 65)
        Me.txtGamekey.Name = "txtGamekey"
        Me.txtGamekey.ReadOnly = True
        Me.txtGamekey.Size = New System.Drawing.Size(353, 13)
        Me.txtGamekey.TabIndex = 16
        Me.txtGamekey.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 173)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Relative Path:"
        '
        'txtPlayid
        '
        Me.txtPlayid.BackColor = System.Drawing.Color.White
        Me.txtPlayid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPlayid.ForeColor = System.Drawing.Color.Black
        Me.txtPlayid.Location = New System.Drawing.Point(100, 92)
        Me.txtPlayid.Name = "txtPlayid"
        Me.txtPlayid.ReadOnly = True
        Me.txtPlayid.Size = New System.Drawing.Size(353, 13)
        Me.txtPlayid.TabIndex = 15
        Me.txtPlayid.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Full Path:"
        '
        'txtMarkIn
        '
        Me.txtMarkIn.BackColor = System.Drawing.Color.White
        Me.txtMarkIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMarkIn.ForeColor = System.Drawing.Color.Black
        Me.txtMarkIn.Location = New System.Drawing.Point(100, 119)
        Me.txtMarkIn.Name = "txtMarkIn"
        Me.txtMarkIn.ReadOnly = True
        Me.txtMarkIn.Size = New System.Drawing.Size(353, 13)
        Me.txtMarkIn.TabIndex = 14
        Me.txtMarkIn.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "MarkIn:"
        '
        'txtMarkOut
        '
        Me.txtMarkOut.BackColor = System.Drawing.Color.White
        Me.txtMarkOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMarkOut.ForeColor = System.Drawing.Color.Black
        Me.txtMarkOut.Location = New System.Drawing.Point(100, 146)
        Me.txtMarkOut.Name = "txtMarkOut"
        Me.txtMarkOut.ReadOnly = True
        Me.txtMarkOut.Size = New System.Drawing.Size(353, 13)
        Me.txtMarkOut.TabIndex = 13
        Me.txtMarkOut.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(6, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Gamekey:"
        '
        'txtFullPath
        '
        Me.txtFullPath.BackColor = System.Drawing.Color.White
        Me.txtFullPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFullPath.ForeColor = System.Drawing.Color.Black
        Me.txtFullPath.Location = New System.Drawing.Point(100, 200)
        Me.txtFullPath.Multiline = True
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.ReadOnly = True
        Me.txtFullPath.Size = New System.Drawing.Size(353, 52)
        Me.txtFullPath.TabIndex = 12
        Me.txtFullPath.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(6, 146)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "MarkOut:"
        '
        'txtRelativePath
        '
        Me.txtRelativePath.BackColor = System.Drawing.Color.White
        Me.txtRelativePath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRelativePath.ForeColor = System.Drawing.Color.Black
        Me.txtRelativePath.Location = New System.Drawing.Point(100, 173)
        Me.txtRelativePath.Name = "txtRelativePath"
        Me.txtRelativePath.ReadOnly = True
        Me.txtRelativePath.Size = New System.Drawing.Size(353, 13)
        Me.txtRelativePath.TabIndex = 11
        Me.txtRelativePath.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "League:"
        '
        'frmMediaItemAttributes
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(485, 333)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMediaItemAttributes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Media Item Properties"
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As Telerik.WinControls.UI.RadTabbedFormControl
    Friend WithEvents tabGeneral As Telerik.WinControls.UI.RadTabbedFormControlTab
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtRelativePath As System.Windows.Forms.TextBox
    Friend WithEvents txtFullPath As System.Windows.Forms.TextBox
    Friend WithEvents txtMarkOut As System.Windows.Forms.TextBox
    Friend WithEvents txtMarkIn As System.Windows.Forms.TextBox
    Friend WithEvents txtPlayid As System.Windows.Forms.TextBox
    Friend WithEvents txtGamekey As System.Windows.Forms.TextBox
    Friend WithEvents txtLeague As System.Windows.Forms.TextBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
