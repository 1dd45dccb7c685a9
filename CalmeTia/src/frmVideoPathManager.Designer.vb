<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideoPathManager
    Inherits VisionDialogFormBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVideoPathManager))
        Dim ListViewDetailColumn1 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("Enabled", "Enabled")
        Dim ListViewDetailColumn2 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("Path", "Path")
        Dim ListViewDetailColumn3 As Telerik.WinControls.UI.ListViewDetailColumn = New Telerik.WinControls.UI.ListViewDetailColumn("State", "State")
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUpArrow = New System.Windows.Forms.Button()
        Me.btnDownArrow = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.llAddVideoPath = New System.Windows.Forms.LinkLabel()
        Me.lstVideoPaths = New Telerik.WinControls.UI.RadListView()
        Me.llRemoveVideoPath = New System.Windows.Forms.LinkLabel()
        Me.llEditVideoPath = New System.Windows.Forms.LinkLabel()
        Me.lblSearchStatus = New System.Windows.Forms.Label()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstVideoPaths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rlblLine1
        '
        Me.rlblLine1.Size = New System.Drawing.Size(488, 2)
        Me.rlblLine1.TabIndex = 2
        '
        'rlblDialogTitle
        '
        Me.rlblDialogTitle.Location = New System.Drawing.Point(12, 8)
        Me.rlblDialogTitle.Size = New System.Drawing.Size(114, 26)
        Me.rlblDialogTitle.TabIndex = 0
        Me.rlblDialogTitle.Text = "Video Paths"
        '
        'rbtnClose
        '
        Me.rbtnClose.Location = New System.Drawing.Point(453, 7)
        Me.rbtnClose.TabIndex = 1
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnSave.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(368, 309)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 32)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(273, 309)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 32)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnUpArrow
        '
        Me.btnUpArrow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpArrow.BackColor = System.Drawing.Color.White
        Me.btnUpArrow.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnUpArrow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpArrow.Image = CType(resources.GetObject("btnUpArrow.Image"), System.Drawing.Image)
        Me.btnUpArrow.Location = New System.Drawing.Point(454, 82)
        Me.btnUpArrow.Name = "btnUpArrow"
        Me.btnUpArrow.Size = New System.Drawing.Size(25, 23)
        Me.btnUpArrow.TabIndex = 7
        Me.btnUpArrow.UseVisualStyleBackColor = False
        '
        'btnDownArrow
        '
        Me.btnDownArrow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownArrow.BackColor = System.Drawing.Color.White
        Me.btnDownArrow.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnDownArrow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDownArrow.Image = CType(resources.GetObject("btnDownArrow.Image"), System.Drawing.Image)
        Me.btnDownArrow.Location = New System.Drawing.Point(454, 274)
        Me.btnDownArrow.Name = "btnDownArrow"
        Me.btnDownArrow.Size = New System.Drawing.Size(25, 23)
        Me.btnDownArrow.TabIndex = 8
        Me.btnDownArrow.UseVisualStyleBackColor = False
        '
        'llAddVideoPath
        '
        Me.llAddVideoPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llAddVideoPath.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llAddVideoPath.Image = CType(resources.GetObject("llAddVideoPath.Image"), System.Drawing.Image)
        Me.llAddVideoPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llAddVideoPath.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llAddVideoPath.LinkColor = System.Drawing.Color.Black
        Me.llAddVideoPath.Location = New System.Drawing.Point(240, 56)
        Me.llAddVideoPath.Name = "llAddVideoPath"
        Me.llAddVideoPath.Size = New System.Drawing.Size(54, 23)
        Me.llAddVideoPath.TabIndex = 3
        Me.llAddVideoPath.TabStop = True
        Me.llAddVideoPath.Text = "Add"
        Me.llAddVideoPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstVideoPaths
        '
        Me.lstVideoPaths.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVideoPaths.BackColor = System.Drawing.Color.White
        ListViewDetailColumn1.HeaderText = "Enabled"
        ListViewDetailColumn1.Width = 55.0!
        ListViewDetailColumn2.HeaderText = "Path"
        ListViewDetailColumn2.Width = 250.0!
        ListViewDetailColumn3.HeaderText = "State"
        ListViewDetailColumn3.Width = 90.0!
        Me.lstVideoPaths.Columns.AddRange(New Telerik.WinControls.UI.ListViewDetailColumn() {ListViewDetailColumn1, ListViewDetailColumn2, ListViewDetailColumn3})
        Me.lstVideoPaths.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVideoPaths.ForeColor = System.Drawing.Color.Black
        Me.lstVideoPaths.ItemSpacing = -1
        Me.lstVideoPaths.Location = New System.Drawing.Point(12, 82)
        Me.lstVideoPaths.Name = "lstVideoPaths"
        Me.lstVideoPaths.ShowCheckBoxes = True
        Me.lstVideoPaths.Size = New System.Drawing.Size(436, 215)
        Me.lstVideoPaths.TabIndex = 6
        Me.lstVideoPaths.ViewType = Telerik.WinControls.UI.ListViewType.DetailsView
        '
        'llRemoveVideoPath
        '
        Me.llRemoveVideoPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llRemoveVideoPath.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llRemoveVideoPath.Image = CType(resources.GetObject("llRemoveVideoPath.Image"), System.Drawing.Image)
        Me.llRemoveVideoPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llRemoveVideoPath.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llRemoveVideoPath.LinkColor = System.Drawing.Color.Black
        Me.llRemoveVideoPath.Location = New System.Drawing.Point(368, 56)
        Me.llRemoveVideoPath.Name = "llRemoveVideoPath"
        Me.llRemoveVideoPath.Size = New System.Drawing.Size(80, 23)
        Me.llRemoveVideoPath.TabIndex = 5
        Me.llRemoveVideoPath.TabStop = True
        Me.llRemoveVideoPath.Text = "Remove"
        Me.llRemoveVideoPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llEditVideoPath
        '
        Me.llEditVideoPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llEditVideoPath.Font = New System.Drawing.Font("Lato", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llEditVideoPath.Image = CType(resources.GetObject("llEditVideoPath.Image"), System.Drawing.Image)
        Me.llEditVideoPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llEditVideoPath.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llEditVideoPath.LinkColor = System.Drawing.Color.Black
        Me.llEditVideoPath.Location = New System.Drawing.Point(306, 56)
        Me.llEditVideoPath.Name = "llEditVideoPath"
        Me.llEditVideoPath.Size = New System.Drawing.Size(52, 23)
        Me.llEditVideoPath.TabIndex = 4
        Me.llEditVideoPath.TabStop = True
        Me.llEditVideoPath.Text = "Edit"
        Me.llEditVideoPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSearchStatus
        '
        Me.lblSearchStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchStatus.Font = New System.Drawing.Font("Lato", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchStatus.Location = New System.Drawing.Point(12, 315)
        Me.lblSearchStatus.Name = "lblSearchStatus"
        Me.lblSearchStatus.Size = New System.Drawing.Size(247, 21)
        Me.lblSearchStatus.TabIndex = 9
        Me.lblSearchStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmVideoPathManager
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(488, 353)
        Me.Controls.Add(Me.lblSearchStatus)
        Me.Controls.Add(Me.llEditVideoPath)
        Me.Controls.Add(Me.llRemoveVideoPath)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lstVideoPaths)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.llAddVideoPath)
        Me.Controls.Add(Me.btnDownArrow)
        Me.Controls.Add(Me.btnUpArrow)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVideoPathManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Video Path Manager"
        Me.Controls.SetChildIndex(Me.btnUpArrow, 0)
        Me.Controls.SetChildIndex(Me.btnDownArrow, 0)
        Me.Controls.SetChildIndex(Me.llAddVideoPath, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.lstVideoPaths, 0)
        Me.Controls.SetChildIndex(Me.rbtnClose, 0)
        Me.Controls.SetChildIndex(Me.rlblDialogTitle, 0)
        Me.Controls.SetChildIndex(Me.rlblLine1, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.llRemoveVideoPath, 0)
        Me.Controls.SetChildIndex(Me.llEditVideoPath, 0)
        Me.Controls.SetChildIndex(Me.lblSearchStatus, 0)
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstVideoPaths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnUpArrow As Button
    Friend WithEvents btnDownArrow As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents lstVideoPaths As Telerik.WinControls.UI.RadListView
    Friend WithEvents Path As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents State As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents ColEnabled As Telerik.WinControls.UI.ListViewDetailColumn
    Friend WithEvents llAddVideoPath As LinkLabel
    Friend WithEvents llRemoveVideoPath As LinkLabel
    Friend WithEvents llEditVideoPath As LinkLabel
    Friend WithEvents lblSearchStatus As Label
End Class
