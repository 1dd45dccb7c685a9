<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickSearch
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tabQuickSearch = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbLeague = New Telerik.WinControls.UI.RadDropDownList()
        Me.txtPlayId = New Telerik.WinControls.UI.RadTextBox()
        Me.txtGameKey = New Telerik.WinControls.UI.RadTextBox()
        Me.lblLeague = New System.Windows.Forms.Label()
        Me.lblGameKey = New System.Windows.Forms.Label()
        Me.lblPlayId = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnMultipleFromFile = New System.Windows.Forms.Button()
        Me.btnMultiplePaste = New System.Windows.Forms.Button()
        Me.txtMultipleSearch = New Telerik.WinControls.UI.RadTextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.tabQuickSearch.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.cmbLeague, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPlayId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGameKey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.txtMultipleSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(143, -12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(1, 1)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tabQuickSearch
        '
        Me.tabQuickSearch.Controls.Add(Me.TabPage1)
        Me.tabQuickSearch.Controls.Add(Me.TabPage2)
        Me.tabQuickSearch.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabQuickSearch.ItemSize = New System.Drawing.Size(10, 20)
        Me.tabQuickSearch.Location = New System.Drawing.Point(8, 9)
        Me.tabQuickSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.tabQuickSearch.Name = "tabQuickSearch"
        Me.tabQuickSearch.Padding = New System.Drawing.Point(20, 3)
        Me.tabQuickSearch.SelectedIndex = 0
        Me.tabQuickSearch.Size = New System.Drawing.Size(241, 263)
        Me.tabQuickSearch.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.cmbLeague)
        Me.TabPage1.Controls.Add(Me.txtPlayId)
        Me.TabPage1.Controls.Add(Me.txtGameKey)
        Me.TabPage1.Controls.Add(Me.lblLeague)
        Me.TabPage1.Controls.Add(Me.lblGameKey)
        Me.TabPage1.Controls.Add(Me.lblPlayId)
        Me.TabPage1.ForeColor = System.Drawing.Color.Black
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(233, 235)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Single"
        '
        'cmbLeague
        '
        Me.cmbLeague.BackColor = System.Drawing.Color.White
        Me.cmbLeague.DropDownAnimationEnabled = False
        Me.cmbLeague.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.cmbLeague.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLeague.ForeColor = System.Drawing.Color.Black
        Me.cmbLeague.ItemHeight = 15
        Me.cmbLeague.Location = New System.Drawing.Point(13, 26)
        Me.cmbLeague.Name = "cmbLeague"
        Me.cmbLeague.Size = New System.Drawing.Size(146, 20)
        Me.cmbLeague.TabIndex = 4
        '
        'txtPlayId
        '
        Me.txtPlayId.BackColor = System.Drawing.Color.White
        Me.txtPlayId.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlayId.ForeColor = System.Drawing.Color.Black
        Me.txtPlayId.Location = New System.Drawing.Point(13, 117)
        Me.txtPlayId.Name = "txtPlayId"
        Me.txtPlayId.Size = New System.Drawing.Size(146, 20)
        Me.txtPlayId.TabIndex = 2
        '
        'txtGameKey
        '
        Me.txtGameKey.BackColor = System.Drawing.Color.White
        Me.txtGameKey.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGameKey.ForeColor = System.Drawing.Color.Black
        Me.txtGameKey.Location = New System.Drawing.Point(13, 71)
        Me.txtGameKey.Name = "txtGameKey"
        Me.txtGameKey.Size = New System.Drawing.Size(146, 20)
        Me.txtGameKey.TabIndex = 1
        '
        'lblLeague
        '
        Me.lblLeague.AutoSize = True
        Me.lblLeague.BackColor = System.Drawing.Color.White
        Me.lblLeague.ForeColor = System.Drawing.Color.Black
        Me.lblLeague.Location = New System.Drawing.Point(10, 9)
        Me.lblLeague.Name = "lblLeague"
        Me.lblLeague.Size = New System.Drawing.Size(51, 15)
        Me.lblLeague.TabIndex = 0
        Me.lblLeague.Text = "League:"
        '
        'lblGameKey
        '
        Me.lblGameKey.AutoSize = True
        Me.lblGameKey.BackColor = System.Drawing.Color.White
        Me.lblGameKey.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGameKey.ForeColor = System.Drawing.Color.Black
        Me.lblGameKey.Location = New System.Drawing.Point(10, 54)
        Me.lblGameKey.Name = "lblGameKey"
        Me.lblGameKey.Size = New System.Drawing.Size(67, 15)
        Me.lblGameKey.TabIndex = 0
        Me.lblGameKey.Text = "Game Key:"
        '
        'lblPlayId
        '
        Me.lblPlayId.AutoSize = True
        Me.lblPlayId.BackColor = System.Drawing.Color.White
        Me.lblPlayId.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayId.ForeColor = System.Drawing.Color.Black
        Me.lblPlayId.Location = New System.Drawing.Point(10, 100)
        Me.lblPlayId.Name = "lblPlayId"
        Me.lblPlayId.Size = New System.Drawing.Size(48, 15)
        Me.lblPlayId.TabIndex = 0
        Me.lblPlayId.Text = "Play ID:"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.btnClear)
        Me.TabPage2.Controls.Add(Me.btnMultipleFromFile)
        Me.TabPage2.Controls.Add(Me.btnMultiplePaste)
        Me.TabPage2.Controls.Add(Me.txtMultipleSearch)
        Me.TabPage2.ForeColor = System.Drawing.Color.Black
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(233, 235)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Multiple"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ForeColor = System.Drawing.Color.Black
        Me.btnClear.Location = New System.Drawing.Point(132, 107)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(90, 32)
        Me.btnClear.TabIndex = 18
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnMultipleFromFile
        '
        Me.btnMultipleFromFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMultipleFromFile.BackColor = System.Drawing.Color.White
        Me.btnMultipleFromFile.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnMultipleFromFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMultipleFromFile.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMultipleFromFile.ForeColor = System.Drawing.Color.Black
        Me.btnMultipleFromFile.Location = New System.Drawing.Point(132, 60)
        Me.btnMultipleFromFile.Name = "btnMultipleFromFile"
        Me.btnMultipleFromFile.Size = New System.Drawing.Size(90, 32)
        Me.btnMultipleFromFile.TabIndex = 17
        Me.btnMultipleFromFile.Text = "From File..."
        Me.btnMultipleFromFile.UseVisualStyleBackColor = False
        '
        'btnMultiplePaste
        '
        Me.btnMultiplePaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMultiplePaste.BackColor = System.Drawing.Color.White
        Me.btnMultiplePaste.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnMultiplePaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMultiplePaste.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMultiplePaste.ForeColor = System.Drawing.Color.Black
        Me.btnMultiplePaste.Location = New System.Drawing.Point(132, 15)
        Me.btnMultiplePaste.Name = "btnMultiplePaste"
        Me.btnMultiplePaste.Size = New System.Drawing.Size(90, 32)
        Me.btnMultiplePaste.TabIndex = 16
        Me.btnMultiplePaste.Text = "Paste"
        Me.btnMultiplePaste.UseVisualStyleBackColor = False
        '
        'txtMultipleSearch
        '
        Me.txtMultipleSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMultipleSearch.BackColor = System.Drawing.Color.White
        Me.txtMultipleSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtMultipleSearch.ForeColor = System.Drawing.Color.Black
        Me.txtMultipleSearch.Location = New System.Drawing.Point(8, 6)
        Me.txtMultipleSearch.Multiline = True
        Me.txtMultipleSearch.Name = "txtMultipleSearch"
        Me.txtMultipleSearch.ReadOnly = True
        Me.txtMultipleSearch.RootElement.StretchVertically = True
        Me.txtMultipleSearch.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMultipleSearch.Size = New System.Drawing.Size(112, 229)
        Me.txtMultipleSearch.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnSearch.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(83, 284)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(80, 32)
        Me.btnSearch.TabIndex = 15
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'frmQuickSearch
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(255, 328)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.tabQuickSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Myriad Web Pro", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuickSearch"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Quick Search"
        Me.tabQuickSearch.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.cmbLeague, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPlayId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGameKey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.txtMultipleSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblLeague As Label
    Private WithEvents cmbLeague As Telerik.WinControls.UI.RadDropDownList
    Private WithEvents lblGameKey As Label
    Private WithEvents lblPlayId As Label
    Private WithEvents txtGameKey As Telerik.WinControls.UI.RadTextBox
    Private WithEvents txtPlayId As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents tabQuickSearch As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents txtMultipleSearch As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents btnSearch As Button
    Friend WithEvents btnMultiplePaste As Button
    Friend WithEvents btnMultipleFromFile As Button
    Friend WithEvents btnClear As Button
End Class
